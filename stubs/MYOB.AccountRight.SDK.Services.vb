' Stand-in for the MYOB AccountRight API SDK services (MYOB.AccountRight.SDK.Services.*) and the
' AccountRight API server behind them: company files are read in-process from JSON files, one per
' company file, in the folder named by GS2_COMPANYFILES or else CompanyFiles beside the exe. No socket is opened.
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2

Namespace Global.MYOB.AccountRight.SDK

    ' The local "server": finds a company file, checks credentials and answers queries.
    Friend NotInheritable Class LocalCompanyFiles
        Private Shared ReadOnly Settings As New JsonSerializerSettings With {.NullValueHandling = NullValueHandling.Ignore}

        Friend Shared Function Folder() As String
            Dim f = Environment.GetEnvironmentVariable("GS2_COMPANYFILES")
            If String.IsNullOrEmpty(f) Then f = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CompanyFiles")
            Return f
        End Function

        Friend Shared Function Files() As List(Of JObject)
            Dim list As New List(Of JObject)
            If Not Directory.Exists(Folder()) Then Return list
            For Each f In Directory.GetFiles(Folder(), "*.json").OrderBy(Function(x) x, StringComparer.Ordinal)
                Try
                    list.Add(JObject.Parse(File.ReadAllText(f)))
                Catch ex As Exception
                    Throw New ApiOperationException("Encountered an operation error (" & f & ")", ex)
                End Try
            Next
            Return list
        End Function

        Friend Shared Function Fail(status As HttpStatusCode, text As String, uri As Uri) As ApiCommunicationException
            Return New ApiCommunicationException("Encountered a communication error (" & uri?.ToString & ")", status, uri,
                New WebException("The remote server returned an error: (" & CInt(status) & ") " & text & "."), Nothing, "", Nothing)
        End Function

        Friend Shared Function Invalid(message As String, uri As Uri) As ApiValidationException
            Dim e As New [Error] With {.Message = message, .AdditionalDetails = uri?.Query, .ErrorCode = 400}
            Return New ApiValidationException("Encountered a validation error (" & uri?.ToString & ")", HttpStatusCode.BadRequest, uri,
                New WebException("The remote server returned an error: (400) Bad Request."), New List(Of [Error]) From {e}, "", Nothing)
        End Function

        ' The company file's JSON, found by the GUID at the end of its Uri (else its Id), after the checks the API makes.
        Friend Shared Function Open(config As IApiConfiguration, keys As IOAuthKeyService, cf As CompanyFile, cred As ICompanyFileCredentials) As JObject
            Dim base = config.ApiBaseUrl.TrimEnd("/"c)
            Dim id As Guid = cf.Id
            If cf.Uri IsNot Nothing Then Guid.TryParse(cf.Uri.Segments.Last.TrimEnd("/"c), id)
            Dim where = If(cf.Uri, New Uri(base & "/" & id.ToString))
            If New Uri(base).Scheme = "https" AndAlso (keys Is Nothing OrElse keys.OAuthResponse Is Nothing) Then Throw Fail(HttpStatusCode.Unauthorized, "Unauthorized", where)
            Dim data = Files.FirstOrDefault(Function(j) CStr(j("CompanyFile")("Id")).ToLowerInvariant = id.ToString)
            If data Is Nothing Then Throw Fail(HttpStatusCode.NotFound, "Not Found", where)
            Dim users = TryCast(data("Users"), JArray)
            If users IsNot Nothing AndAlso Not users.Any(Function(u) String.Equals(CStr(u("Username")), cred?.Username, StringComparison.OrdinalIgnoreCase) AndAlso If(CStr(u("Password")), "") = If(cred?.Password, "")) Then
                Throw Fail(HttpStatusCode.Unauthorized, "Unauthorized", where)
            End If
            Return data
        End Function

        Friend Shared Function Read(Of T)(token As JToken) As T
            Return JsonConvert.DeserializeObject(Of T)(If(token, New JObject).ToString, Settings)
        End Function

        ' One page of a section, after $filter, $orderby, $top and $skip.
        Friend Shared Function Range(Of T)(data As JObject, section As String, cf As CompanyFile, route As String, query As String) As PagedCollection(Of T)
            Dim baseUri = If(cf.Uri?.AbsoluteUri, "http://localhost/" & cf.Id.ToString).TrimEnd("/"c) & "/" & route & "/"
            Dim here As New Uri(baseUri & If(String.IsNullOrEmpty(query), "", "?" & query.TrimStart("?"c)))
            Dim token = data(section)
            If TypeOf token Is JObject Then token = New JArray(token)
            Dim records As IEnumerable(Of T) = Read(Of List(Of T))(If(token, New JArray))
            Dim filter = "", order = "", top = Services.CompanyFileService.PageSize, skip = 0
            Try
                For Each part In If(query, "").TrimStart("?"c).Split({"&"c}, StringSplitOptions.RemoveEmptyEntries)
                    Dim kv = part.Split({"="c}, 2)
                    Dim value = Uri.UnescapeDataString(If(kv.Length > 1, kv(1), ""))
                    Select Case Uri.UnescapeDataString(kv(0)).ToLowerInvariant
                        Case "$filter" : filter = value
                        Case "$orderby" : order = value
                        Case "$top" : top = CInt(value)
                        Case "$skip" : skip = CInt(value)
                        Case Else : Throw New ArgumentException("Unknown query option " & kv(0))
                    End Select
                Next
                If filter <> "" Then
                    ' Only property comparisons joined by "and" are read; "or", "not",
                    ' parentheses, functions and property paths such as Customer/UID, which OData
                    ' filters allow, leave text unread and end as a 400 here.
                    Dim rx As New Regex("\G\s*(\w+)\s+(eq|ne|gt|ge|lt|le)\s+(datetime'[^']*'|guid'[^']*'|'(?:[^']|'')*'|[-\w.]+)\s*(?:and\s+|$)", RegexOptions.IgnoreCase)
                    Dim m = rx.Match(filter)
                    Dim pos = 0
                    While m.Success AndAlso pos < filter.Length
                        Dim prop = GetType(T).GetProperty(m.Groups(1).Value, Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase)
                        If prop Is Nothing Then Throw New ArgumentException("Unknown property " & m.Groups(1).Value)
                        Dim op = m.Groups(2).Value.ToLowerInvariant, lit = Literal(m.Groups(3).Value)
                        records = records.Where(Function(r) Test(Compare(prop.GetValue(r), lit), op)).ToList
                        pos = m.Index + m.Length
                        m = m.NextMatch
                    End While
                    If pos < filter.Length Then Throw New ArgumentException("Cannot read the filter at " & filter.Substring(pos))
                End If
                If order <> "" Then
                    Dim words = order.Trim.Split(" "c)
                    ' Only one sort key is read, where OData allows several: with "Name, Number"
                    ' the first word "Name," matches no property, so the records stay in file
                    ' order.
                    Dim prop = GetType(T).GetProperty(words(0), Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase)
                    If prop IsNot Nothing Then
                        Dim cmp = Comparer(Of Object).Create(AddressOf Compare)
                        If words.Last.ToLowerInvariant = "desc" Then
                            records = records.OrderByDescending(Function(r) prop.GetValue(r), cmp).ToList
                        Else
                            records = records.OrderBy(Function(r) prop.GetValue(r), cmp).ToList
                        End If
                    End If
                End If
            Catch ex As ApiCommunicationException
                Throw
            Catch ex As Exception
                Throw Invalid(ex.Message, here)
            End Try
            Dim all = records.ToList
            Dim page As New PagedCollection(Of T) With {.Count = all.Count, .Items = all.Skip(skip).Take(top).ToArray}
            If skip + top < all.Count Then
                Dim q = "$top=" & top & "&$skip=" & (skip + top)
                If order <> "" Then q = "$orderby=" & Uri.EscapeDataString(order) & "&" & q
                If filter <> "" Then q = "$filter=" & Uri.EscapeDataString(filter) & "&" & q
                page.NextPageLink = New Uri(baseUri & "?" & q)
            End If
            Return page
        End Function

        Private Shared Function Literal(text As String) As Object
            Dim low = text.ToLowerInvariant
            If low.StartsWith("datetime'") Then Return DateTime.ParseExact(text.Substring(9).TrimEnd("'"c), {"yyyy-MM-dd", "yyyy-MM-ddTHH:mm", "yyyy-MM-ddTHH:mm:ss"}, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None)
            If low.StartsWith("guid'") Then Return Guid.Parse(text.Substring(5).TrimEnd("'"c))
            If text.StartsWith("'") Then Return text.Substring(1, text.Length - 2).Replace("''", "'")
            If low = "null" Then Return Nothing
            If low = "true" OrElse low = "false" Then Return low = "true"
            Return Decimal.Parse(text, Globalization.CultureInfo.InvariantCulture)
        End Function

        Private Shared Function Test(c As Integer, op As String) As Boolean
            Select Case op
                Case "eq" : Return c = 0
                Case "ne" : Return c <> 0
                Case "gt" : Return c > 0
                Case "ge" : Return c >= 0
                Case "lt" : Return c < 0
                Case Else : Return c <= 0
            End Select
        End Function

        ' Guids compare as their lowercase text, ordinal; strings ordinal ignoring case.
        Private Shared Function Compare(a As Object, b As Object) As Integer
            If a Is Nothing OrElse b Is Nothing Then Return If(a Is Nothing, If(b Is Nothing, 0, -1), 1)
            If TypeOf a Is Guid Then a = a.ToString
            If TypeOf b Is Guid Then b = b.ToString
            If TypeOf a Is String OrElse TypeOf b Is String Then Return String.Compare(CStr(a), CStr(b), StringComparison.OrdinalIgnoreCase)
            If TypeOf b Is Decimal AndAlso Not TypeOf a Is Decimal Then a = Convert.ToDecimal(a)
            Return DirectCast(a, IComparable).CompareTo(b)
        End Function
    End Class

