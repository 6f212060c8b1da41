''' <summary>
''' The UBI driver's shared objects: its settings (LocalIni\GUBI401.ini), its messages
''' (Message\GMGUBI401.mdb) and the waits of the serial exchanges. Module members are shared by
''' every driver instance in the process.
''' </summary>
Module GGlobal
    ''' <summary>The message domain of the configure-and-test form.</summary>
    Public Enum EGUBI401Domain
        EGUBIfrmConfigTest = 0
    End Enum

    ''' <summary>The form's captions in its domain: one for the UBI printers, one for the Intermec F4.</summary>
    Public Enum EGUBI401CFG
        EGCCaption = 0
        EGCCaptionIntermecF4 = 51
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
