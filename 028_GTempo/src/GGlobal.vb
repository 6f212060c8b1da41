' Module-wide shared objects and flags. frmNewTicketTempo uses MMessage for captions, MDB for its
' transaction and queries, and GTEMPI to look up existing ticket tempos.
Option Strict Off
Option Explicit On
Module GGlobal
    Public Config As New GBasic.GConfig
    Public MMessage As New GBasic.GMMessage
    Public MDB As New GBasic.GMDB
    Public InitOK As Boolean
    Public MManagementModel As New GMManagementModel
    Public MHelp As New GBasic.GMHelp
    Public GTEMPI As New GGTEMPO
    Public NewCard As Boolean
    Public OperationCard As Boolean
    Public IsAllowCashierUpdateWaitTime As Boolean
    Public WaitTime As Short
    Public LastQuarter As Short
    Public LastSecond As Short
End Module
