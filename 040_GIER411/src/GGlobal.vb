Imports System.Runtime.InteropServices

''' <summary>
''' Module members are shared by every driver instance in the process.
''' </summary>
Module GGlobal
    '---------------------------------------------------- module constant and structure
    Enum EGIER411Domain
        EConfigTest = 0

    End Enum

    '---------------------------------------------------------------- enums

    Public Enum EGIER411CFG
        EGfrmCaption = 0
        EGfrmTest = 1
        EGcmdQuit = 2
        EGcmdTest = 3
        EGArlequin1 = 4
        EGArlequin2 = 5
        EGArlequin3 = 6
        EGArlequin4 = 7
        EGArlequin5 = 8
        EGArlequin6 = 9
        EGArlequin7 = 10
        EGArlequin8 = 11
        EGArlequin9 = 12
        EGPrintingFormat = 13
        EGcmdSendBinary = 14
    End Enum

    '----------------------------------------------------- Global objects

    Public Config As New GBasic.GConfig
    Public MMessage As New GBasic.GMMessage
    '------------------------------------ Functions
    Public Sub Sleep(ByVal dwMilliseconds As Integer)
        Threading.Thread.Sleep(dwMilliseconds)
    End Sub

    '------------------------------------ Functions
    Public Function GetTickCount() As Integer
        Return Environment.TickCount
    End Function


End Module

''' <summary>
''' Visual Basic's ControlChars, with the transmission control characters the driver frames its
''' commands with (STX, ETX) and asks the printer's status with (ENQ).
''' </summary>
Friend NotInheritable Class ControlChars
    Public Const CrLf As String = Microsoft.VisualBasic.ControlChars.CrLf
    Public Const Stx As Char = ChrW(2)
    Public Const Etx As Char = ChrW(3)
    Public Const Enq As Char = ChrW(5)
End Class
