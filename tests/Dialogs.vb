Imports System.Windows.Forms
Imports System.Reflection

''' <summary>
''' Answers the modal dialogs that the program shows while a test runs: each answer acts on the next
''' dialog (one of the program's forms or a message box) that opens; with no answer left, a dialog is closed.
''' </summary>
Friend Class Dialogs
    Implements IDisposable
    Private ReadOnly Answers As New Queue(Of Action(Of Form))
    Private ReadOnly Handled As New List(Of Form)
    Private WithEvents Clock As New Timer With {.Interval = 50}
    ' The title and text of every dialog seen, in order.
    Public ReadOnly Seen As New List(Of String)

    Public Sub New(ParamArray steps() As Action(Of Form))
        For Each s As Action(Of Form) In steps
            Answers.Enqueue(s)
        Next
        Clock.Start()
    End Sub

    Private Sub Clock_Tick(sender As Object, e As EventArgs) Handles Clock.Tick
        Handled.RemoveAll(Function(f) Not f.Visible)
        For Each f As Form In Application.OpenForms
            If f.Modal AndAlso f.Visible AndAlso Not Handled.Contains(f) Then
                Handled.Add(f)
                Seen.Add(f.Text & ": " & TextOf(f))
                ' Posted, so that a dialog the answer opens in turn is answered too.
                Dim answer As Action(Of Form) = If(Answers.Count > 0, Answers.Dequeue(), Sub(d) d.Close())
                f.BeginInvoke(New Action(Sub()
                                             answer(f)
                                             If Not f.Visible Then Handled.Remove(f)
                                         End Sub))
                Exit For
            End If
        Next
    End Sub

    ' A message box draws its text itself; a form's text is in its controls.
    Private Shared Function TextOf(f As Form) As String
        Dim field As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
        If field IsNot Nothing Then Return CStr(field.GetValue(f))
        Return String.Join(" ", f.Controls.Cast(Of Control)().Select(Function(c) c.Text))
    End Function

    ''' <summary>An answer that clicks the button with this caption (without its &amp;).</summary>
    Public Shared Function Click(caption As String) As Action(Of Form)
        Return Sub(f) FindButton(f, caption).PerformClick()
    End Function

    Private Shared Function FindButton(parent As Control, caption As String) As Button
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = caption Then Return CType(c, Button)
            Dim inner As Button = FindButton(c, caption)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Clock.Stop()
    End Sub
End Class
