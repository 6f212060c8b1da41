Option Strict Off
Option Explicit On

Imports GBasic

''' <summary>
''' An operation of the cash state in hand (table SOperation of its file): a transaction's header,
''' a ticket sold (and its discounts), a refund or a payment, numbered by InternalRef within the
''' cash state and grouped by TransactionCode. A linked operation (an add-on sold with a ticket)
''' names its main one in MainInternalRef (0 for a main one). Its more-infos (SSaleMoreInfo) and
''' printed supports (SSaleSupport) are numbered by NumOrder, the unit of the quantity they are for.
''' </summary>
Public Class GSOperation
    Friend Shared ReadOnly Columns() As String = {"InternalRef", "TransactionCode", "OperationType", "MainInternalRef", "CompanyCode", "OperationDate", "Label", "Amountlabel",
        "TicketCompanyCode", "TicketCode", "TicketMinUnit", "Usage", "TicketLabel", "TicketPrice", "CurrencyTicketPrice", "Quantity", "LinkQuantity", "Amount", "CurrencyAmount",
        "CurrencyCode", "MainCurrencyCode", "TaxRate", "PriceGroupCode", "ContractCustomerCode", "ClientCompanyCode", "ClientCode", "PaymentTypeCode", "Voucher",
        "StartValidityDate", "EndValidityDate", "NumFirstTicket", "NumControlTicket", "Deposit", "IsAlreadyStored"}
    Private Shared ReadOnly Keys() As String = {"InternalRef"}

    Public Property InternalRef As Double
    Public Property TransactionCode As Long
    Public Property OperationType As EOperation
    Public Property MainInternalRef As Double
    Public Property CompanyCode As New GBString
    Public Property OperationDate As New GBDate
    Public Property Label As New GBString
    ''' <summary>The amount as shown on the cash desk's screen.</summary>
    Public Property Amountlabel As New GBString
    Public Property TicketCompanyCode As New GBString
    Public Property TicketCode As New GBString
    Public Property TicketMinUnit As Short
    Public Property Usage As Short
    Public Property TicketLabel As New GBString
    Public Property TicketPrice As New GBDouble
    Public Property CurrencyTicketPrice As New GBDouble
    Public Property Quantity As Integer
    ''' <summary>A linked operation's quantity for one unit of its main operation.</summary>
    Public Property LinkQuantity As Integer
    Public Property Amount As New GBDouble
    Public Property CurrencyAmount As New GBDouble
    Public Property CurrencyCode As New GBString
    Public Property MainCurrencyCode As New GBString
    Public Property TaxRate As New GBDouble
    Public Property PriceGroupCode As New GBString
    Public Property ContractCustomerCode As New GBString
    Public Property ClientCompanyCode As New GBString
    Public Property ClientCode As New GBString
    Public Property PaymentTypeCode As New GBString
    Public Property Voucher As New GBString
    Public Property StartValidityDate As New GBDate
    Public Property EndValidityDate As New GBDate
    Public Property NumFirstTicket As Long
    Public Property NumControlTicket As Long
    ''' <summary>The ticket is a deposit (given back when the medium is returned).</summary>
    Public Property Deposit As New GBBoolean
    ''' <summary>The stock has been taken down for the operation (GStock's adjustment).</summary>
    Public Property IsAlreadyStored As New GBBoolean

    Private Shared ReadOnly Property GSL() As GGSale
        Get
            Return GSLGlobal.Instance
        End Get
    End Property

    Friend Shared Function FindAll(ByVal Condition As String, ByVal ParamArray Parameters() As Object) As List(Of GSOperation)
        Return GRecord.FindAll(Of GSOperation)(GSL.Shift("FindSOperation"), "SOperation", Columns, Condition, Parameters)
    End Function
    Friend Sub CopyFrom(ByVal Source As GSOperation)
        GRecord.CopyFrom(Me, Source, Columns)
    End Sub

    Friend Function AddNew(ByVal GCommit As Boolean) As Boolean
        Dim db As GMDB = GSL.Shift("AddNew")
        If CompanyCode.Value = "" AndAlso GSL.SCashState IsNot Nothing Then CompanyCode.Value = GSL.SCashState.CompanyCode.Value
        If OperationDate.DateIsNull() Then OperationDate.Value = Now
        Return GRecord.InTransaction(db, GCommit, Function() GRecord.Insert(db, "SOperation", Me, Columns))
    End Function
    ''' <summary>Writes the operation's changes into the cash state in hand.</summary>
    Public Function Update(ByVal GCommit As Boolean) As Boolean
        Dim db As GMDB = GSL.Shift("Update")
        Return GRecord.InTransaction(db, GCommit, Function() GRecord.Update(db, "SOperation", Me, Columns, Keys))
    End Function
    ''' <summary>Removes the operation, its more-infos and supports from the cash state in hand.</summary>
    Public Function Delete(ByVal GCommit As Boolean) As Boolean
        Dim db As GMDB = GSL.Shift("Delete")
        Return GRecord.InTransaction(db, GCommit, Function() db.ExecuteParameterQuery("DELETE FROM SSaleMoreInfo WHERE Operation_InternalRef=?", InternalRef) AndAlso
                                                            db.ExecuteParameterQuery("DELETE FROM SSaleSupport WHERE Operation_InternalRef=?", InternalRef) AndAlso
                                                            db.ExecuteParameterQuery("DELETE FROM SOperation WHERE InternalRef=?", InternalRef))
    End Function

    ''' <summary>
    ''' Makes the Label of a transaction's header: "Transaction n", then the contract customer's
    ''' code and name and the voucher when given, preceded by the date and time when WithDate and
    ''' followed by the amount when WithAmount. The callers give Nothing for the other parts.
    ''' </summary>
    Public Sub MakeTransactionLabel(ByVal WithDate As Boolean, ByVal WithAmount As Boolean, ByVal ContractCustomer As GData.GContractCustomer, ByVal Voucher As GBString,
                                    ByVal Client As Object, ByVal Card As Object, ByVal Reservation As Object, ByVal Comment As Object)
        Dim text As String = "Transaction " & TransactionCode.ToString()
        If WithDate Then text = Now.ToShortDateString() & " " & Now.ToShortTimeString() & "  " & text
        If WithAmount Then text &= " : " & Amount.Value.ToString("0.00")
        If ContractCustomer IsNot Nothing Then text &= " - " & ContractCustomer.Code.Value & " " & ContractCustomer.Name.Value
        If Voucher IsNot Nothing AndAlso Voucher.Value <> "" Then text &= " - " & Voucher.Value
        Label.Value = text
    End Sub

    '--- More-infos and supports

    ''' <summary>Adds MoreInfo to the operation.</summary>
    Public Function AddNewSSaleMoreInfo(ByVal MoreInfo As GSSaleMoreInfo, ByVal GCommit As Boolean) As Boolean
        Dim db As GMDB = GSL.Shift("AddNewSSaleMoreInfo")
        MoreInfo.Operation_InternalRef = InternalRef
        If MoreInfo.CompanyCode.Value = "" Then MoreInfo.CompanyCode.Value = CompanyCode.Value
        Return GRecord.InTransaction(db, GCommit, Function() GRecord.Insert(db, "SSaleMoreInfo", MoreInfo, GSSaleMoreInfo.Columns))
    End Function

    Private mvarMoreInfos As List(Of GSSaleMoreInfo)
    Private mvarMoreInfoIndex As Integer

    ''' <summary>
    ''' The operation's more-infos (only those to store when OnlyStored) of the code Code and the
    ''' unit NumOrder (Nothing, 0: any), by unit and code; False when there are none.
    ''' </summary>
    Public Function FindAllSSaleMoreInfos(ByRef MoreInfos As List(Of GSSaleMoreInfo), ByVal OnlyStored As Boolean, ByVal Code As GBString, ByVal NumOrder As Short) As Boolean
        Dim condition As String = "Operation_InternalRef=?"
        Dim values As New List(Of Object) From {InternalRef}
        If OnlyStored Then condition &= " AND Store<>0"
        If Code IsNot Nothing AndAlso Code.Value <> "" Then
            condition &= " AND Code=?"
            values.Add(Code.Value)
        End If
        If NumOrder <> 0 Then
            condition &= " AND NumOrder=?"
            values.Add(NumOrder)
        End If
        MoreInfos = GRecord.FindAll(Of GSSaleMoreInfo)(GSL.Shift("FindAllSSaleMoreInfos"), "SSaleMoreInfo", GSSaleMoreInfo.Columns, condition & " ORDER BY NumOrder, Code", values.ToArray())
        Return MoreInfos IsNot Nothing AndAlso MoreInfos.Count > 0
    End Function
    ''' <summary>The first of the more-infos FindAllSSaleMoreInfos gives, into MoreInfo; FindNextSSaleMoreInfo gives the others.</summary>
    Public Function FindFirstSSaleMoreInfo(ByRef MoreInfo As GSSaleMoreInfo, ByVal OnlyStored As Boolean, ByVal Code As GBString, ByVal NumOrder As Short) As Boolean
        mvarMoreInfoIndex = -1
        If Not FindAllSSaleMoreInfos(mvarMoreInfos, OnlyStored, Code, NumOrder) Then Return False
        Return FindNextSSaleMoreInfo(MoreInfo, OnlyStored)
    End Function
    Public Function FindNextSSaleMoreInfo(ByRef MoreInfo As GSSaleMoreInfo, ByVal OnlyStored As Boolean) As Boolean
        If mvarMoreInfos Is Nothing OrElse mvarMoreInfoIndex + 1 >= mvarMoreInfos.Count Then Return False
        mvarMoreInfoIndex += 1
        If MoreInfo Is Nothing Then MoreInfo = New GSSaleMoreInfo()
        GRecord.CopyFrom(MoreInfo, mvarMoreInfos(mvarMoreInfoIndex), GSSaleMoreInfo.Columns)
        Return True
    End Function

    ''' <summary>The support printed for the unit NumOrder of the operation, into Support.</summary>
    Public Function FindSSaleSupport(ByVal NumOrder As Short, ByRef Support As GSSaleSupport) As Boolean
        Dim list As List(Of GSSaleSupport) = GRecord.FindAll(Of GSSaleSupport)(GSL.Shift("FindSSaleSupport"), "SSaleSupport", GSSaleSupport.Columns, "Operation_InternalRef=? AND NumOrder=?", InternalRef, NumOrder)
        If list Is Nothing OrElse list.Count = 0 Then Return False
        If Support Is Nothing Then Support = New GSSaleSupport()
        GRecord.CopyFrom(Support, list(0), GSSaleSupport.Columns)
        Return True
    End Function
End Class

''' <summary>A value asked at the sale for one unit (NumOrder) of an operation (table SSaleMoreInfo): its more-info Code and its Info.</summary>
Public Class GSSaleMoreInfo
    Friend Shared ReadOnly Columns() As String = {"Operation_InternalRef", "CompanyCode", "Code", "NumOrder", "Info", "Quantity", "Store"}

    Public Property Operation_InternalRef As Double
    Public Property CompanyCode As New GBString
    Public Property Code As New GBString
    Public Property NumOrder As Short
    Public Property Info As New GBString
    Public Property Quantity As Integer
    ''' <summary>The value is kept with the sale in the accounts.</summary>
    Public Property Store As New GBBoolean
End Class

''' <summary>The medium printed for one unit (NumOrder) of an operation (table SSaleSupport), and the printer's paper source it came from.</summary>
Public Class GSSaleSupport
    Friend Shared ReadOnly Columns() As String = {"Operation_InternalRef", "NumOrder", "PaperSource"}

    Public Property Operation_InternalRef As Double
    Public Property NumOrder As Short
    Public Property PaperSource As Integer
End Class

''' <summary>Operations keyed by text (FindItem gives Nothing for an unknown key).</summary>
Public Class GCollectionGSOperation
    Inherits GGenericCollection(Of GSOperation)
End Class
