' Runs the version 17 conversion: it copies GAdmin.mdb from the local Admin folder into the Admin
' folder under the current path, then renames the local file with a .backup suffix. Nothing is
' done when both paths are the same. On a machine whose cash desk type is 1-AUX or 3-AIC, only the
' backup happens; that type is read from GData.mdb by lock key. The backup runs only after a copy
' attempt that threw nothing, and every failure is logged rather than raised.
Option Strict On
Option Explicit On

Imports System.IO
Imports G7Version.MainG7Version
Imports GBasic

Module Convert_17_00_00

    Public Sub Conversion_17_00_00()
        UpdateGAdmin()
    End Sub

    Private Sub UpdateGAdmin()
        ' The comparison ignores case. With equal paths the copy would find its target already
        ' there, and the backup would then rename the only GAdmin file.
        If GLocalPath.Equals(GCurrentPath, StringComparison.OrdinalIgnoreCase) Then
            WriteLog("V17 Skip copy of GAdmin because GCurrentPath=GLocalPath")
            Return
        End If

        If IsCentralAux() Then
            WriteLog("V17 Skip copy of GAdmin on Central Aux.")
            BackupGAdmin()
            Return
        End If

        ' If the copy throws, return before the backup so the local GAdmin file stays in place.
        Try
            CopyGAdmin()
        Catch ex As Exception
            WriteLog("V17 Copy GAdmin Error: " & ex.ToString())
            Return
        End Try

        BackupGAdmin()
    End Sub

    Private Sub BackupGAdmin()
        Dim gAdminPath As String = IO.Path.Combine(GLocalPath, "Admin", "GAdmin.mdb")
        Dim gAdminPathBackup As String = gAdminPath & ".backup"

        Try
            If File.Exists(gAdminPath) Then
                ' File.Move throws when the .backup file already exists; the catch only logs it,
                ' so the original is left untouched.
                File.Move(gAdminPath, gAdminPathBackup)
                WriteLog("V17 GAdmin backup to {0}", gAdminPathBackup)
            End If
        Catch ex As Exception
            WriteLog("V17 Backup GAdmin Error: " & ex.ToString())
        End Try
    End Sub

    Private Sub CopyGAdmin()
        Dim adminPath As String = IO.Path.Combine(GCurrentPath, "Admin")
        Dim gAdminPath As String = IO.Path.Combine(adminPath, "GAdmin.mdb")

        ' Normalement, GAdminPath n'existe pas.
        If Not File.Exists(gAdminPath) Then

            ' When the local GAdmin.mdb is missing, nothing is copied and no error is raised.
            Dim gAdminLocalCSVPath As String = IO.Path.Combine(GLocalPath, "Admin", "GAdmin.mdb")
            If File.Exists(gAdminLocalCSVPath) Then

                Directory.CreateDirectory(adminPath)

                ' Overwrite False makes File.Copy throw if the target exists; UpdateGAdmin logs
                ' that and skips the backup.
                File.Copy(gAdminLocalCSVPath, gAdminPath, False)

                WriteLog("V17 GAdmin successfully copied to {0}", gAdminPath)
            End If
        End If
    End Sub

    Private Function IsCentralAux() As Boolean

        Dim aux As String

        Dim databaseVersion As New GVMDBDAO()
        ' If GData.mdb cannot be opened, the machine counts as not auxiliary and the normal copy
        ' runs.
        If (databaseVersion.Init(IO.Path.Combine(GPath, "DB", "GData.mdb")) = False) Then
            Return False
        End If

        aux = Nothing

        Using (databaseVersion)
            Dim recordSet As DAO.Recordset = Nothing
            Dim nbRecord As Integer
            ' Single quotes in the lock key are doubled so the value stays a valid SQL string
            ' literal.
            Dim query As String = "SELECT CashDeskType_Code FROM CashDesk WHERE LockKey='" & Replace(GB.GetLockKey(), "'", "''") & "'"
            If (databaseVersion.ExecuteQueryWithResult(query, recordSet, nbRecord) = True) Then
                If (nbRecord > 0) Then
                    aux = GBasic.GBString.ConvertFromSQL(recordSet.Fields("CashDeskType_Code").Value)
                Else
                    aux = String.Empty
                End If
                recordSet.Close()
            End If
        End Using

        ' If the query failed, aux is still Nothing, which equals neither code, so the result is
        ' False.
        Return aux = "1-AUX" Or aux = "3-AIC"
    End Function

End Module
