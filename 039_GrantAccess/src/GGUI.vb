Option Strict On
Option Explicit On

Namespace GUI
    ''' <summary>
    ''' Stand-in for the one member of the suite's GUI library (GUI.GGUI, not in the build yet) that
    ''' GrantAccess calls; to be dropped for a reference to the GUI library once it builds.
    ''' </summary>
    Friend NotInheritable Class GGUI
        ''' <summary>The folder the user picks, starting at DefaultPath; "" when cancelled.</summary>
        Public Shared Function ShowFolders(ByVal Title As String, ByVal DefaultPath As String) As String
            Using Dialog As New FolderBrowserDialog()
                Dialog.Description = Title
                If DefaultPath <> "" Then Dialog.SelectedPath = DefaultPath
                If Dialog.ShowDialog() = DialogResult.OK Then Return Dialog.SelectedPath
                Return ""
            End Using
        End Function
    End Class
End Namespace
