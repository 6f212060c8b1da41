' Stand-in for the licence dongle (the USB protection key and its driver), which can't be had
' here: every check answers that no dongle is present and refuses. Nothing lets a run pass it.
Option Strict Off
Option Explicit On

''' <summary>
''' The licence dongle: the USB key that says which companies may use the suite. No dongle can be
''' had here, so every check refuses (this stand-in always answers that no dongle is present).
''' </summary>
Public Class GDongle
    Private Const NO_DONGLE As String = "Clé de protection absente"

    ''' <summary>Checks that the dongle allows Company (and sales, WithSale); a refusal is shown in a message box.</summary>
    Public Function CheckDongleMsgBox(ByVal Company As Short, Optional ByVal WithSale As Boolean = False, Optional ByVal Delay As Integer = 0) As Boolean
        GBGlobal.Instance.Error.InitWithString(NO_DONGLE, EErrorLevel.EErrorFatal, "GDongle", "CheckDongleMsgBox", CStr(Company))
        MsgBox(NO_DONGLE, MsgBoxStyle.Critical)
        Return False
    End Function
    Public Function ReadDongle(ByRef Company As Short, ByRef WithSale As Boolean) As Boolean
        GBGlobal.Instance.Error.InitWithString(NO_DONGLE, EErrorLevel.EErrorFatal, "GDongle", "ReadDongle")
        Return False
    End Function
    Public Function GetDongleId(ByRef Id As String) As Boolean
        GBGlobal.Instance.Error.InitWithString(NO_DONGLE, EErrorLevel.EErrorFatal, "GDongle", "GetDongleId")
        Return False
    End Function
    Public Function ProgramDongle(ByVal Company As Short, ByVal WithSale As Boolean) As Boolean
        GBGlobal.Instance.Error.InitWithString(NO_DONGLE, EErrorLevel.EErrorFatal, "GDongle", "ProgramDongle", CStr(Company))
        Return False
    End Function
End Class
