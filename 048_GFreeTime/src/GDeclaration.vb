' Declares a public integer enumeration whose ten members, numbered 0 to 9, are named after
' command button click handlers.
Imports System.Data.SqlClient
Imports System.Data.SqlDbType

Imports GData.GDGlobal
Imports GFreeTime.GDeclaration
Imports GFreeTime.UpgradeSupport
Imports Microsoft.VisualBasic.Compatibility

Public Module GDeclaration
    ''' <summary>
    ''' The values are explicit, so reordering the members leaves their integers unchanged.
    ''' </summary>
    Public Enum EShowAction As Integer
        EcmdAddOnDay_Click = 0
        EcmdAddOnHalfDay_Click = 1
        EcmdAddOnNight_Click = 2
        EcmdNewRead_Click = 3
        EcmdOpenClient_Click = 4
        EcmdTransfer_Click = 5
        EcmdGuaranteeRepayment_Click = 6
        EcmdRepayment_Click = 7
        EcmdCancel_Click = 8
        EcmdConso_Click = 9
    End Enum
End Module
