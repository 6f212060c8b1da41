' Holds the record classes for invoice lines, invoice mailings, links between rides and invoice
' lines, ride adjustments and customer letters. Each class wraps GBasic value objects (GBString,
' GBDate, GBDouble) that callers read and write through their Value members. Saving and loading of
' details, rides and letters is handed to GGlobal.MInvoice and GGlobal.MLetter. GInvoiceMail
' builds and runs its own SQL through GGlobal.MDB. GInvoiceMailSearchCriteria turns optional
' filters into either a full SELECT for GetAllMailing or a bare condition string in
' {InvoiceMail.Field} form. Every value object is created by its class's constructor or field
' initializer, so an instance must be constructed before any property's Value is touched.
Imports GBasic
''' <summary>
''' One invoice line. The getters return the stored field objects as they are, and the only
''' validation is Mandatory, which requires a non-empty CompanyCode and Invoice_Code before AddNew
''' reaches MInvoice.
''' </summary>
Public Class GInvoiceDetail
    Private mvarCompanyCode As GBasic.GBString 'local copy
    Private mvarInvoice_Code As GBasic.GBString 'local copy
    Private mvarNum As Integer 'local copy
    Private mvarIDType As GDeclaration.EInvoiceDetailType 'local copy
    Private mvarAccountingDate As GBasic.GBDate 'local copy
    Private mvarOperationDate As GBasic.GBDate 'local copy
    Private mvarReference As GBasic.GBString 'local copy
    Private mvarLabel As GBasic.GBString 'local copy
    Private mvarQuantity As GBasic.GBDouble 'local copy
    Private mvarUnitPrice As GBasic.GBDouble 'local copy
    Private mvarTaxRate As GBasic.GBDouble 'local copy
    Private mvarAmount As GBasic.GBDouble 'local copy
    Private mvarVoucher As GBasic.GBString 'local copy
    ''' <summary>
    ''' The two PriceGroup fields are created in New like the rest, but Class_Initialize_Renamed
    ''' never resets them and Class_Terminate_Renamed never releases them.
    ''' </summary>
    Private mvarPriceGroup_CompanyCode As GBasic.GBString 'local copy
    Private mvarPriceGroup_Code As GBasic.GBString 'local copy
    Public Property PriceGroup_CompanyCode() As GBasic.GBString
        Get
            PriceGroup_CompanyCode = mvarPriceGroup_CompanyCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarPriceGroup_CompanyCode = Value
        End Set
    End Property
    Public Property PriceGroup_Code() As GBasic.GBString
        Get
            PriceGroup_Code = mvarPriceGroup_Code
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarPriceGroup_Code = Value
        End Set
    End Property

    Public Property CompanyCode() As GBasic.GBString
        Get
            CompanyCode = mvarCompanyCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCompanyCode = Value
        End Set
    End Property
    Public Property Invoice_Code() As GBasic.GBString
        Get
            Invoice_Code = mvarInvoice_Code
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarInvoice_Code = Value
        End Set
    End Property


    Public Property Reference() As GBasic.GBString
        Get
            Reference = mvarReference
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarReference = Value
        End Set
    End Property

    Public Property Label() As GBasic.GBString
        Get
            Label = mvarLabel
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarLabel = Value
        End Set
    End Property

    Public Property Voucher() As GBasic.GBString
        Get
            Voucher = mvarVoucher
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarVoucher = Value
        End Set
    End Property

    Public Property AccountingDate() As GBasic.GBDate
        Get
            AccountingDate = mvarAccountingDate
        End Get
        Set(ByVal Value As GBasic.GBDate)
            mvarAccountingDate = Value
        End Set
    End Property

    Public Property OperationDate() As GBasic.GBDate
        Get
            OperationDate = mvarOperationDate
        End Get
        Set(ByVal Value As GBasic.GBDate)
            mvarOperationDate = Value
        End Set
    End Property

    Public Property TaxRate() As GBasic.GBDouble
        Get
            TaxRate = mvarTaxRate
        End Get
        Set(ByVal Value As GBasic.GBDouble)
            mvarTaxRate = Value
        End Set
    End Property

    Public Property Amount() As GBasic.GBDouble
        Get
            Amount = mvarAmount
        End Get
        Set(ByVal Value As GBasic.GBDouble)
            mvarAmount = Value
        End Set
    End Property

    Public Property UnitPrice() As GBasic.GBDouble
        Get
            UnitPrice = mvarUnitPrice
        End Get
        Set(ByVal Value As GBasic.GBDouble)
            mvarUnitPrice = Value
        End Set
    End Property

    Public Property Num() As Integer
        Get
            Num = mvarNum
        End Get
        Set(ByVal Value As Integer)
            mvarNum = Value
        End Set
    End Property

    Public Property IDType() As GDeclaration.EInvoiceDetailType
        Get
            IDType = mvarIDType
        End Get
        Set(ByVal Value As GDeclaration.EInvoiceDetailType)
            mvarIDType = Value
        End Set
    End Property

    Public Property Quantity() As GBasic.GBDouble
        Get
            Quantity = mvarQuantity
        End Get
        Set(ByVal Value As GBasic.GBDouble)
            mvarQuantity = Value
        End Set
    End Property
    ''' <summary>
    ''' Passes this detail and the Adj flag to MInvoice.UpdateInvoiceAdjust and returns its result
    ''' unchanged. No local validation runs first, unlike AddNew, and GCommit is forwarded as given.
    ''' </summary>
    Public Function UpdateInvoiceAdjust(ByVal Adj As GBasic.GBBoolean, _
             ByVal GCommit As Boolean) As Boolean
        UpdateInvoiceAdjust = GGlobal.MInvoice.UpdateInvoiceAdjust(Me, Adj, GCommit)
    End Function
    ''' <summary>
    ''' Validation comes first. If Mandatory fails, MInvoice is never called, False is returned, and
    ''' the reason is left in GGlobal.GII.Error_Renamed for the caller to read.
    ''' </summary>
    Public Function AddNew(ByVal GCommit As Boolean) As Boolean
        Dim NewSuccess As Boolean
        NewSuccess = True
        NewSuccess = ValidateAddNew()
        If NewSuccess Then
            NewSuccess = GGlobal.MInvoice.AddNewInvoiceDetail(Me, GCommit)
        End If
        AddNew = NewSuccess
    End Function
    ''' <summary>
    ''' Checks CompanyCode and then Invoice_Code, and records at most one error. For example, when
    ''' both are empty only EMandatoryCompanyCode is initialised, because the second test is guarded
    ''' by success. The test compares against "" exactly, so a value made only of spaces passes.
    ''' </summary>
    Private Function Mandatory() As Boolean
        Dim success As Boolean
        success = True
        If mvarCompanyCode.Value = "" Then
            GGlobal.GII.Error_Renamed.Init(GGlobal.MMessage, 5, Error_Renamed.EMandatoryCompanyCode, GBasic.GDeclaration.EErrorLevel.EError, "GInvoiceDetail", "Mandatory", _
            "", "", 0, "")
            success = False
        End If
        ' The "success And" guard skips this check once the company code has already failed, so a
        ' second Init call cannot overwrite the first error.
        If success And mvarInvoice_Code.Value = "" Then
            GGlobal.GII.Error_Renamed.Init(GGlobal.MMessage, 5, Error_Renamed.EMandatoryInvoiceCode, GBasic.GDeclaration.EErrorLevel.EError, "GInvoiceDetail", "Mandatory", _
            "", "", 0, "")
            success = False
        End If
        Mandatory = success
    End Function
    ''' <summary>
    ''' Has no checks and accepts every detail.
    ''' </summary>
    Private Function ValidateDelete() As Boolean
        Dim success As Boolean
        success = True
        ValidateDelete = success
    End Function
    ''' <summary>
    ''' Update validation is the same as insert validation: both only require the two mandatory
    ''' codes.
    ''' </summary>
    Private Function ValidateUpdate() As Boolean
        Dim success As Boolean
        success = Mandatory()
        ValidateUpdate = success
    End Function
    Private Function ValidateAddNew() As Boolean
        Dim success As Boolean
        success = Me.Mandatory()
        ValidateAddNew = success
    End Function

    ''' <summary>
    ''' Resets the values to empty strings, zero numbers and null dates. It writes into the .Value
    ''' of each object, so it must run after New has allocated them; otherwise these lines would
    ''' dereference Nothing.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        mvarCompanyCode.Value = ""
        mvarInvoice_Code.Value = ""
        mvarNum = 0
        mvarAccountingDate.SetDateNull()
        mvarOperationDate.SetDateNull()
        mvarReference.Value = ""
        mvarLabel.Value = ""
        mvarQuantity.Value = 0
        mvarUnitPrice.Value = 0
        mvarTaxRate.Value = 0
        mvarAmount.Value = 0
        mvarVoucher.Value = ""
    End Sub
    ''' <summary>
    ''' Allocation must precede the call to Class_Initialize_Renamed at the end. Num and IDType are
    ''' plain value fields and need no allocation: Num is reset to 0 there, and IDType keeps its
    ''' enum default.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mvarCompanyCode = New GBasic.GBString
        mvarInvoice_Code = New GBasic.GBString
        mvarAccountingDate = New GBasic.GBDate
        mvarOperationDate = New GBasic.GBDate
        mvarReference = New GBasic.GBString
        mvarLabel = New GBasic.GBString
        mvarQuantity = New GBasic.GBDouble
        mvarUnitPrice = New GBasic.GBDouble
        mvarTaxRate = New GBasic.GBDouble
        mvarAmount = New GBasic.GBDouble
        mvarVoucher = New GBasic.GBString
        mvarPriceGroup_CompanyCode = New GBasic.GBString
        mvarPriceGroup_Code = New GBasic.GBString
        Class_Initialize_Renamed()
    End Sub
    ''' <summary>
    ''' Drops the references to the value objects. The PriceGroup fields are left untouched.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        mvarCompanyCode = Nothing
        mvarInvoice_Code = Nothing
        mvarAccountingDate = Nothing
        mvarOperationDate = Nothing
        mvarReference = Nothing
        mvarLabel = Nothing
        mvarUnitPrice = Nothing
        mvarTaxRate = Nothing
        mvarAmount = Nothing
        mvarVoucher = Nothing
        mvarQuantity = Nothing
    End Sub
    ''' <summary>
    ''' Values passed to Error_Renamed.Init to say which mandatory field was missing.
    ''' </summary>
    Private Enum Error_Renamed
        EMandatoryCompanyCode = 0
        EMandatoryInvoiceCode = 1
    End Enum
