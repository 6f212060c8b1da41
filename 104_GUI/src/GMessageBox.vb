Option Strict Off
Option Explicit On

Imports GBasic

''' <summary>The suite's questions and notices, their texts from GUI's message file.</summary>
Public Class GMessageBox
    ''' <summary>Asks one of the suite's questions (by default, whether to delete); Yes or No. The box
    ''' shut without an answer (its close box, Escape), which gives Cancel, answers No.</summary>
    Public Shared Function Display(Optional ByVal Type As ETypeMessageBox = ETypeMessageBox.EDeleteConfirm) As MsgBoxResult
        Return If(MsgBox(GUIGlobal.GU.FindMessage(EGUIDomain.EGUIDMessageBox, Type), MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes, MsgBoxResult.Yes, MsgBoxResult.No)
    End Function

    ''' <summary>Asks Message with Yes and No; Style adds to them (its default button, ...).</summary>
    Public Shared Function Question(ByVal Message As String, ByVal Title As String, Optional ByVal Style As MsgBoxStyle = MsgBoxStyle.OkOnly) As MsgBoxResult
        Return MsgBox(Message, MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or Style, Title)
    End Function

    Public Shared Sub Exclamation(ByVal Message As String, ByVal Title As String)
        MsgBox(Message, MsgBoxStyle.Exclamation, Title)
    End Sub

    Public Shared Sub Information(ByVal Message As String, ByVal Title As String)
        MsgBox(Message, MsgBoxStyle.Information, Title)
    End Sub
End Class

''' <summary>Shows an error a component recorded (a GError) to the user.</summary>
Public Class GErrorMessage
    ''' <summary>
    ''' Shows the error's text, then Comment, then with Detail where it happened and what the system
    ''' said. The box's title and the labels of the details come from GUI's message file, by the
    ''' error's level. False when there is no error to show.
    ''' </summary>
    Public Shared Function Display(ByVal Err As GError, Optional ByVal Detail As Boolean = True, Optional ByVal Comment As String = "") As Boolean
        If Err Is Nothing Then Return False
        MsgBox(GetText(Err, Detail, Comment), StyleOf(Err.Level), GetTitle(Err.Level))
        Return True
    End Function

    ''' <summary>Shows a single error text.</summary>
    Public Shared Sub DisplaySingleMessage(ByVal Message As String)
        MsgBox(Message, MsgBoxStyle.Critical, GetTitle(EErrorLevel.EError))
    End Sub

    Friend Shared Function GetTitle(ByVal Level As EErrorLevel) As String
        Dim code As EGUIErrorMessage
        Select Case Level
            Case EErrorLevel.ENone : code = EGUIErrorMessage.EEMInformation
            Case EErrorLevel.EErrorWarning : code = EGUIErrorMessage.EEMWarning
            Case EErrorLevel.EErrorFatal : code = EGUIErrorMessage.EEMFatal
            Case Else : code = EGUIErrorMessage.EEMError
        End Select
        Return GUIGlobal.GU.FindMessage(EGUIDomain.EGUIDErrorMessage, code)
    End Function

    Friend Shared Function GetText(ByVal Err As GError, ByVal Detail As Boolean, ByVal Comment As String) As String
        Dim text As New System.Text.StringBuilder(If(Err.message Is Nothing, "", Err.message.Message))
        If Not String.IsNullOrEmpty(Comment) Then text.Append(vbCrLf).Append(Comment)
        If Detail Then
            AddDetail(text, EGUIErrorMessage.EEMInfo, Err.Info)
            AddDetail(text, EGUIErrorMessage.EEMSystem, Err.System)
            AddDetail(text, EGUIErrorMessage.EEMClass, Err.Class)
            AddDetail(text, EGUIErrorMessage.EEMMethod, Err.Method)
            If Err.ErrNumber <> 0 Then AddDetail(text, EGUIErrorMessage.EEMNumber, CStr(Err.ErrNumber))
        End If
        Return text.ToString()
    End Function

    Private Shared Sub AddDetail(ByVal Text As System.Text.StringBuilder, ByVal Label As EGUIErrorMessage, ByVal Value As String)
        If String.IsNullOrEmpty(Value) Then Return
        Text.Append(vbCrLf).Append(GUIGlobal.GU.FindMessage(EGUIDomain.EGUIDErrorMessage, Label)).Append(" : ").Append(Value)
    End Sub

    Private Shared Function StyleOf(ByVal Level As EErrorLevel) As MsgBoxStyle
        Select Case Level
            Case EErrorLevel.ENone : Return MsgBoxStyle.Information
            Case EErrorLevel.EErrorWarning : Return MsgBoxStyle.Exclamation
            Case Else : Return MsgBoxStyle.Critical
        End Select
    End Function
End Class
