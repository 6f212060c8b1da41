' Declares the message-key enums used to look up this component's texts in the message store, plus
' a module of shared objects that the other classes fill and read. GGAction.Init sets up Config,
' MMessage, MHelp and MDB, and later calls use them through GGlobal.
Option Strict Off
Option Explicit On

<System.Runtime.InteropServices.ProgId("GDeclaration_NET.GDeclaration")> Public Class GDeclaration
    Public Enum ECardTypeMessages
        ECTMCardTypeName = 0
        ECTMInvalidCardType
    End Enum
    Public Enum EGACTDomain
        EGACTMManagementModel = 0
        EGACTfrmCard
        EGACTfrmReload
        EGACTRoundRule
        EGACTmdiManagementModel
        EGACTCardType
        EGACTReportManagementModel
    End Enum


End Class

Friend Module GGlobal
    Public GACTI As New GGAction
    Public MManagementModel As New GMManagementModel
    Public Config As New GBasic.GConfig
    Public MMessage As New GBasic.GMMessage
    Public MHelp As New GBasic.GMHelp
    ''' <summary>
    ''' Stays Nothing until ConnectDB assigns a new GMDB, so the transaction and query forwarders
    ''' need a successful Init first.
    ''' </summary>
    Public MDB As GBasic.GMDB
    Public InitOK As Boolean
    ''' <summary>
    ''' ShowCard reads this after its card dialog closes to form its result.
    ''' </summary>
    Public OperationCard As Boolean
End Module
