' Holds the program's shared state and startup. main admits a single instance, builds GGUIGArticle
' to fill the shared objects, and opens frmArticle only after Init succeeds and frmConnect returns
' OK. ShowForm lets a list form hand off to another modal form through ShowAction and FormToShow.
Option Strict Off
Option Explicit On

Imports Torvozo.Internationalization
Imports GPLApplication
Imports GData
Imports GBasic

Module GGlobal
    Public UI As GGUIGArticle
    Public MMessage As GMMessage
    Public Config As GConfig
    Public MHelp As GMHelp
    Public CurRows As Collection
    Public ShowAction As EShowAction

    Public Enum EShowAction
        ECancel
        EShowList
        EShowModal
    End Enum

    Public FormToShow As System.Windows.Forms.Form
    Public Sub ShowForm(ByVal frmList As System.Windows.Forms.Form)

        ShowAction = EShowAction.EShowList
        While True
            Select Case ShowAction
                Case EShowAction.ECancel
                    Exit While
                Case EShowAction.EShowList
                    ' Set before the dialog opens, so the loop ends when the list closes unless
                    ' code run during it sets EShowList again or EShowModal with FormToShow.
                    ShowAction = EShowAction.ECancel

                    FormToShow = frmList
                    FormToShow.ShowDialog()
                Case EShowAction.EShowModal
                    FormToShow.ShowDialog()
                    Exit While
            End Select
        End While
    End Sub
    Public Sub main()
        GBasicCS.HandleException.ActivateExceptionHandler()
        Try
            ' The current process is in this array, so an upper bound above zero means another
            ' copy is running and startup is skipped.
            If UBound(Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)) > 0 Then
            Else
                UI = New GGUIGArticle
                If UI.Init() Then
                    Dim f As New frmConnect
                    If f.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                        System.Windows.Forms.Application.Run(New frmArticle)
                    End If
                End If
            End If
        Finally
            Torvozo.Internationalization.ResourceFileManager.MyInstance.Dispose()
        End Try
    End Sub
    Public Sub ChangeCurRows(ByRef key As Short, ByRef v As String)
        ' Collection items cannot be replaced, so the entry is removed and re-added; the key must
        ' already exist or Remove throws. Key 3 gives Str " 3", trimmed to "3".
        CurRows.Remove(Trim(Str(key)))
        CurRows.Add(v, Trim(Str(key)))
    End Sub
    Public Function GetCurRows(ByRef key As Short) As String
        GetCurRows = CurRows.Item(Trim(Str(key)))
    End Function
    Public Sub SaveCurRows(ByRef key As Short, ByRef nbr As Short, ByRef v As String)
        If nbr > 0 Then
            ChangeCurRows(key, v)
        Else
            ' A count of zero or less clears the remembered row.
            ChangeCurRows(key, "")
        End If
    End Sub
End Module