End Namespace

Namespace Global.MYOB.AccountRight.SDK.Services

    Public NotInheritable Class CompanyFileService
        ''' <summary>Records per page of every GetRange (a test may set it small).</summary>
        Public Shared PageSize As Integer = 400
        Private ReadOnly _config As IApiConfiguration

        ''' <summary>
        ''' webRequestFactory and keyService are ignored, so listing company files never needs a
        ''' token, even with an https base URL, where the cloud API would require one.
        ''' </summary>
        Public Sub New(configuration As IApiConfiguration, Optional webRequestFactory As IWebRequestFactory = Nothing, Optional keyService As IOAuthKeyService = Nothing)
            _config = configuration
        End Sub

        ' The company files in the data folder; a network server's files are listed at localhost:8080, as the API does.
        Public Function GetRange() As CompanyFile()
            Dim base As New Uri(_config.ApiBaseUrl.TrimEnd("/"c))
            Dim text = base.AbsoluteUri
            If base.Scheme = "http" AndAlso Not {"localhost", "127.0.0.1", "[::1]"}.Contains(base.Host) Then text = "http://localhost:8080/accountright"
            Return LocalCompanyFiles.Files.Select(Function(j)
                                                      Dim cf = LocalCompanyFiles.Read(Of CompanyFile)(j("CompanyFile"))
                                                      cf.Uri = New Uri(text.TrimEnd("/"c) & "/" & cf.Id.ToString)
                                                      Return cf
                                                  End Function).ToArray
        End Function
    End Class

    ' Base of the services that read one record of a company file.
    Public MustInherit Class ReadOneService(Of T)
        Private ReadOnly _config As IApiConfiguration
        Private ReadOnly _keys As IOAuthKeyService
        Protected MustOverride ReadOnly Property Section As String

        ''' <summary>
        ''' webRequestFactory is ignored; only the configuration and keyService reach Open.
        ''' </summary>
        Protected Sub New(configuration As IApiConfiguration, webRequestFactory As IWebRequestFactory, keyService As IOAuthKeyService)
            _config = configuration : _keys = keyService
        End Sub

        Public Function [Get](cf As CompanyFile, credentials As ICompanyFileCredentials) As T
            Return LocalCompanyFiles.Read(Of T)(LocalCompanyFiles.Open(_config, _keys, cf, credentials)(Section))
        End Function
    End Class

    ' Base of the services that read pages of records of a company file.
    Public MustInherit Class ReadRangeService(Of T)
        Private ReadOnly _config As IApiConfiguration
        Private ReadOnly _keys As IOAuthKeyService
        Protected MustOverride ReadOnly Property Section As String
        Protected MustOverride ReadOnly Property Route As String

        Protected Sub New(configuration As IApiConfiguration, webRequestFactory As IWebRequestFactory, keyService As IOAuthKeyService)
            _config = configuration : _keys = keyService
        End Sub

        Public Function GetRange(cf As CompanyFile, queryString As String, credentials As ICompanyFileCredentials) As PagedCollection(Of T)
            Return LocalCompanyFiles.Range(Of T)(LocalCompanyFiles.Open(_config, _keys, cf, credentials), Section, cf, Route, queryString)
        End Function
    End Class

    Public Class CompanyService
        Inherits ReadOneService(Of Contracts.Company)
        Public Sub New(configuration As IApiConfiguration, Optional webRequestFactory As IWebRequestFactory = Nothing, Optional keyService As IOAuthKeyService = Nothing)
            MyBase.New(configuration, webRequestFactory, keyService)
        End Sub
        Protected Overrides ReadOnly Property Section As String = "Company"
    End Class

    ' Makes tokens locally: the sign-in service is not rebuilt.
    Public Class OAuthService
        Public Sub New(configuration As IApiConfiguration, Optional webRequestFactory As IWebRequestFactory = Nothing)
        End Sub

        Public Function GetTokens(code As String) As OAuthTokens
            If String.IsNullOrEmpty(code) Then Throw LocalCompanyFiles.Fail(HttpStatusCode.BadRequest, "Bad Request", Nothing)
            ' Any non-empty code is accepted and turned into the access token "local-" plus the
            ' code, where the real service rejects codes it did not issue; ExpiresIn is fixed
            ' rather than given by a server.
            Return New OAuthTokens With {.AccessToken = "local-" & code, .RefreshToken = Guid.NewGuid.ToString, .ExpiresIn = 1200}
        End Function

        Public Function RenewTokens(oauthTokens As OAuthTokens) As OAuthTokens
            If oauthTokens Is Nothing OrElse String.IsNullOrEmpty(oauthTokens.RefreshToken) Then Throw LocalCompanyFiles.Fail(HttpStatusCode.BadRequest, "Bad Request", Nothing)
            ' Any non-empty refresh token is accepted without a check, unlike the real service;
            ' the new access token is "local-" plus that refresh token.
            Return GetTokens(oauthTokens.RefreshToken)
        End Function
    End Class

