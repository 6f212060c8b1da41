''' <summary>
''' The IER 512 driver's shared objects: its settings (LocalIni\GIER512.ini), its messages
''' (Message\GMGIER512.mdb) and the waits of the serial exchanges. Module members are shared by
''' every driver instance in the process.
''' </summary>
Module GGlobal
    ''' <summary>The message domain of the test dialog.</summary>
    Public Enum EGIER512Domain
        EConfigTest = 0
    End Enum

    ''' <summary>The test dialog's texts in its domain.</summary>
    Public Enum EGIER512CFG
        EGfrmCaption = 0
        EGfrmTest = 1
        EGcmdQuit = 2
        EGcmdTest = 3
        EGArlequin1 = 4
        EGArlequin9 = 12
        EGcmdSendBinary = 14
    End Enum

    Public Config As New GBasic.GConfig
    Public MMessage As New GBasic.GMMessage

    ''' <summary>Waits, as kernel32's Sleep (which Mono does not have).</summary>
    Public Sub Sleep(ByVal dwMilliseconds As Integer)
        Threading.Thread.Sleep(dwMilliseconds)
    End Sub

    ''' <summary>Milliseconds since the system started, as kernel32's GetTickCount.</summary>
    Public Function GetTickCount() As Integer
        Return Environment.TickCount
    End Function
End Module