End Class

''' <summary>
''' A record that an invoice was mailed, stored as one row of the InvoiceMail table. Unlike the
''' other classes here it writes and reads that table itself through GGlobal.MDB.
''' </summary>
Public Class GInvoiceMail

    Private mvarInvoiceCode As GBasic.GBString
    Private mvarCompanyCode As GBasic.GBString
    Private mvarContractCustomerCode As GBasic.GBString
    Private mvarContractCustomerCompanyCode As GBasic.GBString
    Private mvarInvoiceDate As GBasic.GBDate
    Private mvarMailDate As GBasic.GBDate
    Private mvarMailTo As GBasic.GBString

    Public Property InvoiceCode() As GBasic.GBString
        Get
            Return mvarInvoiceCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarInvoiceCode = Value
        End Set
    End Property

    Public Property CompanyCode() As GBasic.GBString
        Get
            Return mvarCompanyCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCompanyCode = Value
        End Set
    End Property

    Public Property ContractCustomerCode() As GBasic.GBString
        Get
            Return mvarContractCustomerCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarContractCustomerCode = Value
        End Set
    End Property

    Public Property ContractCustomerCompanyCode() As GBasic.GBString
        Get
            Return mvarContractCustomerCompanyCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarContractCustomerCompanyCode = Value
        End Set
    End Property

    Public Property InvoiceDate() As GBasic.GBDate
        Get
            Return mvarInvoiceDate
        End Get
        Set(ByVal Value As GBasic.GBDate)
            mvarInvoiceDate = Value
        End Set
    End Property

    Public Property MailDate() As GBasic.GBDate
        Get
            Return mvarMailDate
        End Get
        Set(ByVal Value As GBasic.GBDate)
            mvarMailDate = Value
        End Set
    End Property

    Public Property MailTo() As GBasic.GBString
        Get
            Return mvarMailTo
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarMailTo = Value
        End Set
    End Property

    ''' <summary>
    ''' Only allocates empty value objects. Every field has to be filled afterwards, either by hand
    ''' or by InitResult.
    ''' </summary>
    Public Sub New()
        mvarInvoiceCode = New GBasic.GBString
        mvarCompanyCode = New GBasic.GBString
        mvarContractCustomerCode = New GBasic.GBString
        mvarContractCustomerCompanyCode = New GBasic.GBString
        mvarInvoiceDate = New GBasic.GBDate
        mvarMailDate = New GBasic.GBDate
        mvarMailTo = New GBasic.GBString
    End Sub

    ''' <summary>
    ''' Calls Me.New() first so the value objects exist before their Value is set. It copies values
    ''' rather than objects, so later changes to the invoice's fields do not reach this mail record.
    ''' </summary>
    Public Sub New(ByVal invoice As GInvoice, ByVal mail_Date As Date, ByVal mail_To As String)
        Me.New()
        Me.CompanyCode.Value = invoice.CompanyCode.Value
        Me.ContractCustomerCode.Value = invoice.ContractCustomer_Code.Value
        Me.ContractCustomerCompanyCode.Value = invoice.ContractCustomer_CompanyCode.Value
        Me.InvoiceCode.Value = invoice.Code.Value
        Me.InvoiceDate.Value = invoice.InvoiceDate.Value
        Me.MailDate.Value = mail_Date
        Me.MailTo.Value = mail_To
    End Sub

    ''' <summary>
    ''' Builds an INSERT whose column list is in the same order as the VALUES list. Strings are
    ''' rendered by VBtoSQL, and dates by DateTimeVBtoSQL with the database BaseType so the literal
    ''' matches the engine in use.
    ''' </summary>
    Public Function AddNew(ByVal commit As Boolean) As Boolean
        Dim query As String, success As Boolean
        query = "INSERT INTO InvoiceMail (CompanyCode, InvoiceCode, ContractCustomerCode,"
        query = query + "ContractCustomerCompanyCode, InvoiceDate, MailDate, MailTo) VALUES (" + Me.CompanyCode.VBtoSQL()
        query = query + "," + Me.InvoiceCode.VBtoSQL()
        query = query + "," + Me.ContractCustomerCode.VBtoSQL()
        query = query + "," + Me.ContractCustomerCompanyCode.VBtoSQL()
        query = query + "," + Me.InvoiceDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        query = query + "," + Me.MailDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        query = query + "," + Me.MailTo.VBtoSQL() + ")"

        ' With commit True this method opens its own transaction, runs the insert, and hands the
        ' outcome to EndTransaction. If BeginTransaction fails, the insert is skipped but
        ' EndTransaction is still called with False. With commit False it runs inside whatever
        ' transaction the caller already holds.
        success = True
        If commit Then
            success = GGlobal.MDB.BeginTransaction
        End If

        If success Then
            success = GGlobal.MDB.ExecuteQuery(query)
        End If
        If commit Then
            GGlobal.MDB.EndTransaction(success)
        End If

        AddNew = success
    End Function

    ''' <summary>
    ''' Runs the SQL from searchCriteria.MakeQuery and turns every row into a new GInvoiceMail. If
    ''' the query fails, an empty list is returned rather than Nothing, so callers cannot tell a
    ''' failure from "no rows".
    ''' </summary>
    Public Shared Function GetAllMailing(ByVal searchCriteria As GInvoiceMailSearchCriteria) As System.Collections.Generic.List(Of GInvoiceMail)
        Dim result As New System.Collections.Generic.List(Of GInvoiceMail)

        Dim res As GBasic.GMDBResultSet = Nothing, count As Integer
        If GGlobal.MDB.ExecuteQueryWithResult(searchCriteria.MakeQuery, res, count) Then
            ' MoveNext at the end of each pass is what advances toward EOF; dropping it would
            ' repeat the first row forever.
            While Not res.EOF
                Dim invoiceMail As New GInvoiceMail
                InitResult(invoiceMail, res)

                result.Add(invoiceMail)

                res.MoveNext()
            End While
        End If

        Return result
    End Function

    ''' <summary>
    ''' Maps result columns by name onto the properties through SQLToVB. The column names must stay
    ''' in step with the ones written by AddNew.
    ''' </summary>
    Private Shared Sub InitResult(ByVal invoiceMail As GInvoiceMail, ByVal res As GBasic.GMDBResultSet)
        invoiceMail.CompanyCode.SQLToVB(res.rdoColumns("CompanyCode").Value)
        invoiceMail.InvoiceCode.SQLToVB(res.rdoColumns("InvoiceCode").Value)
        invoiceMail.ContractCustomerCode.SQLToVB(res.rdoColumns("ContractCustomerCode").Value)
        invoiceMail.ContractCustomerCompanyCode.SQLToVB(res.rdoColumns("ContractCustomerCompanyCode").Value)
        invoiceMail.InvoiceDate.SQLToVB(res.rdoColumns("InvoiceDate").Value)
        invoiceMail.MailDate.SQLToVB(res.rdoColumns("MailDate").Value)
        invoiceMail.MailTo.SQLToVB(res.rdoColumns("MailTo").Value)
    End Sub
