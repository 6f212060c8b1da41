Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports DAO

''' <summary>
''' GrantAccess's start and the work frmMain's buttons do on Access databases: the database open in
''' the default Jet workspace, the log, and the jobs on one file or on every .mdb of a folder
''' (compact, apply the rights, remove the protection, encrypt).
''' </summary>
Module GGlobal
    ''' <summary>What a job works on: one database, the databases of a folder, or of a folder tree.</summary>
    Public Enum ETypeOfData
        ETODFile
        ETODDirectory
        ETODDirectoryRecursive
    End Enum

    ' Rights of the Users group (every account is in it) once the rights are applied: they open the
    ' database and read, add, change and delete data; the design stays with the Admins.
    Private Const UsersDatabaseRights As Integer = PermissionEnum.dbSecDBOpen
    Private Const UsersObjectRights As Integer = PermissionEnum.dbSecReadDef Or PermissionEnum.dbSecRetrieveData Or PermissionEnum.dbSecInsertData Or PermissionEnum.dbSecReplaceData Or PermissionEnum.dbSecDeleteData

    Public wrk As Workspace = DAODBEngine_definst.Workspaces(0)
    Public dbsJet As Database
    Public NumFile As Short
    Public FileIsOpen As Boolean

    Public Sub Main()
        frmMain.DefInstance.DisplayDefault()
        Application.Run(frmMain.DefInstance)
    End Sub

    Public ReadOnly Property G7Path() As String
        Get
            Return GBasicCS.GG7.GetG7Path()
        End Get
    End Property

    ''' <summary>Ends the work as the form closes: the database is closed, the log file the form closed is marked so.</summary>
    Public Sub ExitApplication()
        CloseDatabaseX()
        FileIsOpen = False
    End Sub

    ''' <summary>Writes a line to the log file (GLocalPath\Log\GrantAccess.log) and, if bDisplay, to the form's log.</summary>
    Public Sub WriteAndDisplayLog(ByVal Message As String, ByVal bDisplay As Boolean, ByVal bWithTime As Boolean, ByVal bCloseFile As Boolean)
        If bWithTime Then Message = Now & " " & Message
        If Not FileIsOpen Then
            Dim LogFolder As String = GBasicCS.GG7.GetGLocalPath() & "\Log"
            IO.Directory.CreateDirectory(LogFolder)
            NumFile = FreeFile()
            FileOpen(NumFile, LogFolder & "\GrantAccess.log", OpenMode.Append)
            FileIsOpen = True
        End If
        PrintLine(NumFile, Message)
        If bCloseFile Then
            FileClose(NumFile)
            FileIsOpen = False
        End If
        If bDisplay Then frmMain.DefInstance.txtLog.AppendText(Message & vbCrLf)
    End Sub

    ''' <summary>Opens FileName as dbsJet, closing the one open before; False (and logged) when Jet can't.</summary>
    Public Function OpenDatabaseJet(ByVal FileName As String, ByVal bExclusive As Boolean, ByVal bReadOnly As Boolean) As Boolean
        CloseDatabaseX()
        Try
            dbsJet = wrk.OpenDatabase(FileName, bExclusive, bReadOnly)
            Return True
        Catch ex As Exception
            WriteAndDisplayLog("Ouverture de " & FileName & " impossible : " & ex.Message, False, False, False)
            Return False
        End Try
    End Function

    Public Sub CloseDatabaseX()
        If dbsJet IsNot Nothing Then dbsJet.Close()
        dbsJet = Nothing
    End Sub

    ''' <summary>Compacts each database into a copy of the Jet format Options asks (dbVersion40, or 0 to keep it), encrypted if bEncrypt, which replaces it.</summary>
    Public Function Compact(ByVal TypeOfData As ETypeOfData, ByVal Path As String, ByVal bDisplay As Boolean, ByVal Options As DatabaseTypeEnum, ByVal bEncrypt As Boolean) As Boolean
        If bEncrypt Then Options = Options Or DatabaseTypeEnum.dbEncrypt
        Return ForEachDatabase(TypeOfData, Path, bDisplay,
            Function(FileName As String)
                Dim Compacted As String = FileName & ".compact"
                IO.File.Delete(Compacted)
                DAODBEngine_definst.CompactDatabase(FileName, Compacted, Options:=Options)
                IO.File.Delete(FileName)
                IO.File.Move(Compacted, FileName)
                WriteAndDisplayLog("    Compactée", bDisplay, False, False)
                Return True
            End Function)
    End Function

    ''' <summary>Gives the Users group its rights (UsersDatabaseRights, UsersObjectRights) on each database.</summary>
    Public Function AppliquerLesDroits(ByVal TypeOfData As ETypeOfData, ByVal Path As String, ByVal bDisplay As Boolean) As Boolean
        Return ForEachDatabase(TypeOfData, Path, bDisplay, Function(FileName As String) SetUsersRights(FileName, UsersDatabaseRights, UsersObjectRights, bDisplay))
    End Function

    ''' <summary>Gives the Users group, so every account, full access to each database.</summary>
    Public Function UnProtect(ByVal TypeOfData As ETypeOfData, ByVal Path As String, ByVal bDisplay As Boolean) As Boolean
        Return ForEachDatabase(TypeOfData, Path, bDisplay, Function(FileName As String) SetUsersRights(FileName, PermissionEnum.dbSecFullAccess, PermissionEnum.dbSecFullAccess, bDisplay))
    End Function

    ''' <summary>Encrypts the database the script protected, converting it to Jet 4.0.</summary>
    Public Sub EncriptationWithChangeType(ByVal ScriptFile As String, ByVal DataBase As String)
        Compact(ETypeOfData.ETODFile, DataBase, frmMain.DefInstance.chkDisplayLog.Checked, DatabaseTypeEnum.dbVersion40, True)
    End Sub

    ' Sets the Users group's permissions on the database document and on every other document.
    Private Function SetUsersRights(ByVal FileName As String, ByVal DatabaseRights As Integer, ByVal ObjectRights As Integer, ByVal bDisplay As Boolean) As Boolean
        If Not OpenDatabaseJet(FileName, True, False) Then
            WriteAndDisplayLog("    Impossible d'ouvrir la base de données !", bDisplay, False, False)
            Return False
        End If
        Try
            For Each Cont As Container In dbsJet.Containers
                For Each Doc As Document In Cont.Documents
                    Doc.UserName = "Users"
                    Doc.Permissions = IIf(Cont.Name = "Databases", DatabaseRights, ObjectRights)
                Next
            Next
            WriteAndDisplayLog("    Droits du groupe Users : " & ObjectRights, bDisplay, False, False)
            Return True
        Finally
            CloseDatabaseX()
        End Try
    End Function

    ' Runs Job on each database TypeOfData and Path name (for a folder, its .mdb files); False if
    ' the folder can't be read or Job fails (throws or returns False) on one of them.
    Private Function ForEachDatabase(ByVal TypeOfData As ETypeOfData, ByVal Path As String, ByVal bDisplay As Boolean, ByVal Job As Func(Of String, Boolean)) As Boolean
        Dim Files As New List(Of String)
        If TypeOfData = ETypeOfData.ETODFile Then
            Files.Add(Path)
        Else
            Try
                For Each FileName As String In IO.Directory.GetFiles(Path, "*", IIf(TypeOfData = ETypeOfData.ETODDirectoryRecursive, IO.SearchOption.AllDirectories, IO.SearchOption.TopDirectoryOnly))
                    If FileName.EndsWith(".mdb", StringComparison.OrdinalIgnoreCase) Then Files.Add(FileName)
                Next
            Catch ex As Exception
                WriteAndDisplayLog("Répertoire illisible : " & Path & " (" & ex.Message & ")", bDisplay, False, False)
                Return False
            End Try
        End If
        ForEachDatabase = True
        For Each FileName As String In Files
            WriteAndDisplayLog("Base de données : " & FileName, bDisplay, False, False)
            Try
                If Not Job(FileName) Then ForEachDatabase = False
            Catch ex As Exception
                WriteAndDisplayLog("    Erreur : " & ex.Message, bDisplay, False, False)
                ForEachDatabase = False
            End Try
        Next
    End Function
End Module