End Namespace

Namespace Global.MYOB.AccountRight.SDK.Services.GeneralLedger

    Public Class AccountingPropertiesService
        Inherits ReadRangeService(Of Contracts.Version2.GeneralLedger.AccountingProperties)
        Public Sub New(configuration As IApiConfiguration, Optional webRequestFactory As IWebRequestFactory = Nothing, Optional keyService As IOAuthKeyService = Nothing)
            MyBase.New(configuration, webRequestFactory, keyService)
        End Sub
        Protected Overrides ReadOnly Property Section As String = "AccountingProperties"
        Protected Overrides ReadOnly Property Route As String = "GeneralLedger/AccountingProperties"
    End Class

    Public Class LinkedAccountService
        Inherits ReadRangeService(Of Contracts.Version2.GeneralLedger.LinkedAccount)
        Public Sub New(configuration As IApiConfiguration, Optional webRequestFactory As IWebRequestFactory = Nothing, Optional keyService As IOAuthKeyService = Nothing)
            MyBase.New(configuration, webRequestFactory, keyService)
        End Sub
        Protected Overrides ReadOnly Property Section As String = "LinkedAccounts"
        Protected Overrides ReadOnly Property Route As String = "GeneralLedger/LinkedAccount"
    End Class

    Public Class TaxCodeService
        Inherits ReadRangeService(Of Contracts.Version2.GeneralLedger.TaxCode)
        Public Sub New(configuration As IApiConfiguration, Optional webRequestFactory As IWebRequestFactory = Nothing, Optional keyService As IOAuthKeyService = Nothing)
            MyBase.New(configuration, webRequestFactory, keyService)
        End Sub
        Protected Overrides ReadOnly Property Section As String = "TaxCodes"
        Protected Overrides ReadOnly Property Route As String = "GeneralLedger/TaxCode"
    End Class

    Public Class AccountService
        Inherits ReadRangeService(Of Contracts.Version2.GeneralLedger.Account)
        Public Sub New(configuration As IApiConfiguration, Optional webRequestFactory As IWebRequestFactory = Nothing, Optional keyService As IOAuthKeyService = Nothing)
            MyBase.New(configuration, webRequestFactory, keyService)
        End Sub
        Protected Overrides ReadOnly Property Section As String = "Accounts"
        Protected Overrides ReadOnly Property Route As String = "GeneralLedger/Account"
    End Class

    Public Class JobService
        Inherits ReadRangeService(Of Contracts.Version2.GeneralLedger.Job)
        Public Sub New(configuration As IApiConfiguration, Optional webRequestFactory As IWebRequestFactory = Nothing, Optional keyService As IOAuthKeyService = Nothing)
            MyBase.New(configuration, webRequestFactory, keyService)
        End Sub
        Protected Overrides ReadOnly Property Section As String = "Jobs"
        Protected Overrides ReadOnly Property Route As String = "GeneralLedger/Job"
    End Class

