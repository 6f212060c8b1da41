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
    <DllImport("kernel32.dll", SetLastError:=True)> _
    Public Sub Sleep(ByVal dwMilliseconds As Integer)

    End Sub

    '------------------------------------ Functions
    <DllImport("kernel32.dll", SetLastError:=True)> _
    Public Function GetTickCount() As Integer

    End Function


End Module
