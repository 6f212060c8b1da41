' Holds the fields of one cash-state row and hands its own persistence to the GMCCashState object
' created with it. AddNew and Update pass the whole object and the caller's commit flag to that
' object, and return whatever it reports.
Option Strict Off
Option Explicit On
Imports GBasic.GDeclaration
Imports GData.GData

Public Class GCCashState

    Public CompanyCode As GBasic.GBString
    Public InternalRef As GBasic.GBString
    Public UserCode As GBasic.GBString
    Public CashDeskCode As GBasic.GBString
    Public CashDeskModelCode As GBasic.GBString
	Public PositionNumber As Integer
    Public AccountingDate As GBasic.GBDate
    Public CreationDate As GBasic.GBDate
    Public NumFirstTicket As Integer
    Public NumLastTicket As Integer
    ''' <summary>
    ''' Bit flags that GControlSale reads and sets: 1 opened, 2 stopped, 4 transmitted, 8 accounted,
    ''' 32 adjusted.
    ''' </summary>
    Public Status As Short
    Public TurnOver As GBasic.GBDouble
    Public IsAjusted As GBasic.GBBoolean
    'control status of the CCashState
    Public ControlState As Short
    Public Comment As GBasic.GBString
    Public MCCashState As GMCCashState

    ''' <summary>
    ''' Every wrapper field is created up front, so InitCCashState and the checks in GControlSale
    ''' can call SQLToVB or set Value without testing for Nothing; the plain numeric fields start at
    ''' 0.
    ''' </summary>
    Public Sub New()
        CompanyCode = New GBasic.GBString
        InternalRef = New GBasic.GBString
        UserCode = New GBasic.GBString
        CashDeskCode = New GBasic.GBString
        CashDeskModelCode = New GBasic.GBString
        AccountingDate = New GBasic.GBDate
        CreationDate = New GBasic.GBDate
        TurnOver = New GBasic.GBDouble
        IsAjusted = New GBasic.GBBoolean
        Comment = New GBasic.GBString
        MCCashState = New GMCCashState

    End Sub

    ''' <summary>
    ''' GCommit is passed by reference, so MCCashState can change the caller's flag.
    ''' </summary>
    Public Function AddNew(ByRef GCommit As Boolean) As Boolean

        AddNew = MCCashState.AddNewCCashState(Me, GCommit)

    End Function

    Public Function Update(ByRef GCommit As Boolean) As Boolean

        Update = MCCashState.UpdateCCashState(Me, GCommit)

    End Function

End Class
