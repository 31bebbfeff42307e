' Stand-in for the MYOB AccountRight API SDK (MYOB.AccountRight.SDK): configuration, credentials,
' exceptions and the data contracts the program reads. The services are in MYOB.AccountRight.SDK.Services.vb.
Imports Newtonsoft.Json

Namespace Global.MYOB.AccountRight.SDK

    Public Interface IApiConfiguration
        ReadOnly Property ApiBaseUrl As String
        ReadOnly Property ClientId As String
        ReadOnly Property RedirectUrl As String
    End Interface

    Public Class ApiConfiguration
        Implements IApiConfiguration
        Private ReadOnly _base, _id, _redirect As String

        Public Sub New(apiBaseUrl As String)
            _base = apiBaseUrl
        End Sub

        ''' <summary>
        ''' The SDK's configuration also keeps the client secret for sign-in, but this stub accepts
        ''' clientSecret and discards it.
        ''' </summary>
        Public Sub New(clientId As String, clientSecret As String, redirectUrl As String, Optional apiBaseUrl As String = "https://api.myob.com/accountright")
            _id = clientId : _redirect = redirectUrl : _base = apiBaseUrl
        End Sub

        Public ReadOnly Property ApiBaseUrl As String Implements IApiConfiguration.ApiBaseUrl
            Get
                Return _base
            End Get
        End Property
        Public ReadOnly Property ClientId As String Implements IApiConfiguration.ClientId
            Get
                Return _id
            End Get
        End Property
        Public ReadOnly Property RedirectUrl As String Implements IApiConfiguration.RedirectUrl
            Get
                Return _redirect
            End Get
        End Property
    End Class

    Public Interface ICompanyFileCredentials
        ReadOnly Property Username As String
        ReadOnly Property Password As String
    End Interface

    Public Class CompanyFileCredentials
        Implements ICompanyFileCredentials
        Private ReadOnly _user, _pass As String
        Public Sub New(username As String, password As String)
            _user = username : _pass = password
        End Sub
        Public ReadOnly Property Username As String Implements ICompanyFileCredentials.Username
            Get
                Return _user
            End Get
        End Property
        Public ReadOnly Property Password As String Implements ICompanyFileCredentials.Password
            Get
                Return _pass
            End Get
        End Property
    End Class

    Public Interface IOAuthKeyService
        Property OAuthResponse As Contracts.OAuthTokens
    End Interface

    Public Interface IWebRequestFactory
    End Interface

    Public Class [Error]
        Public Property Message As String
        Public Property AdditionalDetails As String
        Public Property ErrorCode As Integer
    End Class

    Public Class ApiCommunicationException
        Inherits Exception
        Public ReadOnly Property Errors As IList(Of [Error])
        ''' <summary>
        ''' The SDK's exception also exposes the status code, address, information and request id.
        ''' This stub keeps only the message, the inner exception and the error list, and drops the
        ''' other arguments.
        ''' </summary>
        Public Sub New(message As String, statusCode As Net.HttpStatusCode, uri As Uri, innerException As Net.WebException, listOfErrors As IList(Of [Error]), information As String, requestId As String)
            MyBase.New(message, innerException)
            Errors = listOfErrors
        End Sub
    End Class

    Public Class ApiValidationException
        Inherits ApiCommunicationException
        Public Sub New(message As String, statusCode As Net.HttpStatusCode, uri As Uri, innerException As Net.WebException, listOfErrors As IList(Of [Error]), information As String, requestId As String)
            MyBase.New(message, statusCode, uri, innerException, listOfErrors, information, requestId)
        End Sub
    End Class

    Public Class ApiOperationException
        Inherits Exception
        Public Sub New(message As String, innerException As Exception)
            MyBase.New(message, innerException)
        End Sub
    End Class

End Namespace

Namespace Global.MYOB.AccountRight.SDK.Contracts

    Public Class CompanyFile
        Public Property Id As Guid
        Public Property Name As String
        Public Property ProductVersion As String
        Public Property ProductLevel As ProductLevel
        Public Property Uri As Uri
    End Class

    Public Class ProductLevel
        Public Property Code As Integer
        Public ReadOnly Property Name As ProductLevelType
            Get
                Return CType(Code, ProductLevelType)
            End Get
        End Property
    End Class

    Public Enum ProductLevelType
        Basic = 10
        Standard = 20
        Plus = 30
        Premier = 50
    End Enum

    Public Class Company
        Public Property CompanyName As String
        Public Property Address As String
        Public Property PhoneNumber As String
        Public Property FaxNumber As String
        Public Property EmailAddress As String
        Public Property GSTRegistrationNumber As String
        Public Property SerialNumber As String
    End Class

    Public Class OAuthTokens
        <JsonProperty("access_token")> Public Property AccessToken As String
        <JsonProperty("refresh_token")> Public Property RefreshToken As String
        <JsonProperty("expires_in")> Public Property ExpiresIn As Integer
        Public Property ReceivedTime As DateTime = DateTime.Now
    End Class

End Namespace

Namespace Global.MYOB.AccountRight.SDK.Contracts.Version2

    Public Class PagedCollection(Of T)
        Public Property Items As T() = New T() {}
        Public Property NextPageLink As Uri
        Public Property Count As Long?
    End Class

    Public MustInherit Class BaseEntity
        Public Property UID As Guid
    End Class

    Public MustInherit Class BaseLink
        Public Property UID As Guid
    End Class

    Public Class Identifier
        Public Property Label As String
        Public Property Value As String
    End Class

End Namespace

Namespace Global.MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger

    Public Class AccountingProperties
        Public Property CurrentFinancialYear As Integer
        Public Property LastMonthFinancialYear As Integer
    End Class

    Public Class LinkedAccount
        Inherits BaseEntity
        Public Property Description As String
        Public Property Account As AccountLink
    End Class

    Public Class AccountLink
        Inherits BaseLink
        Public Property DisplayID As String
    End Class

    Public Enum TaxCodeType
        Consolidated
        ImportDuty
        SalesTax
        GST_VAT
        InputTaxed
        QST
        LuxuryCarTax
        WithholdingsTax
        NoABN_TFN
        ECPurchVAT
        ECSalesVAT
    End Enum

    Public Class TaxCode
        Inherits BaseEntity
        Public Property Code As String
        Public Property Description As String
        Public Property Type As TaxCodeType
        Public Property Rate As Double
        Public Property TaxCollectedAccount As AccountLink
        Public Property TaxPaidAccount As AccountLink
    End Class

    Public Class TaxCodeLink
        Inherits BaseLink
        Public Property Code As String
    End Class

    Public Class Account
        Inherits BaseEntity
        Public Property DisplayID As String
        Public Property Name As String
        Public Property Level As Short
        Public Property IsHeader As Boolean
    End Class

    Public Class Job
        Inherits BaseEntity
        Public Property Number As String
        Public Property Name As String
        Public Property Description As String
        Public Property IsHeader As Boolean?
        Public Property StartDate As DateTime?
        Public Property Manager As String
        Public Property IsActive As Boolean?
        Public Property LinkedCustomer As Contact.CardLink
    End Class

End Namespace

Namespace Global.MYOB.AccountRight.SDK.Contracts.Version2.Company

    Public Class CustomList
        Public Property ListId As Integer
        Public Property ListIndex As Integer
        Public Property ListName As String
        Public Property ListType As CustomListsType
        Public Property Values As IEnumerable(Of CustomListValue) = New List(Of CustomListValue)
    End Class

    Public Class CustomListValue
        Public Property Value As String
    End Class

    Public Enum CustomListsType
        Unknown = 0
        Item
        Customer
        Supplier
        Employee
        Personal
    End Enum

    Public Class CompanyPreferences
    End Class

End Namespace

Namespace Global.MYOB.AccountRight.SDK.Contracts.Version2.Contact

    Public Class Contact
        Inherits BaseEntity
        Public Property DisplayID As String = ""
        Public Property IsActive As Boolean = True
        Public Property CompanyName As String
        Public Property LastName As String
        Public Property FirstName As String
        Public Property IsIndividual As Boolean
        Public Property Notes As String = ""
        Public Property Identifiers As IEnumerable(Of Identifier) = New List(Of Identifier)
        Private _addresses As IEnumerable(Of Address) = New List(Of Address)
        ' Addresses come in Location order: (0) is the primary address, (1) the secondary.
        Public Property Addresses As IEnumerable(Of Address)
            Get
                Return _addresses
            End Get
            Set(value As IEnumerable(Of Address))
                ' In the SDK this is a plain property that holds whatever is assigned. Here the
                ' setter copies the addresses into a new list sorted by Location, so addresses
                ' assigned with locations 2 then 1 read back as 1 then 2.
                _addresses = value.OrderBy(Function(a) a.Location).ToList
            End Set
        End Property
        Public Property CustomList1 As Identifier
        Public Property CustomList2 As Identifier
        Public Property CustomList3 As Identifier
        Public Property CustomField1 As Identifier
        Public Property CustomField2 As Identifier
        Public Property CustomField3 As Identifier
    End Class

    Public Class Customer
        Inherits Contact
    End Class

    Public Class Personal
        Inherits Contact
    End Class

    Public Class Address
        Public Property Location As Integer
        Public Property Street As String
        Public Property City As String
        Public Property State As String
        Public Property PostCode As String
        Public Property Country As String
        Public Property Phone1 As String
        Public Property Email As String
        Public Property ContactName As String
        Public Property Salutation As String
    End Class

    Public Class CardLink
        Inherits BaseLink
    End Class

    Public Class CustomerLink
        Inherits CardLink
    End Class

    Public Class SupplierLink
        Inherits CardLink
    End Class

End Namespace

Namespace Global.MYOB.AccountRight.SDK.Contracts.Version2.Inventory

    Public Class Item
        Inherits BaseEntity
        Public Property Number As String
        Public Property Name As String
        Public Property Description As String
        Public Property IsActive As Boolean = True
        Public Property IsBought As Boolean
        Public Property IsSold As Boolean
        Public Property IsInventoried As Boolean
        Public Property QuantityOnHand As Double
        Public Property CurrentValue As Decimal
        Public Property AverageCost As Decimal?
        Public Property BaseSellingPrice As Decimal
        Public Property SellingDetails As ItemSellingDetails
        Public Property BuyingDetails As ItemBuyingDetails
        Public Property AssetAccount As GeneralLedger.AccountLink
        Public Property IncomeAccount As GeneralLedger.AccountLink
        Public Property CostOfSalesAccount As GeneralLedger.AccountLink
        Public Property ExpenseAccount As GeneralLedger.AccountLink
        Public Property CustomList1 As Identifier
        Public Property CustomList2 As Identifier
        Public Property CustomList3 As Identifier
        Public Property CustomField1 As Identifier
        Public Property CustomField2 As Identifier
        Public Property CustomField3 As Identifier
    End Class

    Public Class ItemSellingDetails
        Public Property ItemsPerSellingUnit As Double?
        Public Property IsTaxInclusive As Boolean
        Public Property TaxCode As GeneralLedger.TaxCodeLink
    End Class

    Public Class ItemBuyingDetails
        Public Property LastPurchasePrice As Decimal
        Public Property StandardCost As Decimal
        Public Property RestockingInformation As RestockingInformation
    End Class

    Public Class RestockingInformation
        Public Property Supplier As Contact.SupplierLink
    End Class

    Public Class ItemPriceMatrix
        Inherits BaseEntity
        Public Property Item As ItemLink
        Public Property SellingPrices As IEnumerable(Of SellingPrice) = New List(Of SellingPrice)
    End Class

    Public Class SellingPrice
        Public Property QuantityOver As Single
        Public Property Levels As Levels
    End Class

    Public Class Levels
        Public Property LevelA As Decimal
        Public Property LevelB As Decimal
        Public Property LevelC As Decimal
        Public Property LevelD As Decimal
        Public Property LevelE As Decimal
        Public Property LevelF As Decimal
    End Class

    Public Class ItemLink
        Inherits BaseLink
    End Class

End Namespace

Namespace Global.MYOB.AccountRight.SDK.Contracts.Version2.Sale

    Public Enum SaleStatus
        Unknown
        Open
        Closed
        Credit
    End Enum

    Public Enum InvoiceLayoutType
        NoDefault
        Service
        Item
        Professional
        TimeBilling
        Miscellaneous
        PreConversion
    End Enum

    Public Enum InvoiceLineType
        Transaction
        Header
        SubTotal
    End Enum

    Public Class Sale
        Inherits BaseEntity
        Private _date As DateTime
        Private _customer As Contact.CardLink = New Contact.CustomerLink
        Public Property Number As String
        ' Dates are served at midnight.
        Public Property [Date] As DateTime
            Get
                Return _date
            End Get
            Set(value As DateTime)
                ' The SDK property keeps the time of day. Here any assigned time is dropped, so
                ' 14:30 on a given day reads back as 00:00 on that day.
                _date = value.Date
            End Set
        End Property
        Public Property CustomerPurchaseOrderNumber As String
        ' The customer is always a CustomerLink (the program casts it to one).
        Public Property Customer As Contact.CardLink
            Get
                Return _customer
            End Get
            Set(value As Contact.CardLink)
                ' In the SDK this is a plain property that starts as Nothing and stores any
                ' CardLink unchanged. Here it starts as an empty CustomerLink. Any other link type
                ' is replaced by a CustomerLink with the same UID, and Nothing becomes a
                ' CustomerLink with an empty UID.
                _customer = If(TypeOf value Is Contact.CustomerLink, value, New Contact.CustomerLink With {.UID = If(value Is Nothing, Nothing, value.UID)})
            End Set
        End Property
        Public Property PromisedDate As DateTime?
        Public Property BalanceDueAmount As Decimal
        Public Property Status As SaleStatus
    End Class

    Public Class Invoice
        Inherits Sale
        Public Property InvoiceType As InvoiceLayoutType?
        Public Property IsTaxInclusive As Boolean = True
        Public Property TotalTax As Decimal
        Public Property TotalAmount As Decimal
        Public Property Comment As String
        Public Property JournalMemo As String
        Public Property LastPaymentDate As DateTime?
    End Class

    Public Class InvoiceWithLines(Of T As InvoiceLine)
        Inherits Invoice
        Public Property Lines As IEnumerable(Of T) = New List(Of T)
    End Class

    Public Class InvoiceLine
        Public Property Type As InvoiceLineType
        Public Property Description As String
        Public Property Total As Decimal
        Public Property TaxCode As GeneralLedger.TaxCodeLink
    End Class

    Public Class ItemInvoiceLine
        Inherits InvoiceLine
        Public Property Item As Inventory.ItemLink
        Public Property ShipQuantity As Decimal
        Public Property UnitPrice As Decimal
        Public Property DiscountPercent As Decimal
        Public Property CostOfGoodsSold As Decimal
    End Class

    Public Class ItemInvoice
        Inherits InvoiceWithLines(Of ItemInvoiceLine)
    End Class

End Namespace