End Namespace

Namespace Global.MYOB.AccountRight.SDK.Services.Company

    Public Class CompanyPreferencesService
        Inherits ReadOneService(Of Contracts.Version2.Company.CompanyPreferences)
        Public Sub New(configuration As IApiConfiguration, Optional webRequestFactory As IWebRequestFactory = Nothing, Optional keyService As IOAuthKeyService = Nothing)
            MyBase.New(configuration, webRequestFactory, keyService)
        End Sub
        Protected Overrides ReadOnly Property Section As String = "CompanyPreferences"
    End Class

    Public Class CustomListService
        Inherits ReadRangeService(Of Contracts.Version2.Company.CustomList)
        Public Sub New(configuration As IApiConfiguration, Optional webRequestFactory As IWebRequestFactory = Nothing, Optional keyService As IOAuthKeyService = Nothing)
            MyBase.New(configuration, webRequestFactory, keyService)
        End Sub
        Protected Overrides ReadOnly Property Section As String = "CustomLists"
        Protected Overrides ReadOnly Property Route As String = "Company/CustomList"
    End Class

End Namespace

Namespace Global.MYOB.AccountRight.SDK.Services.Contact

    Public Class CustomerService
        Inherits ReadRangeService(Of Contracts.Version2.Contact.Customer)
        Public Sub New(configuration As IApiConfiguration, Optional webRequestFactory As IWebRequestFactory = Nothing, Optional keyService As IOAuthKeyService = Nothing)
            MyBase.New(configuration, webRequestFactory, keyService)
        End Sub
        Protected Overrides ReadOnly Property Section As String = "Customers"
        Protected Overrides ReadOnly Property Route As String = "Contact/Customer"
    End Class

    Public Class PersonalService
        Inherits ReadRangeService(Of Contracts.Version2.Contact.Personal)
        Public Sub New(configuration As IApiConfiguration, Optional webRequestFactory As IWebRequestFactory = Nothing, Optional keyService As IOAuthKeyService = Nothing)
            MyBase.New(configuration, webRequestFactory, keyService)
        End Sub
        Protected Overrides ReadOnly Property Section As String = "Personal"
        Protected Overrides ReadOnly Property Route As String = "Contact/Personal"
    End Class

