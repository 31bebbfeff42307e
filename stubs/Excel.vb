' Stands in for Excel and its interop library (Microsoft.Office.Interop.Excel): the members GroupStatements2 calls,
' handing on to ClosedXML to write a real .xlsx. ExportAsFixedFormat and PrintOut are plain stand-ins that write the
' sheet's rows as text into a PDF (PrintOut: into the folder "Printed" beside the exe); PrintPreview shows nothing.
Imports System.Globalization
Imports ClosedXML.Excel
Imports PdfSharpCore.Drawing

Namespace Global.Microsoft.Office.Interop.Excel

    Public Enum XlHAlign
        xlHAlignCenter = -4108
    End Enum
    Public Enum XlPrintErrors
        xlPrintErrorsDisplayed = 0
    End Enum
    Public Enum XlBordersIndex
        xlEdgeBottom = 9
    End Enum
    Public Enum XlLineStyle
        xlContinuous = 1
        xlDouble = -4119
    End Enum
    Public Enum XlBorderWeight
        xlThin = 2
    End Enum
    Public Enum XlColorIndex
        xlColorIndexAutomatic = -4105
    End Enum
    Public Enum XlPageOrientation
        xlLandscape = 2
    End Enum
    Public Enum XlFixedFormatType
        xlTypePDF = 0
    End Enum
    Public Enum XlFixedFormatQuality
        xlQualityStandard = 0
    End Enum
    Public Enum Constants
        xlCenter = -4108
        xlLeft = -4131
        xlRight = -4152
    End Enum

    Public Class [Global]
    End Class

    <Global.System.Runtime.InteropServices.ProgId("Excel.Application")>
    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks
        Public Property Visible As Boolean
        Public ReadOnly Property Version As String = "16.0"
        ''' <summary>
        ''' Does nothing here, whereas Excel's Quit ends the Excel instance; Version is fixed rather
        ''' than read from an installed Excel.
        ''' </summary>
        Public Sub Quit()
        End Sub
    End Class

    Public Class Workbooks
        ''' <summary>
        ''' Template is ignored, where Excel would base the new workbook on it; here the workbook
        ''' always starts with one empty sheet named Sheet1.
        ''' </summary>
        Public Function Add(Optional Template As Object = Nothing) As Workbook
            Dim wb As New XLWorkbook
            wb.Worksheets.Add("Sheet1")
            Return New Workbook With {.WB = wb}
        End Function
        Public Function Open(Filename As String) As Workbook
            Using s = System.IO.File.OpenRead(Workbook.FixPath(Filename))
                Return New Workbook With {.WB = New XLWorkbook(s), .Path = Filename}
            End Using
        End Function
    End Class

    Public Class Workbook
        Friend WB As XLWorkbook, Path As String

        Friend Shared Function FixPath(p As String) As String
            Return p.Replace("\"c, "/"c)
        End Function
        ''' <summary>
        ''' Takes only a sheet number; a sheet name, which Excel also accepts, makes CInt throw
        ''' here.
        ''' </summary>
        Public ReadOnly Property Worksheets(Index As Object) As Worksheet
            Get
                Return New Worksheet With {.WS = WB.Worksheet(CInt(Index))}
            End Get
        End Property
        Public Sub SaveAs(Filename As String)
            Path = Filename
            Using s = System.IO.File.Create(FixPath(Filename))
                WB.SaveAs(s)
            End Using
        End Sub
        ''' <summary>
        ''' SaveChanges is ignored, so nothing is saved even when it is True, unlike Excel; the
        ''' workbook is only disposed.
        ''' </summary>
        Public Sub Close(Optional SaveChanges As Object = Nothing)
            WB.Dispose()
        End Sub
        ''' <summary>
        ''' Only Filename is used; Excel would honour the type, quality, print areas and
        ''' OpenAfterPublish options.
        ''' </summary>
        Public Sub ExportAsFixedFormat([Type] As XlFixedFormatType, Optional Filename As Object = Nothing, Optional Quality As Object = Nothing,
                                       Optional IncludeDocProperties As Object = Nothing, Optional IgnorePrintAreas As Object = Nothing, Optional OpenAfterPublish As Object = Nothing)
            WritePdf(FixPath(Filename))
        End Sub
        Public Sub PrintOut()
            Dim dir = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Printed")
            System.IO.Directory.CreateDirectory(dir)
            WritePdf(System.IO.Path.Combine(dir, System.IO.Path.GetFileNameWithoutExtension(FixPath(Path)) & ".pdf"))
        End Sub
        Public Sub PrintPreview()
        End Sub

        ' The plain PDF: each used row of the first sheet as one line of text, about 60 lines a page.
        Private Sub WritePdf(file As String)
            Dim doc As New PdfSharpCore.Pdf.PdfDocument, font As New XFont("DejaVu Sans", 9), g As XGraphics = Nothing, y = 800
            For Each row In WB.Worksheet(1).RowsUsed()
                If y > 780 Then g = XGraphics.FromPdfPage(doc.AddPage()) : y = 40
                g.DrawString(String.Join("   ", row.CellsUsed().Select(Function(c) c.GetFormattedString())), font, XBrushes.Black, 40, y)
                y += 12
            Next
            If doc.PageCount = 0 Then doc.AddPage()
            doc.Save(file)
        End Sub
    End Class

    Public Class Worksheet
        Friend WS As IXLWorksheet
        Public ReadOnly Property PageSetup As New PageSetup With {.W = Me}
        Public ReadOnly Property HPageBreaks As New HPageBreaks With {.W = Me}
        Public ReadOnly Property Cells As Range
            Get
                Return New Range(WS, 1, 1, XLHelper.MaxRowNumber, XLHelper.MaxColumnNumber)
            End Get
        End Property
        ''' <summary>
        ''' Columns is the whole-sheet Cells here, so Columns(2) reads 2 as a row address and gives
        ''' row 2, where Excel gives column B; only lettered addresses such as "A:C" select columns.
        ''' </summary>
        Public ReadOnly Property Columns As Range
            Get
                Return Cells
            End Get
        End Property
        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                Dim a = Cells(Cell1), b = If(Cell2 Is Nothing, a, Cells(Cell2))
                Return New Range(WS, Math.Min(a.R1, b.R1), Math.Min(a.C1, b.C1), Math.Max(a.R2, b.R2), Math.Max(a.C2, b.C2))
            End Get
        End Property
        Public Sub ResetAllPageBreaks()
            WS.PageSetup.RowBreaks.Clear()
            WS.PageSetup.ColumnBreaks.Clear()
        End Sub
    End Class

    Public Class PageSetup
        Friend W As Worksheet, Wide As Object = 1, Tall As Object = 1
        Public WriteOnly Property Orientation As Object
            Set(v As Object)
                W.WS.PageSetup.PageOrientation = If(CInt(v) = XlPageOrientation.xlLandscape, ClosedXML.Excel.XLPageOrientation.Landscape, ClosedXML.Excel.XLPageOrientation.Portrait)
            End Set
        End Property
        Public WriteOnly Property FitToPagesWide As Object
            Set(v As Object)
                Wide = v
            End Set
        End Property
        Public WriteOnly Property FitToPagesTall As Object
            Set(v As Object)
                Tall = v
            End Set
        End Property
        ' As in Excel, the FitToPages values count only once Zoom is False.
        Public WriteOnly Property Zoom As Object
            Set(v As Object)
                If TypeOf v Is Boolean AndAlso Not v Then W.WS.PageSetup.FitToPages(CInt(Wide), CInt(Tall)) Else W.WS.PageSetup.Scale = CInt(v)
            End Set
        End Property
    End Class

    Public Class HPageBreaks
        Friend W As Worksheet
        ' Excel breaks above Before; ClosedXML breaks below the row it is given.
        Public Sub Add(Before As Object)
            W.WS.PageSetup.AddHorizontalPageBreak(CType(Before, Range).R1 - 1)
        End Sub
    End Class

    Public Class Range
        Friend WS As IXLWorksheet, R1, C1, R2, C2 As Integer
        Friend Sub New(ws As IXLWorksheet, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer)
            Me.WS = ws : Me.R1 = Math.Min(r1, r2) : Me.C1 = Math.Min(c1, c2) : Me.R2 = Math.Max(r1, r2) : Me.C2 = Math.Max(c1, c2)
        End Sub
        Friend ReadOnly Property X As IXLRange
            Get
                Return WS.Range(R1, C1, R2, C2)
            End Get
        End Property

        ' Item(row, column) counts from the range's top left; Item("B3:D3"), Item("A:C") or a Range is an address on the sheet.
        Default Public ReadOnly Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Range
            Get
                If TypeOf RowIndex Is Range Then Return RowIndex
                If ColumnIndex IsNot Nothing Then
                    Dim r = R1 + CInt(RowIndex) - 1, c = C1 + If(TypeOf ColumnIndex Is String, XLHelper.GetColumnNumberFromLetter(ColumnIndex), CInt(ColumnIndex)) - 1
                    Return New Range(WS, r, c, r, c)
                End If
                Dim p = CStr(RowIndex).ToUpper().Split(":"c), a = Corner(p(0), True), b = Corner(p(p.Length - 1), False)
                Return New Range(WS, a(0), a(1), b(0), b(1))
            End Get
        End Property
        ' "B3" gives row and column; "B" alone or "3" alone reaches to the first (First = 1) or last row or column.
        Private Shared Function Corner(s As String, First As Boolean) As Integer()
            Dim n = s.TakeWhile(AddressOf Char.IsLetter).Count()
            Return {If(n = s.Length, If(First, 1, XLHelper.MaxRowNumber), CInt(s.Substring(n))),
                    If(n = 0, If(First, 1, XLHelper.MaxColumnNumber), XLHelper.GetColumnNumberFromLetter(s.Substring(0, n)))}
        End Function

        ' Excel's data entry: "" clears, a leading apostrophe keeps text, numeric text becomes a number.
        Public WriteOnly Property Value As Object
            Set(v As Object)
                ' Unlike Excel, text starting with "=" is stored as text rather than entered as a
                ' formula, and dates or "10%" also stay text, because only currency-style numbers
                ' are parsed.
                Dim s = TryCast(v, String), d As Double
                For Each c In X.Cells()
                    If s Is Nothing Then
                        c.Value = XLCellValue.FromObject(v)
                    ElseIf s = "" Then
                        c.Clear(XLClearOptions.Contents)
                    ElseIf s.StartsWith("'") Then
                        c.Value = s.Substring(1)
                    ElseIf Double.TryParse(s, NumberStyles.Currency, CultureInfo.CurrentCulture, d) Then
                        c.Value = d
                    Else
                        c.Value = s
                    End If
                Next
            End Set
        End Property
        Public ReadOnly Property Font As New Font With {.R = Me}
        Public ReadOnly Property Interior As New Interior With {.R = Me}
        Public ReadOnly Property Borders As New Borders With {.R = Me}
        Public WriteOnly Property NumberFormat As Object
            Set(v As Object)
                X.Style.NumberFormat.Format = CStr(v)
            End Set
        End Property
        Public WriteOnly Property HorizontalAlignment As Object
            Set(v As Object)
                X.Style.Alignment.Horizontal = If(v = Constants.xlCenter, XLAlignmentHorizontalValues.Center,
                    If(v = Constants.xlLeft, XLAlignmentHorizontalValues.Left, If(v = Constants.xlRight, XLAlignmentHorizontalValues.Right, XLAlignmentHorizontalValues.General)))
            End Set
        End Property
        Public WriteOnly Property ColumnWidth As Object
            Set(v As Object)
                WS.Columns(C1, C2).Width = CDbl(v)
            End Set
        End Property
        Public WriteOnly Property MergeCells As Object
            Set(v As Object)
                If CBool(v) Then X.Merge() Else X.Unmerge()
            End Set
        End Property
        ''' <summary>
        ''' Weight and the colour arguments are ignored, and any line style but xlDouble draws a
        ''' thin line, whereas Excel applies them.
        ''' </summary>
        Public Sub BorderAround2(Optional LineStyle As Object = Nothing, Optional Weight As XlBorderWeight = XlBorderWeight.xlThin,
                                 Optional ColorIndex As XlColorIndex = XlColorIndex.xlColorIndexAutomatic, Optional Color As Object = Nothing, Optional ThemeColor As Object = Nothing)
            X.Style.Border.OutsideBorder = Border.Style(LineStyle)
        End Sub
        Public Function [Select]() As Object
            Return True
        End Function

        ' Excel's colours are OLE (BGR) integers.
        Friend Shared Function Ole(v As Integer) As XLColor
            Return XLColor.FromArgb(v And 255, (v >> 8) And 255, (v >> 16) And 255)
        End Function
    End Class

    Public Class Font
        Friend R As Range
        Public WriteOnly Property Bold As Object
            Set(v As Object)
                R.X.Style.Font.Bold = CBool(v)
            End Set
        End Property
        Public WriteOnly Property Size As Object
            Set(v As Object)
                R.X.Style.Font.FontSize = CDbl(v)
            End Set
        End Property
        Public WriteOnly Property Color As Object
            Set(v As Object)
                R.X.Style.Font.FontColor = Range.Ole(v)
            End Set
        End Property
    End Class

    Public Class Interior
        Friend R As Range
        Public WriteOnly Property Color As Object
            Set(v As Object)
                R.X.Style.Fill.BackgroundColor = Range.Ole(v)
            End Set
        End Property
    End Class

    Public Class Borders
        Friend R As Range
        ''' <summary>
        ''' Index is ignored, so every edge asked for gives the bottom edge, unlike Excel, which
        ''' returns the named edge.
        ''' </summary>
        Default Public ReadOnly Property Item(Index As XlBordersIndex) As Border
            Get
                Return New Border With {.R = R}
            End Get
        End Property
    End Class

    ' The bottom edge of a range (xlEdgeBottom is the only edge the program draws).
    Public Class Border
        Friend R As Range
        Friend Shared Function Style(v As Object) As XLBorderStyleValues
            Return If(v = XlLineStyle.xlDouble, XLBorderStyleValues.Double, XLBorderStyleValues.Thin)
        End Function
        Public WriteOnly Property LineStyle As Object
            Set(v As Object)
                R.X.LastRow().Style.Border.BottomBorder = Style(v)
            End Set
        End Property
        ''' <summary>
        ''' The value is ignored and a thin bottom line is drawn, where Excel would draw a medium or
        ''' thick one.
        ''' </summary>
        Public WriteOnly Property Weight As Object
            Set(v As Object)
                R.X.LastRow().Style.Border.BottomBorder = XLBorderStyleValues.Thin
            End Set
        End Property
    End Class

End Namespace
