' Asks for an installation folder and returns the trimmed text from the shared GetGPath, which
' shows this dialog modally. The box starts at C:\Ixnorel7 and can be filled from a folder
' browser, and OK is disabled while it is blank. On OK the path must be fully qualified, must not
' be on a removable drive and must accept a test file write, and it is created if missing.
' Otherwise an error box is shown and the dialog stays open.
Option Explicit On
Option Strict On

Imports System.IO

Public Class frmNewInstall

    Private Const DEFAULT_PATH As String = "C:\Ixnorel7"

    Public Shared Function GetGPath() As String
        Using Form As New frmNewInstall()

            Form.ShowDialog()

            ' The path is read after the dialog closes but before Using disposes the form.
            Return Form.InstallPath
        End Using
    End Function

    Private ReadOnly Property InstallPath As String
        Get
            Return txtPath.Text.Trim()
        End Get
    End Property

    Private Sub frmNewInstall_Load(sender As Object, e As EventArgs) Handles Me.Load
        txtPath.Text = DEFAULT_PATH
    End Sub

    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
        Using folderBrowserDialog As New FolderBrowserDialog()
            folderBrowserDialog.ShowNewFolderButton = True
            folderBrowserDialog.SelectedPath = DEFAULT_PATH
            folderBrowserDialog.Description = lblPath.Text
            If (folderBrowserDialog.ShowDialog() = DialogResult.OK) Then
                txtPath.Text = folderBrowserDialog.SelectedPath
            End If
        End Using
    End Sub

    Private Sub txtPath_TextChanged(sender As Object, e As EventArgs) Handles txtPath.TextChanged
        ' Setting the default text in Load raises this handler too, so OK matches the default
        ' path.
        cmdOK.Enabled = Not String.IsNullOrWhiteSpace(InstallPath)
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Try
            ' CheckPath reports its own expected failures; exceptions, such as a failed folder
            ' creation, are shown here with their message.
            If (CheckPath() = False) Then Exit Sub
        Catch ex As Exception
            ShowErrorInvalidPath(ex.Message)
            Exit Sub
        End Try

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Function CheckPath() As Boolean
        ' Relative paths such as Install or C:Install are rejected before any folder is created.
        If (IsFullyQualified(InstallPath) = False) Then
            ShowErrorInvalidPath()
            Return False
        End If

        ' Si le répertoire n'existe pas le créer
        If (Not Directory.Exists(InstallPath)) Then
            Directory.CreateDirectory(InstallPath)
        End If

        ' Vérifier que c'est un lecteur fixe
        Dim drvType = GBasicCS.Tool.GetDriveType(InstallPath)
        ' Only the Removable drive type is refused; any other type passes.
        If (drvType = DriveType.Removable) Then
            ShowErrorInvalidPath("Lecteur amovible")
            Return False
        End If

        ' Vérifier le droit d'écriture
        Dim aux As String = Path.Combine(InstallPath, Guid.NewGuid().ToString())
        Try
            File.WriteAllText(aux, "TEST")
        Catch ex As Exception
            ShowErrorInvalidPath("Le répertoire n'est pas accessible en écriture" & vbCrLf & ex.Message)
            Return False
        End Try

        ' Effacer le fichier test
        Try
            ' A leftover test file does not make the path invalid.
            File.Delete(aux)
        Catch
            ' on ignore l'erreur
        End Try

        Return True
    End Function

    Private Shared Function IsFullyQualified(p As String) As Boolean
        ' Without drive letters (Mono on Unix) a rooted path is already fully qualified.
        If (Path.VolumeSeparatorChar = Path.DirectorySeparatorChar) Then Return Path.IsPathRooted(p)
        Dim isSep = Function(c As Char) c = Path.DirectorySeparatorChar OrElse c = Path.AltDirectorySeparatorChar
        ' Two leading separators mark a UNC path such as \\server\share, which counts as
        ' qualified.
        If (p.Length >= 2 AndAlso isSep(p(0)) AndAlso isSep(p(1))) Then Return True
        ' Otherwise a drive letter, a colon and a separator are required: D:\Data passes, while
        ' D:Data and \Data fail.
        Return p.Length >= 3 AndAlso Char.IsLetter(p(0)) AndAlso p(1) = ":"c AndAlso isSep(p(2))
    End Function

    Private Sub ShowErrorInvalidPath(Optional errMessage As String = Nothing)
        Dim msg As String = "Le répertoire n'est pas valide <" & InstallPath & ">"
        If (String.IsNullOrEmpty(errMessage) = False) Then
            msg = msg & vbCrLf & errMessage
        End If
        ' The form's own caption is the message box title.
        MsgBox(msg, MsgBoxStyle.Critical, Text)
    End Sub

End Class