End Class

''' <summary>
''' Filters for InvoiceMail. An empty code or a null date means that filter is not applied, and the
''' start and end dates are inclusive bounds.
''' </summary>
Public Class GInvoiceMailSearchCriteria
    Public InvoiceCode As New GBasic.GBString
    Public ContractCustomerCode As New GBasic.GBString
    Public StartInvoiceDate As New GBasic.GBDate
    Public StartMailDate As New GBasic.GBDate
    Public EndInvoiceDate As New GBasic.GBDate
    Public EndMailDate As New GBasic.GBDate

    ''' <summary>
    ''' With these defaults MakeQuery returns every row and MakeQueryLimitForCR returns
    ''' String.Empty.
    ''' </summary>
    Public Sub New()
        '' =========================================================================================
        '' DEFAULT VALUES
        '' =========================================================================================
        Me.InvoiceCode.Value = String.Empty
        Me.ContractCustomerCode.Value = String.Empty
        Me.StartInvoiceDate.SetDateTimeNull()
        Me.StartMailDate.SetDateTimeNull()
        Me.EndInvoiceDate.SetDateTimeNull()
        Me.EndMailDate.SetDateTimeNull()
    End Sub

    ''' <summary>
    ''' firstCriteria records whether a WHERE has already been written, so each later filter is
    ''' prefixed with " AND" instead of " WHERE". For example, with only ContractCustomerCode and
    ''' EndMailDate set, the result is "SELECT * FROM InvoiceMail WHERE &lt;customer condition&gt;
    ''' AND MailDate &lt;=&lt;date&gt; ORDER BY InvoiceDate, InvoiceCode, MailDate".
    ''' </summary>
    Public Function MakeQuery() As String
        Dim firstCriteria As Boolean = False

        Dim result As String = "SELECT * FROM InvoiceMail"

        ''
        '' BUILD QUERY
        ''

        '' InvoiceCode
        If Not String.IsNullOrEmpty(Me.InvoiceCode.Value) Then
            firstCriteria = True
            ' The entered code is passed through TranslateLikeCriteria before CreateSQLLimitation
            ' builds the condition on the InvoiceCode column. This branch is always first, so it
            ' writes WHERE without testing firstCriteria.
            result = result + " WHERE " + GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "InvoiceCode", Me.InvoiceCode.TranslateLikeCriteria(False), False)
        End If

        '' ContractCustomerCode
        If Not String.IsNullOrEmpty(Me.ContractCustomerCode.Value) Then
            result = result + If(firstCriteria, " AND", " WHERE")
            firstCriteria = True
            result = result + GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "ContractCustomerCode", Me.ContractCustomerCode.TranslateLikeCriteria(False), False)
        End If

        '' StartInvoiceDate
        If Not Me.StartInvoiceDate.DateIsNull Then
            result = result + If(firstCriteria, " AND", " WHERE")
            firstCriteria = True
            result = result + " InvoiceDate >=" + Me.StartInvoiceDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        End If

        '' StartMailDate
        If Not Me.StartMailDate.DateIsNull Then
            result = result + If(firstCriteria, " AND", " WHERE")
            firstCriteria = True
            result = result + " MailDate >=" + Me.StartMailDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        End If

        '' EndInvoiceDate
        If Not Me.EndInvoiceDate.DateIsNull Then
            result = result + If(firstCriteria, " AND", " WHERE")
            firstCriteria = True
            result = result + " InvoiceDate <=" + Me.EndInvoiceDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        End If

        '' EndMailDate
        If Not Me.EndMailDate.DateIsNull Then
            result = result + If(firstCriteria, " AND", " WHERE")
            firstCriteria = True
            result = result + " MailDate <=" + Me.EndMailDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        End If

        ' The ordering is fixed whatever filters are set, so GetAllMailing always returns rows
        ' grouped by invoice date and then invoice code.
        result += " ORDER BY InvoiceDate, InvoiceCode, MailDate"

        Return result
    End Function

    ''' <summary>
    ''' Applies the same filters as MakeQuery but yields only the condition, with no SELECT, WHERE
    ''' or ORDER BY, and with fields written as {InvoiceMail.Field}. For example, with only
    ''' StartInvoiceDate set the result is " {InvoiceMail.InvoiceDate} &gt;=&lt;date&gt;". With no
    ''' filters it is String.Empty. Dates are still rendered with GGlobal.MDB.BaseType.
    ''' </summary>
    Public Function MakeQueryLimitForCR() As String
        Dim firstCriteria As Boolean = False

        Dim result As String = String.Empty

        ''
        '' BUILD QUERY
        ''

        '' InvoiceCode
        If Not String.IsNullOrEmpty(Me.InvoiceCode.Value) Then
            firstCriteria = True
            result = result + GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, " {InvoiceMail.InvoiceCode}", Me.InvoiceCode.TranslateLikeCriteria(False), False)
        End If

        '' ContractCustomerCode
        If Not String.IsNullOrEmpty(Me.ContractCustomerCode.Value) Then
            result = result + If(firstCriteria, " AND", "")
            firstCriteria = True
            result = result + GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, " {InvoiceMail.ContractCustomerCode}", Me.ContractCustomerCode.TranslateLikeCriteria(False), False)
        End If

        '' StartInvoiceDate
        If Not Me.StartInvoiceDate.DateIsNull Then
            result = result + If(firstCriteria, " AND", "")
            firstCriteria = True
            result = result + " {InvoiceMail.InvoiceDate} >=" + Me.StartInvoiceDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        End If

        '' StartMailDate
        If Not Me.StartMailDate.DateIsNull Then
            result = result + If(firstCriteria, " AND", "")
            firstCriteria = True
            result = result + " {InvoiceMail.MailDate} >=" + Me.StartMailDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        End If

        '' EndInvoiceDate
        If Not Me.EndInvoiceDate.DateIsNull Then
            result = result + If(firstCriteria, " AND", "")
            firstCriteria = True
            result = result + " {InvoiceMail.InvoiceDate} <=" + Me.EndInvoiceDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        End If

        '' EndMailDate
        If Not Me.EndMailDate.DateIsNull Then
            result = result + If(firstCriteria, " AND", "")
            firstCriteria = True
            result = result + " {InvoiceMail.MailDate} <=" + Me.EndMailDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        End If

        Return result
    End Function
