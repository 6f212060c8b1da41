' Maintains Access/Jet .mdb databases from a single form: it creates an empty database from an
' embedded template, applies a SQL script in one DAO transaction, and applies or removes rights on
' one file or on every database of a folder. It also compacts databases and lists their tables or
' their per-container permissions. The text boxes and the one/all option buttons supply the
' targets, and DisplayDefault fills them and sets bFormLoaded, which the change handlers check
' before doing anything. Database actions open through OpenDatabaseJet, work on the shared dbsJet
' and wrk objects, then call CloseDatabaseX. Progress goes to the status strip and to
' WriteAndDisplayLog, always passing bDisplay.
Option Strict Off
Option Explicit On

Imports DAO
Imports GBasicCS.GBasic

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Cached form instance returned by DefInstance; it is rebuilt when it is Nothing or has been
	''' disposed.
	''' </summary>
	Private Shared m_vb6FormDefInstance As frmMain
	''' <summary>
	''' True only while DefInstance is constructing a new form.
	''' </summary>
	Private Shared m_InitializingDefInstance As Boolean
	''' <summary>
	''' Passed as the display flag to every WriteAndDisplayLog call; after load it follows
	''' chkDisplayLog.
	''' </summary>
	Private bDisplay As Boolean
	''' <summary>
	''' Set only by DisplayDefault, and only after the text boxes are filled, so control changes
	''' made during setup do not run the check-state or text-changed handlers.
	''' </summary>
	Private bFormLoaded As Boolean
	
	''' <summary>
	''' Lazily creates the single form instance on first read, or again after the previous one was
	''' closed and disposed; the setter replaces the cached instance directly.
	''' </summary>
	Public Shared Property DefInstance() As frmMain
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmMain()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmMain)
			m_vb6FormDefInstance = Value
		End Set
	End Property
	
	''' <summary>
	''' Ignored before DisplayDefault has run; afterwards unchecking clears the log box and bDisplay
	''' is kept equal to the checked state.
	''' </summary>
	Private Sub chkDisplayLog_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDisplayLog.CheckStateChanged
		If bFormLoaded Then
			If chkDisplayLog.CheckState = False Then txtLog.Text = ""
			bDisplay = chkDisplayLog.CheckState = CheckState.Checked
		End If
	End Sub
	
	''' <summary>
	''' Reads the script line by line and joins lines into SaveLine until a line reading exactly GO,
	''' then runs that statement. Lines starting with # are skipped. A block from a &lt;SQL&gt; line
	''' up to its &lt;/SQL&gt; line is not executed and marks the script for encryption.
	''' &lt;ACCESS...&gt; and &lt;/ACCESS&gt; tags are stripped, keeping the text between them.
	''' </summary>
	Private Sub cmdApplyScript_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdApplyScript.Click
		
		Dim SaveLine As String = ""
        Dim Line, Line1 As String
		Dim FileNum As Short
		Dim FileName, LineOfFile As String
		Dim Result As Boolean
		Dim ptr As Short
		Dim Request, View As String
		Dim QD As DAO.QueryDef
        Dim bExecProtectSQL As Boolean = False
        Dim bEncrypt As Boolean = False
        Dim bScriptError As Boolean = False

        ' Errors do not throw here; Err.Number is tested after FileOpen, after each Execute and
        ' after the loop to decide between commit and rollback.
        On Error Resume Next
        DisplayStatus("")

        txtLog.Text = ""
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor   'whait cursor
		'first, open script file
		If optDatabase_One.Checked Then 'one file
			' Only the one-database option runs a script; with the folder option nothing is opened
			' and bEncrypt stays False.
			FileNum = FreeFile
			FileName = txtScript.Text
			FileOpen(FileNum, FileName, OpenMode.Input)
			If Err.Number Then
                DisplayStatus("Impossible d'ouvrir le fichier de script : " & FileName)
                WriteAndDisplayLog(GetDisplayStatus, bDisplay, False, False)
            Else
                'Open Database
                Result = OpenDatabaseJet(txtOneDataBase.Text, True, False)
                If Not Result Then
                    DisplayStatus("Impossible d'ouvrir la base de données !")
                    WriteAndDisplayLog(GetDisplayStatus, bDisplay, False, False)
                Else
                    DisplayStatus("Application du script : " & FileName)
                    ' Every statement of the script runs inside this one transaction, so a failure
                    ' anywhere undoes the statements already executed.
                    wrk.BeginTrans()
                    Do While Not EOF(FileNum)
                        LineOfFile = LineInput(FileNum)
                        ' From this line on, lines are ignored until the closing </SQL> line.
                        If UCase(Microsoft.VisualBasic.Left(Trim(LineOfFile), 5)) = "<SQL>" Then
                            bExecProtectSQL = True
                            bEncrypt = True
                        End If
                        ' On the closing line, only the text before its first "<" is kept and
                        ' processed normally.
                        If UCase(Microsoft.VisualBasic.Right(Trim(LineOfFile), 6)) = "</SQL>" Then 'we finished exec of SQL protection
                            bExecProtectSQL = False
                            ptr = InStr(LineOfFile, "<")
                            Line = Microsoft.VisualBasic.Left(LineOfFile, ptr - 1)
                            LineOfFile = Line
                        End If
                        ' Drops the opening tag, e.g. "<ACCESS>GRANT SELECT ON T TO U</ACCESS>"
                        ' becomes "GRANT SELECT ON T TO U</ACCESS>". The next test then cuts
                        ' before "<", leaving "GRANT SELECT ON T TO U".
                        If UCase(Trim(LineOfFile)) Like "<ACCESS*" Then
                            ptr = InStr(LineOfFile, ">")
                            Line1 = Microsoft.VisualBasic.Mid(LineOfFile, ptr + 1)
                            LineOfFile = Line1
                        End If
                        If UCase(Microsoft.VisualBasic.Right(Trim(LineOfFile), 9)) = "</ACCESS>" Then
                            ptr = InStr(LineOfFile, "<")
                            Line = Microsoft.VisualBasic.Left(LineOfFile, ptr - 1)
                            LineOfFile = Line
                        End If
                        If Not bExecProtectSQL Then
                            If Trim(LineOfFile) = "GO" Then 'EOF Request
                                'create view (create view as select from where = BAD !
                                'execute without create view is OK
                                ptr = InStr(1, SaveLine, ("create view"), CompareMethod.Text)
                                If ptr Then
                                    ptr = ptr + Len("create view")
                                    Request = Trim(Microsoft.VisualBasic.Mid(SaveLine, ptr))
                                    ptr = InStr(1, Request, " as", CompareMethod.Text)
                                    If ptr Then
                                        View = Trim(Microsoft.VisualBasic.Left(Request, ptr - 1))
                                        ptr = ptr + Len(" as")
                                        Request = Trim(Microsoft.VisualBasic.Mid(Request, ptr))
                                        ptr = InStr(1, Request, "(", CompareMethod.Text)
                                        If ptr Then
                                            Request = Trim(Microsoft.VisualBasic.Mid(Request, ptr + 1))
                                            ' Removes the last character, expected to be the
                                            ' closing parenthesis.
                                            Request = Trim(Microsoft.VisualBasic.Left(Request, Len(Request) - 1))
                                            QD = dbsJet.CreateQueryDef(View, Request)
                                            If QD Is Nothing Then
                                                MsgBox("Erreur de la requête SQL" & ChrW(13) & ChrW(10) & SaveLine)
                                                WriteAndDisplayLog("Erreur d'éxécution de la requête : " & SaveLine, bDisplay, False, False)
                                                Exit Do
                                            Else
                                                WriteAndDisplayLog("Exécution OK de : " & SaveLine, bDisplay, False, False)
                                                SaveLine = ""
                                            End If
                                        Else
                                            MsgBox("Erreur de la requête SQL" & ChrW(13) & ChrW(10) & SaveLine)
                                            WriteAndDisplayLog("Erreur d'éxécution de la requête : " & SaveLine, bDisplay, False, False)
                                            bScriptError = True
                                            Exit Do
                                        End If
                                    Else
                                        MsgBox("Erreur de la requête SQL" & ChrW(13) & ChrW(10) & SaveLine)
                                        WriteAndDisplayLog("Erreur d'éxécution de la requête : " & SaveLine, bDisplay, False, False)
                                        bScriptError = True
                                        Exit Do
                                    End If
                                Else
                                    ' dbFailOnError makes a failing statement raise an error,
                                    ' which On Error Resume Next records in Err.Number for the
                                    ' test below.
                                    dbsJet.Execute(SaveLine, RecordsetOptionEnum.dbFailOnError)
                                    If Err.Number Then
                                        MsgBox("Erreur de la requête SQL" & ChrW(13) & ChrW(10) & SaveLine)
                                        WriteAndDisplayLog("Erreur d'éxécution de la requête : " & SaveLine, bDisplay, False, False)
                                        Exit Do
                                    End If
                                    WriteAndDisplayLog("Exécution OK de : " & SaveLine, bDisplay, False, False)
                                    SaveLine = ""
                                End If
                            Else
                                ' Lines are appended with no separator, so a statement spread over
                                ' several lines depends on the spaces inside those lines.
                                If Microsoft.VisualBasic.Left(Trim(LineOfFile), 1) <> "#" Then
                                    SaveLine = SaveLine & LineOfFile
                                End If
                            End If
                        End If
                    Loop
                    ' Err is not cleared inside the loop, so an error still recorded there, or a
                    ' malformed view, leads to rollback.
                    If Err.Number = 0 And Not bScriptError Then 'last line executed with no error
                        wrk.CommitTrans()
                        DisplayStatus("Exécution terminée avec succès")
                        WriteAndDisplayLog(GetDisplayStatus, bDisplay, False, False)
                    Else
                        wrk.Rollback()
                        DisplayStatus("Erreur d'exécution !")
                        WriteAndDisplayLog(GetDisplayStatus, bDisplay, False, False)
                    End If

                End If
            End If
			' Reached whether or not the file or database opened; Err.Clear stops an open failure
			' from carrying over into the encryption step.
			FileClose(FileNum)
			Err.Clear()
			CloseDatabaseX()
        End If 'End one dataBase

        ' bEncrypt is set as soon as any <SQL> line was read, independent of whether the
        ' transaction was committed or rolled back.
        If bEncrypt Then
            'crypt le fichier .SQL et la base de données
            Dim FIC As String
            FIC = txtScript.Text
            Dim DB As String = txtOneDataBase.Text
            EncriptationWithChangeType(FIC, DB)
        End If

		Me.Cursor = System.Windows.Forms.Cursors.Default   'NO wait cursor

	End Sub
	
	Private Sub cmdBrowseAllDatabases_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowseAllDatabases.Click
        ' An empty result leaves the field unchanged; a trailing backslash is added so that file
        ' names can be appended directly to the folder.
        Dim sPath As String = GUI.GGUI.ShowFolders("Sélectionner le répertoire de base à traiter", Nothing)
		
		If sPath <> "" Then
			txtAllDatabases.Text = sPath
			If Microsoft.VisualBasic.Right(txtAllDatabases.Text, 1) <> "\" Then
				txtAllDatabases.Text = txtAllDatabases.Text & "\"
			End If
		End If
	End Sub
	
	Private Sub cmdBrowseEmptyDatabase_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowseEmptyDatabase.Click
		Dim sPath As String
		Dim DefaultPath As String
		' Starts browsing at G7Path unless the current field already names an existing folder.
		DefaultPath = GGlobal.G7Path
		If System.IO.Directory.Exists(txtEmptyDataBase.Text) Then DefaultPath = txtEmptyDataBase.Text
        sPath = GUI.GGUI.ShowFolders("Sélectionner le répertoire où créer la base vide", DefaultPath)
		
		' The trailing backslash matters because cmdCreateEmptyDataBase builds the target as this
		' folder followed directly by the new file name.
		If sPath <> "" Then
			txtEmptyDataBase.Text = sPath
			If Microsoft.VisualBasic.Right(txtEmptyDataBase.Text, 1) <> "\" Then
				txtEmptyDataBase.Text = txtEmptyDataBase.Text & "\"
			End If
		End If
	End Sub
	
	Private Sub cmdBrowseOneDatabase_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowseOneDatabase.Click
		
		Dim dlg As New OpenFileDialog
		
		' An empty or invalid path makes FileInfo throw; the exception is swallowed and the dialog
		' keeps its own start folder.
		Try
			dlg.InitialDirectory = New System.IO.FileInfo(txtOneDataBase.Text).Directory.FullName
		Catch
		End Try
		dlg.Filter = "Base de données (*.mdb)|*.mdb"
		If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
			txtOneDataBase.Text = dlg.FileName
			dlg = Nothing
		End If
	End Sub
	
	Private Sub cmdBrowseScript_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowseScript.Click
		
		Dim dlg As New OpenFileDialog
		
		Try
			dlg.InitialDirectory = New System.IO.FileInfo(txtScript.Text).Directory.FullName
		Catch
		End Try
		dlg.Filter = "Texte (*.txt)|*.txt"
		If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
			txtScript.Text = dlg.FileName
			dlg = Nothing
		End If
		
	End Sub
	
	''' <summary>
	''' Applies rights either to the single database file or to every database of the folder,
	''' optionally recursively, through AppliquerLesDroits. The outcome is logged with start and end
	''' times.
	''' </summary>
	Private Sub cmdApplyRights_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdApplyRights.Click
		Dim Recursive As Boolean
		Dim FileName, Direcory As String
		Dim Result As Boolean
		
        txtLog.Text = ""
        WriteAndDisplayLog("Début de l'application des droits à " & Now(), bDisplay, False, False)

		DisplayStatus("")
		
		If optDatabase_One.Checked Then 'one file
			FileName = txtOneDataBase.Text
			Me.Cursor = System.Windows.Forms.Cursors.WaitCursor   'whait cursor
			Result = AppliquerLesDroits(GGlobal.ETypeOfData.ETODFile, FileName, bDisplay)
			Me.Cursor = System.Windows.Forms.Cursors.Default   'NO wait cursor
			If Result Then DisplayStatus("Les droits ont été appliqués")
		ElseIf optDatabase_All.Checked Then 'all in a directory
			Direcory = txtAllDatabases.Text
			' The folder is passed without its trailing backslash, e.g. "C:\Bases\" becomes
			' "C:\Bases".
			If Microsoft.VisualBasic.Right(Direcory, 1) = "\" Then
				Direcory = Microsoft.VisualBasic.Left(Direcory, Len(Direcory) - 1)
			End If
			Recursive = (chkRecursive.CheckState = CheckState.Checked)
			Me.Cursor = System.Windows.Forms.Cursors.WaitCursor   'whait cursor
            Result = AppliquerLesDroits(CType(IIf(Recursive, GGlobal.ETypeOfData.ETODDirectoryRecursive, GGlobal.ETypeOfData.ETODDirectory), GGlobal.ETypeOfData), Direcory, bDisplay)
            Me.Cursor = System.Windows.Forms.Cursors.Default   'NO wait cursor
			If Result Then DisplayStatus("Les droits ont été appliqués")
		Else 
			' Reached only when neither option button is checked.
			DisplayStatus("Comment est-ce possible ?")
		End If
        WriteAndDisplayLog("Fin du traitement à " & Now(), bDisplay, False, False)
        WriteAndDisplayLog("", bDisplay, False, True)
	End Sub
	
	''' <summary>
	''' Writes an embedded template database under the chosen folder and name, then makes it the
	''' current single database. It also suggests a creation script found next to it.
	''' </summary>
	Private Sub cmdCreateEmptyDataBase_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCreateEmptyDataBase.Click
		Dim FileName As String
		Dim Result As MsgBoxResult
		
		' Defaults to Yes so that a file that does not exist yet is created without asking.
		Result = MsgBoxResult.Yes
        DisplayStatus("")
		txtLog.Text = ""

		If txtNewDatabase.Text <> "" Then
			FileName = txtEmptyDataBase.Text & txtNewDatabase.Text
			If System.IO.File.Exists(FileName) Then Result = MsgBox(("Le fichier """ & FileName & """ existe déjà !" & ChrW(13) & ChrW(10) & ChrW(13) & ChrW(10) & "Voulez-vous l'écraser ?"), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Fichier déjà existant !")
			If Result = MsgBoxResult.Yes Then
                Try
                    ' créer la base dans le rep prévu
                    If opt40.Checked Then
                        ' The opt40 choice selects which embedded template's bytes are written; an
                        ' existing file is overwritten.
                        System.IO.File.WriteAllBytes(FileName, My.Resources._2003)
                    Else
                        System.IO.File.WriteAllBytes(FileName, My.Resources._97)
                    End If
                    ' Initialize file name in one file zone
                    txtOneDataBase.Text = FileName
                    ' Called explicitly because setting the same text again raises no TextChanged
                    ' event, and the version box must still be refreshed for the new file.
                    txtOneDataBase_TextChanged(txtOneDataBase, New System.EventArgs())
                    DisplayStatus("La création de la base """ & FileName & """ à réussi")
                    WriteAndDisplayLog(GetDisplayStatus, bDisplay, False, False)
                    ' Recherche du script dans le rep prévu
                    ' d'abord sous le nom standard : Script\C[NomBase].txt
                    'par exemple CGAvocat.txt pour GAvocat.mdb
                    ' au cas où ce script ne serait pas trouvé, c'est le répertoire de base qui sera proposé
                    Dim ScriptFic As String = ""
                    ' Only Name and Extension are read, so the file need not exist; "GAvocat.mdb"
                    ' gives "GAvocat" for the script name.
                    Dim fic As New IO.FileInfo(txtNewDatabase.Text)
                    Dim ficScript As String = txtEmptyDataBase.Text & "Script\C" & fic.Name.Substring(0, fic.Name.Length - fic.Extension.Length) & ".txt"
                    If ScriptFic = "" And IO.File.Exists(ficScript) Then ScriptFic = ficScript
                    ' Fallback: the Script folder itself when the named script is absent. If
                    ' neither exists, txtScript keeps its previous value.
                    ficScript = txtEmptyDataBase.Text & "Script\"
                    If ScriptFic = "" And IO.Directory.Exists(ficScript) Then ScriptFic = ficScript
                    If ScriptFic <> "" Then txtScript.Text = ScriptFic

                Catch ex As Exception
                    DisplayStatus("La création de la base """ & FileName & """ à échoué !")
                    WriteAndDisplayLog(GetDisplayStatus, bDisplay, False, False)
                End Try
            End If
        End If
	End Sub
	
	'Analyze a path
	'return File and Path from a complete file
	Private Sub AnalyzePath(ByRef SourcePath As String, ByRef Path As String, ByRef File As String)
		Dim i As String
		Dim ptr As Short
		Dim j As String
		
		i = SourcePath
		' Each pass cuts up to the first backslash; "C:\a\b.mdb" becomes "a\b.mdb", then "b.mdb",
		' where no backslash is left. Path is then the first 10 - 5 - 1 = 4 characters, "C:\a",
		' and File is "b.mdb". An empty source leaves both ByRef outputs untouched.
		Do 
			ptr = InStr(i, "\")
			j = Microsoft.VisualBasic.Mid(i, ptr + 1)
			i = j
		Loop While ptr
		
		If SourcePath <> "" Then
			Path = Microsoft.VisualBasic.Mid(SourcePath, 1, Len(SourcePath) - Len(i) - 1)
			File = i
		End If
	End Sub
	
	Private Sub cmdQuit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQuit.Click
		Me.Close()
	End Sub
	
	''' <summary>
	''' Lists the database's table count and table names. CloseDatabaseX is called even when opening
	''' failed.
	''' </summary>
	Private Sub AfficheTables(ByRef Fichier As String)
        WriteAndDisplayLog("Base de données : " & Fichier, bDisplay, False, False)
        If OpenDatabaseJet(Fichier, False, False) Then
            WriteAndDisplayLog("    Nombre de tables : " & (dbsJet.TableDefs.Count), bDisplay, False, False)
            WriteAndDisplayLog("", bDisplay, False, False)
            WriteAndDisplayLog("    Liste des tables de la base de données :", bDisplay, False, False)
            Dim TD As TableDef
            For Each TD In dbsJet.TableDefs
                ' Under Option Strict Off any nonzero Attributes value counts as True and is shown
                ' as a system table with its raw value; zero is shown as a user table.
                WriteAndDisplayLog(("        " & TD.Name & " => ") & IIf(TD.Attributes, " (System " & TD.Attributes & ")", " (Utilisateur)"), bDisplay, False, False)
            Next
        Else
            DisplayStatus("Impossible d'ouvrir la base de données !")
        End If
        CloseDatabaseX()
	End Sub
	
	Private Sub cmdTables_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTables.Click
        txtLog.Text = ""
        DisplayStatus("")
        AfficheTables(txtOneDataBase.Text)
	End Sub
	
	''' <summary>
	''' For each container and each of its documents, prints the owner and then the permissions of
	''' every group and user of wrk on that document.
	''' </summary>
	Private Sub cmdDispTables_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDispTables.Click
        txtLog.Text = ""
        Dim Fichier As String
        Fichier = txtOneDataBase.Text
        WriteAndDisplayLog("Ouverture de la base " & Fichier, bDisplay, False, False)
        If OpenDatabaseJet(Fichier, False, False) Then
            DisplayStatus(CStr(Rnd()))

            WriteAndDisplayLog("", bDisplay, False, False)
            Dim Cont As Container
            For Each Cont In dbsJet.Containers
                WriteAndDisplayLog(Cont.Name & " :", bDisplay, False, False)
                Dim objDocument As Document
                For Each objDocument In Cont.Documents
                    WriteAndDisplayLog("  " & objDocument.Name & " (" & objDocument.Owner & ")", bDisplay, False, False)
                    WriteAndDisplayLog("    Groupes :", bDisplay, False, False)
                    'liste les groupes et leurs autorisations sur l'objectDocument encours
                    Dim objGroup As Group
                    For Each objGroup In wrk.Groups
                        ' Assigning UserName may fail; the error is swallowed, UserName keeps its
                        ' earlier value, and the comparison below reports the entry as having no
                        ' read permission.
                        On Error Resume Next
                        objDocument.UserName = objGroup.Name
                        On Error GoTo 0
                        If objDocument.UserName = objGroup.Name Then
                            ' Permissions is written as its raw numeric value.
                            WriteAndDisplayLog("      " & objDocument.UserName & " = " & objDocument.Permissions, bDisplay, False, False)
                        Else
                            WriteAndDisplayLog("      " & (objGroup.Name & " = Pas d'autorisations de lecture"), bDisplay, False, False)
                        End If
                    Next objGroup
                    WriteAndDisplayLog("    Utilisateurs :", bDisplay, False, False)
                    ' Liste des utilisateurs
                    Dim objUser As User
                    For Each objUser In wrk.Users
                        On Error Resume Next
                        objDocument.UserName = objUser.Name
                        On Error GoTo 0
                        If objDocument.UserName = objUser.Name Then
                            WriteAndDisplayLog("      " & objDocument.UserName & " = " & objDocument.Permissions, bDisplay, False, False)
                        Else
                            WriteAndDisplayLog("      " & (objUser.Name & " = Pas d'autorisations de lecture"), bDisplay, False, False)
                        End If
                    Next objUser
                Next objDocument
                WriteAndDisplayLog("", bDisplay, False, False)
            Next
        End If
        CloseDatabaseX()
    End Sub
	
    ''' <summary>
    ''' Shows the shared instance and fills the default paths under G7Path. bFormLoaded is set only
    ''' after the database path is assigned, so no database is opened during setup. Checking
    ''' chkDisplayLog afterwards goes through its handler and keeps bDisplay in step.
    ''' </summary>
    Public Sub DisplayDefault()
        frmMain.DefInstance.Show()
        frmMain.DefInstance.optDatabase_One.Checked = True
        txtNewDatabase.Text = "GAccount.mdb"
        txtEmptyDataBase.Text = GGlobal.G7Path & "\ModelDB\"
        txtScript.Text = GGlobal.G7Path & "\ModelDB\Script\CGAccount.txt"
        txtOneDataBase.Text = GGlobal.G7Path & "\ModelDB\GAccount.mdb"
        txtAllDatabases.Text = GGlobal.G7Path & "\ModelDB\"
        txtLog.Text = ""
        DisplayStatus("")
        bDisplay = True
        bFormLoaded = True
        chkDisplayLog.CheckState = CheckState.Checked
    End Sub
	
	Private Sub cmdUnprotect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUnprotect.Click
        Dim FileName, Direcory As String
        Dim Result As Boolean

        ' DefaultButton2 makes No the default answer; answering No leaves without touching any
        ' database.
        If MsgBox("ATTENTION : la déprotection d'une base de données permettra à quiconque de modifier le contenu de la base" & vbCrLf & vbCrLf & "Voulez-vous vraiment déprotéger cette base de données ?", _
                    MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Confirmation de déprotection") = MsgBoxResult.No Then
            Exit Sub
        End If
        WriteAndDisplayLog("Début de la déprotection " & Now(), bDisplay, False, False)

        txtLog.Text = ""
        DisplayStatus("")

        If optDatabase_One.Checked Then 'one file
            FileName = txtOneDataBase.Text
            ' Same one-file or folder dispatch as cmdApplyRights, calling UnProtect instead.
            Result = UnProtect(GGlobal.ETypeOfData.ETODFile, FileName, bDisplay)
            If Result Then DisplayStatus("La base à été déprotégée")
        ElseIf optDatabase_All.Checked Then 'all in a directory
            Direcory = txtAllDatabases.Text
            If Microsoft.VisualBasic.Right(Direcory, 1) = "\" Then
                Direcory = Microsoft.VisualBasic.Left(Direcory, Len(Direcory) - 1)
            End If
            Result = UnProtect(CType(IIf(chkRecursive.CheckState = CheckState.Checked, GGlobal.ETypeOfData.ETODDirectoryRecursive, GGlobal.ETypeOfData.ETODDirectory), GGlobal.ETypeOfData), Direcory, bDisplay)
            If Result Then DisplayStatus("Les bases ont été déprotégées")
        Else
            DisplayStatus("Comment est-ce possible ?")
        End If

        WriteAndDisplayLog("Fin du traitement à " & Now(), bDisplay, False, False)
        WriteAndDisplayLog("", bDisplay, False, True)

    End Sub

    Private Sub txtNewDatabase_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNewDatabase.Leave
		If txtNewDatabase.Text <> "" Then
			' Case-insensitive search anywhere in the name: "GAvocat" becomes "GAvocat.MDB", while
			' "x.mdb.bak" is left unchanged.
			If InStr(1, txtNewDatabase.Text, ".mdb", CompareMethod.Text) = 0 Then
				txtNewDatabase.Text = txtNewDatabase.Text & ".MDB"
			End If
		End If
	End Sub
	
	''' <summary>
	''' Shows the Jet version of the selected file, or clears it when the path is empty or names no
	''' existing file. If the file exists but fails to open, the previous version text stays.
	''' </summary>
	Private Sub txtOneDataBase_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtOneDataBase.TextChanged
		Dim BDD As String
        Dim bResult As Boolean
		If bFormLoaded Then
			BDD = txtOneDataBase.Text
			If BDD = "" Then
				txtVersion.Text = ""
			Else	'verify if BDD file is valid
                ' Dir returns an empty string when no normal file matches the path.
                If Dir(BDD, Microsoft.VisualBasic.FileAttribute.Normal) = "" Then
                    txtVersion.Text = ""
                Else
                    bResult = OpenDatabaseJet(BDD, False, False)
                    If bResult Then
                        txtVersion.Text = dbsJet.Version
                        CloseDatabaseX()
                    End If
                End If
			End If
		End If
	End Sub
	
	Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		' Closes the log file if one is open before ExitApplication.
		If FileIsOpen Then FileClose(NumFile) 'Close log file if need
		ExitApplication()
    End Sub

    Private Sub DisplayStatus(ByVal message As String)
        ' The first status-strip item holds the status text; GetDisplayStatus reads it back so the
        ' same message can be copied into the log.
        StatusStrip1.Items(0).Text = message
    End Sub

    Private Function GetDisplayStatus() As String
        Return StatusStrip1.Items(0).Text
    End Function

    Private Sub cmdBrowseEmptyFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseEmptyFile.Click
        
        Dim dlg As New OpenFileDialog
        
        Try
            dlg.InitialDirectory = New System.IO.FileInfo(txtEmptyDataBase.Text).Directory.FullName
        Catch
        End Try
        dlg.Filter = "Base de données Access (*.mdb)|*.mdb"
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Only the file name is kept; the chosen folder is ignored, and txtEmptyDataBase still
            ' decides where the database will be created.
            txtNewDatabase.Text = New System.IO.FileInfo(dlg.FileName).Name
            dlg = Nothing
        End If
    End Sub

    Private Sub cmdCompactDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCompactDatabase.Click

        Dim result As Boolean

        WriteAndDisplayLog("Début du compactage à " & Now, bDisplay, False, False)

        txtLog.Text = ""
        DisplayStatus("")

        ' Zero keeps the default compaction format; the checkbox requests conversion to Jet 4.0.
        Dim Options As DatabaseTypeEnum = 0
        If chkConvertJet40.Checked Then
            Options = DatabaseTypeEnum.dbVersion40
        End If

        If optDatabase_One.Checked Then 'one file
            result = GGlobal.Compact(GGlobal.ETypeOfData.ETODFile, txtOneDataBase.Text, bDisplay, Options, False)
        Else
            Dim dir As String = txtAllDatabases.Text.TrimEnd("\"c)
            result = GGlobal.Compact(CType(IIf(chkRecursive.Checked, GGlobal.ETypeOfData.ETODDirectoryRecursive, GGlobal.ETypeOfData.ETODDirectory), GGlobal.ETypeOfData), dir, bDisplay, Options, False)
        End If
        If result Then
            DisplayStatus("Le compactage à été réalisé")
        End If

        WriteAndDisplayLog("Fin du compactage à " & Now, bDisplay, False, False)
        WriteAndDisplayLog("", bDisplay, False, True)

    End Sub
End Class