End Namespace

Namespace Global.MYOB.AccountRight.SDK.Services.Inventory

    Public Class ItemService
        Inherits ReadRangeService(Of Contracts.Version2.Inventory.Item)
        Public Sub New(configuration As IApiConfiguration, Optional webRequestFactory As IWebRequestFactory = Nothing, Optional keyService As IOAuthKeyService = Nothing)
            MyBase.New(configuration, webRequestFactory, keyService)
        End Sub
        Protected Overrides ReadOnly Property Section As String = "Items"
        Protected Overrides ReadOnly Property Route As String = "Inventory/Item"
    End Class

    Public Class ItemPriceMatrixService
        Inherits ReadRangeService(Of Contracts.Version2.Inventory.ItemPriceMatrix)
        Public Sub New(configuration As IApiConfiguration, Optional webRequestFactory As IWebRequestFactory = Nothing, Optional keyService As IOAuthKeyService = Nothing)
            MyBase.New(configuration, webRequestFactory, keyService)
        End Sub
        Protected Overrides ReadOnly Property Section As String = "ItemPriceMatrices"
        Protected Overrides ReadOnly Property Route As String = "Inventory/ItemPriceMatrix"
    End Class

End Namespace

Namespace Global.MYOB.AccountRight.SDK.Services.Sale

    Public Class ItemInvoiceService
        Inherits ReadRangeService(Of Contracts.Version2.Sale.ItemInvoice)
        Public Sub New(configuration As IApiConfiguration, Optional webRequestFactory As IWebRequestFactory = Nothing, Optional keyService As IOAuthKeyService = Nothing)
            MyBase.New(configuration, webRequestFactory, keyService)
        End Sub
        Protected Overrides ReadOnly Property Section As String = "ItemInvoices"
        Protected Overrides ReadOnly Property Route As String = "Sale/Invoice/Item"
    End Class

    Public Class InvoiceService
        Inherits ReadRangeService(Of Contracts.Version2.Sale.Invoice)
        Public Sub New(configuration As IApiConfiguration, Optional webRequestFactory As IWebRequestFactory = Nothing, Optional keyService As IOAuthKeyService = Nothing)
            MyBase.New(configuration, webRequestFactory, keyService)
        End Sub
        ''' <summary>
        ''' Reads the ItemInvoices section, so only item invoices come back, whereas the API's
        ''' Sale/Invoice lists invoices of every layout.
        ''' </summary>
        Protected Overrides ReadOnly Property Section As String = "ItemInvoices"
        Protected Overrides ReadOnly Property Route As String = "Sale/Invoice"
    End Class

End Namespace