End Class

''' <summary>
''' Links a ride, identified by RideDate, SerialNumber and PermissionId, to an invoice line given by
''' CompanyCode, Invoice_Code and InvoiceDetail_Num. Storing and lookup go through GGlobal.MInvoice.
''' </summary>
Public Class GInvoiceRide
    Private mvarCompanyCode As GBasic.GBString 'local copy
    Private mvarInvoice_Code As GBasic.GBString 'local copy
    Private mvarInvoiceDetail_Num As Integer 'local copy
    Private mvarRideDate As GBasic.GBDate 'local copy
    Private mvarSerialNumber As GBasic.GBString 'local copy
    Private mvarPermissionId As GBasic.GBString 'local copy

    ''' <summary>
    ''' InvoiceDetail_Num is a plain Integer and starts at 0; only the value objects are allocated
    ''' here.
    ''' </summary>
    Public Sub New()
        mvarCompanyCode = New GBasic.GBString
        mvarInvoice_Code = New GBasic.GBString
        mvarRideDate = New GBasic.GBDate
        mvarSerialNumber = New GBasic.GBString
        mvarPermissionId = New GBasic.GBString
    End Sub

    Public Property CompanyCode() As GBasic.GBString
        Get
            CompanyCode = mvarCompanyCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCompanyCode = Value
        End Set
    End Property

    Public Property Invoice_Code() As GBasic.GBString
        Get
            Invoice_Code = mvarInvoice_Code
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarInvoice_Code = Value
        End Set
    End Property

    Public Property InvoiceDetail_Num() As Integer
        Get
            InvoiceDetail_Num = mvarInvoiceDetail_Num
        End Get
        Set(ByVal Value As Integer)
            mvarInvoiceDetail_Num = Value
        End Set
    End Property

    Public Property RideDate() As GBasic.GBDate
        Get
            RideDate = mvarRideDate
        End Get
        Set(ByVal Value As GBasic.GBDate)
            mvarRideDate = Value
        End Set
    End Property

    Public Property SerialNumber() As GBasic.GBString
        Get
            SerialNumber = mvarSerialNumber
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarSerialNumber = Value
        End Set
    End Property

    Public Property PermissionId() As GBasic.GBString
        Get
            PermissionId = mvarPermissionId
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarPermissionId = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other AddNew methods in this file, GCommit is ByRef, so the caller must pass
    ''' something that can be passed by reference. The flag is forwarded to AddNewInvoiceRide as is.
    ''' </summary>
    Public Function AddNew(ByRef GCommit As Boolean) As Boolean
        AddNew = GGlobal.MInvoice.AddNewInvoiceRide(Me, GCommit)
    End Function


    ''' <summary>
    ''' The parameters share names with this class's properties, so inside the method RideDate,
    ''' SerialNumber and PermissionId mean the arguments. Me is passed along for MInvoice to fill,
    ''' and the Boolean result is what tells the caller whether a match was loaded.
    ''' </summary>
    Public Function FindFromRide(ByVal RideDate As GBasic.GBDate, ByVal SerialNumber As GBasic.GBString, _
        ByVal PermissionId As GBasic.GBString) As Boolean
        FindFromRide = GGlobal.MInvoice.FindInvoiceRideFromRide(RideDate, SerialNumber, _
            PermissionId, Me)
    End Function
End Class
''' <summary>
''' A flat holder combining a ride's identity with the fields of an invoice line and its contract
''' customer. It has no behaviour; callers fill and read the public fields directly.
''' </summary>
Public Class GAdjInvoiceRide
    Public CompanyCode As GBasic.GBString
    Public Invoice_Code As GBasic.GBString
    Public RideDate As GBasic.GBDate
    Public SerialNumber As GBasic.GBString
    Public PermissionId As GBasic.GBString
    ''' <summary>
    ''' New does not set IDType, so it starts at the enum's zero value until assigned.
    ''' </summary>
    Public IDType As GDeclaration.EInvoiceDetailType
    Public AccountingDate As GBasic.GBDate
    Public OperationDate As GBasic.GBDate
    Public Reference As GBasic.GBString
    Public Label As GBasic.GBString
    Public Quantity As GBasic.GBDouble
    Public UnitPrice As GBasic.GBDouble
    Public TaxRate As GBasic.GBDouble
    Public Amount As GBasic.GBDouble
    Public Voucher As GBasic.GBString
    Public PriceGroup_CompanyCode As GBasic.GBString
    Public PriceGroup_Code As GBasic.GBString
    Public ContractCustomer_Code As GBasic.GBString
    Public ContractCustomer_CompanyCode As GBasic.GBString

    Public Sub New()
        CompanyCode = New GBasic.GBString
        Invoice_Code = New GBasic.GBString
        RideDate = New GBasic.GBDate
        SerialNumber = New GBasic.GBString
        PermissionId = New GBasic.GBString
        AccountingDate = New GBasic.GBDate
        OperationDate = New GBasic.GBDate
        Reference = New GBasic.GBString
        Label = New GBasic.GBString
        Quantity = New GBasic.GBDouble
        UnitPrice = New GBasic.GBDouble
        TaxRate = New GBasic.GBDouble
        Amount = New GBasic.GBDouble
        Voucher = New GBasic.GBString
        PriceGroup_CompanyCode = New GBasic.GBString
        PriceGroup_Code = New GBasic.GBString
        ContractCustomer_Code = New GBasic.GBString
        ContractCustomer_CompanyCode = New GBasic.GBString
    End Sub

