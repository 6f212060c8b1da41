Option Strict Off
Option Explicit On

Imports GBasic

''' <summary>
''' A cash state: one cashier's shift at a cash desk of a cash-desk model (table SCashState of its
''' file, one row). InternalRef identifies it everywhere (the accounts keep it); PositionNumber
''' numbers the shifts of one cash desk, cashier and model on one accounting date; Status holds
''' ECashStateStatus bits.
''' </summary>
Public Class GSCashState
    Friend Shared ReadOnly Columns() As String = {"CompanyCode", "InternalRef", "UserCode", "CashDeskModelCode", "CashDeskCode", "PositionNumber", "AccountingDate", "OpenDate", "CloseDate", "Status"}

    Public Property CompanyCode As New GBString
    Public Property InternalRef As New GBString
    Public Property UserCode As New GBString
    Public Property CashDeskModelCode As New GBString
    Public Property CashDeskCode As New GBString
    Public Property PositionNumber As Integer
    Public Property AccountingDate As New GBDate
    Public Property OpenDate As New GBDate
    Public Property CloseDate As New GBDate
    Public Property Status As Integer

    ''' <summary>The file name's stem: company-cashier-model-cash desk.</summary>
    Friend ReadOnly Property Prefix() As String
        Get
            Return CompanyCode.Value & "-" & UserCode.Value & "-" & CashDeskModelCode.Value & "-" & CashDeskCode.Value
        End Get
    End Property

    ''' <summary>
    ''' The first operation of the transaction TransactionCode into Operation (the cash state must
    ''' be the one in hand); GSL.FindNextSOperationFromTransaction gives the others.
    ''' </summary>
    Public Function FindFirstSOperationFromTransactionEx(ByVal TransactionCode As Long, ByVal Mode As FindFirstSOperationFromTransactionModeEnum, ByRef Operation As GSOperation) As Boolean
        Return GSLGlobal.Instance.FindFirstSOperationFromTransaction(TransactionCode, Operation)
    End Function
End Class

''' <summary>Cash states keyed by their InternalRef.</summary>
Public Class GCollectionGSCashState
    Inherits GGenericCollection(Of GSCashState)
End Class
