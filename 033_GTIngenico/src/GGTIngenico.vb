Option Strict Off
Option Explicit On

Imports GBasic

''' <summary>
''' The Ingenico payment terminal as the cash desk drives it: Init loads the driver's messages
''' (GLocalPath\LocalIni\GTIngenico.ini [Database] Message, a file under G7Path) and opens the
''' terminal's port COMn; Debit sends it a payment message and, in wait mode, waits for its
''' answer (True: the payment was accepted).
''' </summary>
Public Class GGTIngenico
    Implements IDisposable

    Private Engine As GTEngine

    Public Function Init(ByVal NumPort As Short) As Boolean
        Dim S As String = ""
        Dim GB As GGBasic = GBasicGBGlobal_definst.GB

        If Not GB.Init(True) Then Return False
        Config.Init(GB.ConcatDirectoryFile(GB.GLocalPath, "LocalIni\GTIngenico.ini"))
        If Not Config.ReadString("Database", "Message", "", S) Then
            GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMFile) & " GTIngenico.ini", Me.GetType.Name, "Init")
            Return False
        End If
        If Not MMessage.Init(GB.ConcatDirectoryFile(GB.G7Path, S)) Then
            GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMMessage) & " GTIngenico", Me.GetType.Name, "Init")
            Return False
        End If
        If Engine Is Nothing Then Engine = New GTEngine
        Return Engine.Init(NumPort)
    End Function

    ''' <summary>Sends DataToSend; WaitFctMode waits for the terminal's answer (see GTEngine.Debit).</summary>
    Public Function Debit(ByVal DataToSend As String, ByVal WaitFctMode As Boolean) As Boolean
        Return Engine.Debit(DataToSend, WaitFctMode)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Engine IsNot Nothing Then
            Engine.Dispose()
            Engine = Nothing
        End If
    End Sub
End Class