End Class


''' <summary>
''' A letter to a contract customer carrying address data, debit and credit totals and a letter
''' level. Storage goes through GGlobal.MLetter, and Find loads by InternalRef. The As New
''' initializers mean the parameterless constructor yields empty value objects rather than Nothing.
''' </summary>
Public Class GLetter
    Public InternalRef As New GBasic.GBDouble
    Public B2BNationality As New GBasic.GBString
    Public B2BCompanyCode As New GBasic.GBString
    Public B2BCode As New GBasic.GBString
    Public B2BName As New GBasic.GBString
    Public B2BContactName As New GBasic.GBString
    Public B2BContactSurname As New GBasic.GBString
    Public B2BAddress1 As New GBasic.GBString
    Public B2BAddress2 As New GBasic.GBString
    Public B2BAddress3 As New GBasic.GBString
    Public B2BZipCode As New GBasic.GBString
    Public B2BTown As New GBasic.GBString
    Public B2BCountry As New GBasic.GBString
    Public B2BMail As New GBasic.GBString
    Public B2BDefaultPayment As New GBasic.GBString
    Public B2BPaymentExp As New GBasic.GBString
    Public B2BPaymentExpCalc As New GBasic.GBString
    Public B2BDebit As New GBasic.GBDouble
    Public B2BCredit As New GBasic.GBDouble
    Public B2BBalance As New GBasic.GBDouble
    Public LetterLevel As Integer
    Public InsertDate As New GBasic.GBDate
    Public LetterPrinted As New GBasic.GBBoolean
    Public LetterDate As New GBasic.GBDate

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Each letter built this way gets a fresh InternalRef from GB.InternalRef(). The address block
    ''' is then chosen from the customer's data.
    ''' </summary>
    Public Sub New(ByVal B2B As GData.GContractCustomer, ByVal debit As Double, ByVal credit As Double)
        MyBase.New()

        Me.InternalRef.Value = GBasicGBGlobal_definst.GB.InternalRef()

        '' CONTRACT CUSTOMER
        Me.B2BCode.Value = B2B.Code.Value
        Me.B2BCompanyCode.Value = B2B.CompanyCode.Value
        Me.B2BName.Value = B2B.Name.Value

        '' NATIONALITY
        Me.B2BNationality.Value = B2B.Nationality.Value

        '' INVOICING ADDRESS (B2B OR B2C)
        If Not String.IsNullOrEmpty(B2B.BAddress1.Value) Then
            '' CONTRACT CUSTOMER IS B2B - INVOICING ADDRESS
            Me.B2BContactName.Value = B2B.BContactName.Value
            Me.B2BContactSurname.Value = String.Empty
            Me.B2BAddress1.Value = B2B.BAddress1.Value
            Me.B2BAddress2.Value = B2B.BAddress2.Value
            Me.B2BAddress3.Value = B2B.BAddress3.Value
            Me.B2BCountry.Value = B2B.BCountry.Value
            Me.B2BMail.Value = B2B.BMail.Value
            Me.B2BTown.Value = B2B.BTown.Value
            Me.B2BZipCode.Value = B2B.BPostCode.Value
        Else
            '' CONTRACT CUSTOMER IS B2C - INVOICING ADDRESS
            Me.B2BContactName.Value = B2B.ContactName.Value
            Me.B2BContactSurname.Value = B2B.ContactSurName.Value
            Me.B2BAddress1.Value = B2B.Address1.Value
            Me.B2BAddress2.Value = B2B.Address2.Value
            Me.B2BAddress3.Value = B2B.Address3.Value
            Me.B2BCountry.Value = B2B.Country.Value
            Me.B2BMail.Value = B2B.Mail.Value
            Me.B2BTown.Value = B2B.Town.Value
            Me.B2BZipCode.Value = B2B.PostCode.Value
        End If

        Me.B2BDefaultPayment.Value = B2B.DefaultPayment.Value
        Me.B2BPaymentExp.Value = B2B.DateOfPayment.Value
        Me.B2BPaymentExpCalc.Value = B2B.DateOfPaymentType.Value
        Me.B2BDebit.Value = debit
        Me.B2BCredit.Value = credit
        ' Balance is credit minus debit. For example, debit 150 and credit 100 give -50. ToString
        ' prints the absolute value, 50, so the sign is visible only by comparing the debit and
        ' credit columns.
        Me.B2BBalance.Value = credit - debit

        ' A newly built letter starts at level 1, not printed, with a null letter date. InsertDate
        ' is not set here.
        Me.LetterLevel = 1
        Me.LetterPrinted.Value = False
        Me.LetterDate.SetDateNull()
    End Sub

    Public Function AddNew(ByVal GCommit As Boolean) As Boolean
        AddNew = GGlobal.MLetter.AddNewLetter(Me, GCommit)
    End Function

    Public Function Find(ByVal InternalRef As GBasic.GBDouble) As Boolean
        Find = GGlobal.MLetter.FindLetter(InternalRef, Me)
    End Function

    Public Function Delete(ByVal GCommit As Boolean) As Boolean
        Delete = GGlobal.MLetter.DeleteLetter(Me, GCommit)
    End Function

    Public Function Update(ByVal GCommit As Boolean) As Boolean
        Update = GGlobal.MLetter.UpdateLetter(Me, GCommit)
    End Function

    ''' <summary>
    ''' Late invoices and invoices to pay are fetched the same way, by InternalRef and InsertDate,
    ''' and differ only in the detail type. InsertDate must already hold the stored value, for
    ''' example after Find, because the customer constructor never sets it.
    ''' </summary>
    Public Function GetLateInvoice() As System.Collections.Generic.List(Of GLetterDetail)
        GetLateInvoice = GGlobal.MLetter.FindLetterDetails(Me.InternalRef, GDeclaration.ELetterDetailType.ELDInvoiceMustBePaid, Me.InsertDate, True)
    End Function

    Public Function GetInvoiceToPay() As System.Collections.Generic.List(Of GLetterDetail)
        GetInvoiceToPay = GGlobal.MLetter.FindLetterDetails(Me.InternalRef, GDeclaration.ELetterDetailType.ELDInvoiceToPay, Me.InsertDate, True)
    End Function

    ''' <summary>
    ''' Produces one semicolon-separated line of 17 fields in a fixed order, with text written by
    ''' ToStringFile. Debit, credit and the absolute balance are formatted with the main currency's
    ''' FormatCurrency, and LetterLevel comes last. Anything reading this line depends on the field
    ''' order.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim debit As New GBasic.GBString
        debit.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(Me.B2BDebit.Value, True)
        Dim credit As New GBasic.GBString
        credit.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(Me.B2BCredit.Value, True)
        Dim balance As New GBasic.GBString
        balance.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(Math.Abs(Me.B2BBalance.Value), True)

        Return Me.B2BCode.ToStringFile + ";" + Me.B2BNationality.ToStringFile + ";" + Me.B2BName.ToStringFile + ";" + Me.B2BContactName.ToStringFile() + ";" + _
               Me.B2BContactSurname.ToStringFile() + ";" + Me.B2BAddress1.ToStringFile + ";" + _
               Me.B2BAddress2.ToStringFile + ";" + Me.B2BAddress3.ToStringFile + ";" + Me.B2BZipCode.ToStringFile() + ";" + _
               Me.B2BTown.ToStringFile() + ";" + Me.B2BCountry.ToStringFile() + ";" + Me.B2BMail.ToStringFile() + ";" + _
               Me.B2BDefaultPayment.ToStringFile + ";" + debit.ToStringFile + ";" + credit.ToStringFile + ";" + balance.ToStringFile + ";" + Me.LetterLevel.ToString
    End Function
End Class
