' Installs or upgrades the local data of one workstation. It reads the working folders from the
' registry. On a first install in install mode it chooses GPath, writes it to the registry and
' shares it, then seeds Admin, LOCALDB and LocalIni from the model folders and stops. Otherwise it
' reads the season code and the old and new versions from GDevice.INI files, then walks the
' ordered version table from the old version, running each later entry's conversion. Finally it
' stamps NewVersion into the MDB and INI files. The module-level fields are shared state that Main
' sets before any helper reads them, so the helpers must not be called before Main has filled the
' paths.
Imports G7Version.Convert_04_03_00
Imports G7Version.Convert_04_04_00
Imports G7Version.Convert_05_00_00
Imports G7Version.Convert_05_01_00
Imports G7Version.Convert_05_02_00
Imports G7Version.Convert_05_03_00
Imports G7Version.Convert_05_04_00
Imports G7Version.Convert_07_00_00
Imports G7Version.Convert_08_00_00
Imports G7Version.Convert_10_00_00
Imports G7Version.Convert_11_00_00
Imports G7Version.Convert_12_00_00
Imports G7Version.Convert_15_00_00
Imports G7Version.Convert_17_00_00
Imports System.IO

Imports GBasicCS

Module MainG7Version

#Region "Definition de chaine"
    ' Gestion des chemins
    ' ------------------------------------------
    Public GB As GBasic.GGBasic                 ' variable GB pour tout ce qui était disponible dans GMOUSE

    ''' <summary>
    ''' Working data folder. It is written by SetGPath on a first install or read back by InitGPath.
    ''' INI\GSeason.ini, Transmission and Supervision are built under it.
    ''' </summary>
    Public GPath As String                      ' Le chemin de travail courant GPath
    ''' <summary>
    ''' Folder whose Admin subfolder holds GAdmin.mdb, used by CopyModelAdminToCurrentPath,
    ''' UpdateSeasonDate and the MDB stamping. On a first install it is set equal to GPath.
    ''' </summary>
    Public GCurrentPath As String               ' recopiée dans le registre dans GCurrentPath
    ''' <summary>
    ''' Set by InitG7Path. It is the source of every model folder (ModelLocalDB, MODELLOCALINI,
    ''' ModelAdmin, MODEL&lt;sub&gt;), and NewVersion is read from its MODELLOCALINI.
    ''' </summary>
    Public G7Path As String                     ' Répertoire de la G7 GLocalDB
    ''' <summary>
    ''' Per-workstation root holding LocalIni, LOCALDB, Admin, Log and Transmission. Whether
    ''' LocalIni\GDevice.INI exists here decides FirstInstall.
    ''' </summary>
    Public GLocalPath As String                 ' "Private"

    ''' <summary>
    ''' Stays empty when GSeason.ini has no Season/Code value. Every season-specific step in Main
    ''' and UpdateAllGuiSaleIni is skipped in that case.
    ''' </summary>
    Public MySeasonCode As String               ' Code de la saison courant
    ''' <summary>
    ''' Version string in x.y.z form read from the model GDevice.INI. It is the value stamped into
    ''' every MDB and INI after conversion.
    ''' </summary>
    Public NewVersion As String                 ' nouvelle version
    ''' <summary>
    ''' Version string in x.y.z form read from the local GDevice.INI. It must match a Value in
    ''' GetVersions exactly for any conversion to run.
    ''' </summary>
    Public OldVersion As String                 ' ancienne version

    ''' <summary>
    ''' True when LocalIni\GDevice.INI is absent under GLocalPath. It selects the seeding path
    ''' instead of the conversion path.
    ''' </summary>
    Public FirstInstall As Boolean              ' premiere installation

    ''' <summary>
    ''' Set by any of the three command-line switches. It suppresses the informational and
    ''' confirmation dialogs, but critical error boxes are still shown.
    ''' </summary>
    Private IsModeBatch As Boolean              ' g7version en mode batch
    ''' <summary>
    ''' Set only by -install and -installdef. It enables choosing GPath on a first install, the
    ''' registry setup and the folder creation.
    ''' </summary>
    Private IsModeInstall As Boolean            ' lancer avec paramètre -install

    ''' <summary>
    ''' Paths relative to Registry.Users (HKEY_USERS), so .Default addresses the default user
    ''' profile hive.
    ''' </summary>
    Private Const RegKeyIxnorelMain As String = ".Default\Software\IXNOREL"
    Private Const RegKeyIxnorelInstallation As String = ".Default\Software\IXNOREL\Installation"
    Private Const RegKeyIxnorelGeneral As String = ".Default\Software\IXNOREL\GENERAL"

#End Region

#Region "Version Legacy"

    ' tableau de toutes les versions, avec les fichiers pour convertir si necessaire.
    Public Function GetVersions() As GVVersion()
        ' Order matters: Main scans this list in sequence and converts every entry that follows
        ' the one equal to OldVersion. New versions must therefore be appended in ascending order.
        ' Entries built with Nothing carry no conversion routine but still give OldVersion a value
        ' to match. For example, OldVersion 11.5.0 starts conversion at 12.0.0 and then handles
        ' every following entry, Nothing entries included.
        Dim oldListVersions As New List(Of GVVersion) From {
          New GVVersion("4.2.0", Nothing),
          New GVVersion("4.3.0", New GVVersion.DelegateConvert(AddressOf Convert_04_03_00.Conversion_04_03_00)),
          New GVVersion("4.4.0", New GVVersion.DelegateConvert(AddressOf Convert_04_04_00.Conversion_04_04_00)),
          New GVVersion("5.0.0", New GVVersion.DelegateConvert(AddressOf Convert_05_00_00.Conversion_05_00_00)),
          New GVVersion("5.1.0", New GVVersion.DelegateConvert(AddressOf Convert_05_01_00.Conversion_05_01_00)),
          New GVVersion("5.2.0", New GVVersion.DelegateConvert(AddressOf Convert_05_02_00.Conversion_05_02_00)),
          New GVVersion("5.3.0", New GVVersion.DelegateConvert(AddressOf Convert_05_03_00.Conversion_05_03_00)),
          New GVVersion("5.4.0", New GVVersion.DelegateConvert(AddressOf Convert_05_04_00.Conversion_05_04_00)),
          New GVVersion("6.0.0", Nothing),
          New GVVersion("6.1.0", Nothing),
          New GVVersion("6.2.0", Nothing),
          New GVVersion("6.3.0", Nothing),
          New GVVersion("7.0.0", New GVVersion.DelegateConvert(AddressOf Convert_07_00_00.Conversion_07_00_00)),
          New GVVersion("7.1.0", Nothing),
          New GVVersion("8.0.0", New GVVersion.DelegateConvert(AddressOf Convert_08_00_00.Conversion_08_00_00)),
          New GVVersion("8.5.0", Nothing),
          New GVVersion("9.0.0", Nothing),
          New GVVersion("10.0.0", New GVVersion.DelegateConvert(AddressOf Convert_10_00_00.Conversion_10_00_00)),
          New GVVersion("10.1.0", Nothing),
          New GVVersion("11.0.0", New GVVersion.DelegateConvert(AddressOf Convert_11_00_00.Conversion_11_00_00)),
          New GVVersion("11.1.0", Nothing),
          New GVVersion("11.2.0", Nothing),
          New GVVersion("11.3.0", Nothing),
          New GVVersion("11.5.0", Nothing),
          New GVVersion("12.0.0", New GVVersion.DelegateConvert(AddressOf Convert_12_00_00.Conversion_12_00_00)),
          New GVVersion("12.1.0", Nothing),
          New GVVersion("12.2.0", Nothing),
          New GVVersion("12.3.0", Nothing),
          New GVVersion("13.0.0", Nothing),
          New GVVersion("14.0.0", Nothing),
          New GVVersion("15.0.0", New GVVersion.DelegateConvert(AddressOf Convert_15_00_00.Conversion_15_00_00)),
          New GVVersion("16.0.0", Nothing),
          New GVVersion("17.0.0", New GVVersion.DelegateConvert(AddressOf Convert_17_00_00.Conversion_17_00_00)),
          New GVVersion("18.0.0", Nothing)
        }
        ' The list is rebuilt on each call, so callers get a new array every time.
        Return oldListVersions.ToArray()
    End Function

#End Region ' Version Legacy

    ''' <summary>
    ''' Donner l'accès total au dossier GPath pour tout le monde
    ''' </summary>
    ''' <param name="path"></param>
    Private Function SetGPath(ByVal path As String) As Boolean
        ' GPath, GCurrentPath and GSharedPath all receive the same value. If the key is absent,
        ' OpenSubKey returns Nothing and the next SetValue throws into the Catch. Main treats the
        ' False return as fatal and exits.
        Try
            Dim myKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.Users.OpenSubKey(RegKeyIxnorelGeneral, True)
            myKey.SetValue("GPath", path)
            myKey.SetValue("GCurrentPath", path)

            ' à améliorer, spécifique à la première installation
            myKey.SetValue("GSharedPath", path)
        Catch ex As Exception
            WriteLog("Error SetGPath: " + ex.ToString())
            MsgBox("Cannot Write GPath in registry" & vbCrLf & ex.Message)
            Return False
        End Try

        ' following exception is way to complex to handle in this context
        ' let exception be thrown and exit in error
        If Not path.Equals(G7Path, StringComparison.OrdinalIgnoreCase) Then
            SetFolderFullControlAndShare(path)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Set FullControl authoriation on folder and Create Share with FullControl
    ''' </summary>
    ''' <param name="path"></param>
    Private Sub SetFolderFullControlAndShare(ByVal path As String)
        ' Don't try on network folder
        If Tool.GetDriveType(path) = IO.DriveType.Network Then Return

        ' Any failure here is only a warning: it is logged and shown, and the install continues
        ' with GPath already written to the registry.
        Try
            ' NB: Set NTFS permission before share creation
            SecurityHelper.SetFolderFullControlForEveryone(path)
            ' The share name is the folder's last path segment; for example, a path ending in
            ' \Share gives the share name Share.
            ManagementHelper.CreateShareEveryoneFullControl(path, New DirectoryInfo(path).Name)
        Catch ex As Exception
            Dim errMsg As String = String.Format("Warning: cannot set authorization/share on folder <{0}>. Setup will continue anyway.", path)
            WriteLog(errMsg & vbCrLf & ex.ToString())
            MsgBox(errMsg & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Init Default Registry Value for Create Default Use Cases
    ''' </summary>
    Private Sub InitRegistryInstall()
        ' Errors are logged without any dialog so that this optional step never interrupts a batch
        ' install.
        Dim myKey As Microsoft.Win32.RegistryKey
        Try
            myKey = Microsoft.Win32.Registry.Users.OpenSubKey(RegKeyIxnorelInstallation, True)

            ' KM is written only when missing, so a value already present from an earlier install
            ' is kept.
            If myKey.GetValue("KM") Is Nothing Then
                myKey.SetValue("KM", "6K6I6G6R6M6K6J6X6K6S")
            End If
        Catch ex As Exception
            WriteLog("Error InitRegistryInstall: " + ex.ToString())
            ' DO NOT MSG Error
        End Try
    End Sub


    ''' <summary>
    ''' Set Registry FullControl for Everyone for IXNOREL & ODBC
    ''' </summary>
    Private Sub SetRegistryFullControl()

        ' Both keys are opened writable: the main key under the default user hive and
        ' Software\ODBC under HKEY_LOCAL_MACHINE. Only the permission calls are inside the Try,
        ' and a failure there is a warning only.
        Dim myKey As Microsoft.Win32.RegistryKey
        myKey = Microsoft.Win32.Registry.Users.OpenSubKey(RegKeyIxnorelMain, True)

        Dim myKey2 As Microsoft.Win32.RegistryKey
        myKey2 = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\ODBC", True)

        Try
            SecurityHelper.SetRegistryFullControl(myKey)
            SecurityHelper.SetRegistryFullControl(myKey2)
        Catch ex As Exception
            WriteLog("Error SetRegistryFullControl: " + ex.ToString())
            MsgBox("Warning: cannot set registry full control to IXNOREL & ODBC. Setup will continue anyway." & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Lecture et controle G7Path
    ''' </summary>
    ''' <returns></returns>
    Private Function InitG7Path() As Boolean
        ' Must run before InitLog, because the log folder is derived from GLocalPath. A failure
        ' here therefore leaves no log entry, only a critical message box.
        G7Path = GG7.GetG7Path()
        If String.IsNullOrEmpty(G7Path) Then
            MsgBox("G7 n'a pas été installé sur ce poste (info base de registre manquantes)", MsgBoxStyle.Critical, "Procédure de conversion")
            Return False
        End If

        GLocalPath = GG7.GetGLocalPath()
        If String.IsNullOrEmpty(GLocalPath) Then
            MsgBox("La variable GLocalPath n'a pas été trouvée !!", MsgBoxStyle.Critical, "Procédure de conversion")
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Lecture et controle GPath et GCurrentPath dans registre
    ''' </summary>
    ''' <returns></returns>
    Private Function InitGPath() As Boolean
        ' Used whenever GPath is not chosen during a first install, that is on upgrades and on
        ' first runs without -install. Both values must already exist in the registry.
        GPath = GG7.GetGPath()
        If String.IsNullOrEmpty(GPath) Then
            MsgBox("La variable GPATH n'a pas été trouvée !!", MsgBoxStyle.Critical, "Procédure de conversion")
            Return False
        End If

        GCurrentPath = GG7.GetGCurrentPath()
        If String.IsNullOrEmpty(GCurrentPath) Then
            MsgBox("La variable GCurrentPath n'a pas été trouvée !!", MsgBoxStyle.Critical, "Procédure de conversion")
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    '''  Programme principal
    ''' </summary>
    Public Sub Main()
        ' Activated first so that any exception raised later in Main goes through the shared
        ' handler.
        HandleException.ActivateExceptionHandler()

        ' Deffault Install
        Dim deffaultinstall As Boolean = False

        ' Command() returns the whole argument string, so a switch is recognised only when it is
        ' the sole argument, exactly spelled. Anything else leaves interactive mode.
        If Command() = "-install" Then
            IsModeBatch = True
            IsModeInstall = True
        ElseIf Command() = "-installdef" Then
            IsModeBatch = True
            IsModeInstall = True
            deffaultinstall = True
        ElseIf Command() = "-admin" Then
            IsModeBatch = True
        End If

        If InitG7Path() = False Then
            Exit Sub
        End If

        ' Passing True deletes any previous G7Version.log, so the file holds only this run.
        InitLog(True)

        ' previous versions of G7Version.log are not removed
        ' because each install or upgrade is an occasion to create a new log , therein lies a strong similarity of 2 but different things

        FirstInstall = Not File.Exists(GLocalPath & "\LocalIni\GDevice.INI")

        ' FirstInstall was decided by the absence of LocalIni\GDevice.INI, which is the same file
        ' ReadVersion later reads the old version from.
        If FirstInstall Then
            WriteLog("Première installation")
        End If

        ' Only a first install launched with an install switch chooses GPath. A first run without
        ' a switch still falls to the Else branch and needs GPath and GCurrentPath already in the
        ' registry.
        If IsModeInstall And FirstInstall Then

            '  FolderBrowserDialog.rootFolder was only give permission to C:  in Win10
            ' GPath should now be set a folder of G7Path, Like in or out of the old convention: base_GBASIC\K\{GPath} to base_GBASIC\Share...
            SetFolderFullControlAndShare(G7Path)

            If deffaultinstall Then
                GPath = G7Path
            Else
                ' In interactive install mode the user picks the folder through frmNewInstall.
                GPath = frmNewInstall.GetGPath()
            End If

            ' Kept equal to GPath because SetGPath writes the same value to both registry entries.
            GCurrentPath = GPath

            If Not SetGPath(GPath) Then
                Exit Sub
            End If
        Else
            ' Init GPath
            If InitGPath() = False Then
                Exit Sub
            End If
        End If

        WriteLog("G7Path:" & G7Path)
        WriteLog("GPath :" & GPath)

        ' Init GB : GBasic for Data
        Dim myGBInit As New GBasic.GBGlobal()
        ' GB comes from GBGlobal and must initialise successfully; on failure Main exits silently
        ' with nothing shown.
        GB = myGBInit.GB
        If GB.Init(True) = False Then
            Exit Sub
        End If

        ' Directory.CreateDirectory creates missing parents and does nothing for existing folders,
        ' so repeated installs do not fail here.
        If IsModeInstall Then
            InitRegistryInstall()
            SetRegistryFullControl()

            System.IO.Directory.CreateDirectory(GLocalPath & "\Transmission")
            System.IO.Directory.CreateDirectory(GLocalPath & "\Transmission\Planning")
            System.IO.Directory.CreateDirectory(GPath & "\Transmission")
            System.IO.Directory.CreateDirectory(GPath & "\Transmission\UserModel")
            System.IO.Directory.CreateDirectory(GPath & "\Supervision")
        End If

        Dim SourcePath As String
        Dim DestinPath As String

        ' A first install only copies the model files and exits. No conversion and no version
        ' stamping run, since the copied GDevice.INI already carries the model version.
        If FirstInstall Then
            WriteLog("Création Admin, LocalDB, LocalIni")

            If IsModeBatch = False Then
                MsgBox("Il s'agit d'une première installation", MsgBoxStyle.Information, "Procédure de mise à jour des données locales")
            End If
            Cursor.Current = Cursors.WaitCursor
            ' Appends the current year to the progress window title.
            frmProgress.Text = frmProgress.Text & DatePart(DateInterval.Year, Now)
            frmProgress.Show()
            Application.DoEvents()

            ' Create Admin directory
            If System.IO.Directory.Exists(GLocalPath & "\Admin") = False Then
                MkDir(GLocalPath & "\Admin")
                CopyModelAdminLocal("GAdmin.ini")
                CopyModelAdminLocal("GUIAdmin.ini")
            End If

            ' Create Admin\GAdmin.mdb if not exists
            CopyModelAdminToCurrentPath()

            ' CopyAll copies recursively and overwrites files that already exist in the
            ' destination.
            SourcePath = G7Path & "\ModelLocalDB"
            DestinPath = GLocalPath & "\LOCALDB"
            CopyAll(SourcePath, DestinPath)

            SourcePath = G7Path & "\MODELLOCALINI"
            DestinPath = GLocalPath & "\LocalIni"
            CopyAll(SourcePath, DestinPath)

            frmProgress.Close()
            Cursor.Current = Cursors.Default

            WriteLog("Fin G7Version")

            Exit Sub
        End If

        ' PROGRAMME DE MISE À JOUR DE LA G7

        MySeasonCode = ReadSeasonCode(GPath & "\INI\GSeason.ini")
        ' ReadVersion returns an empty string when GDevice.INI is missing. The season folder is
        ' tried first, and the LocalIni root is the fallback when there is no season code or no
        ' season file.
        NewVersion = ReadVersion(G7Path & "\MODELLOCALINI")
        If MySeasonCode <> "" Then
            OldVersion = ReadVersion(GLocalPath & "\LocalIni\" & MySeasonCode)
        End If
        If OldVersion = "" Then
            OldVersion = ReadVersion(GLocalPath & "\LocalIni")
        End If

        WriteLog("Season <" & MySeasonCode & "> : " & OldVersion & " -> " & NewVersion & vbCrLf)

        ' A result of 0 means the data is already current, and nothing is converted or stamped.
        If CompareVersion(OldVersion, NewVersion) = 0 Then
            If IsModeBatch = False Then
                MsgBox("La version courante est déjà la version " & NewVersion, MsgBoxStyle.Information, "Procédure de mise à jour des données locales")
            End If
            GoTo TheEnd
        End If
        ' CompareVersion returns 255 for an empty or malformed version, and 255 is greater than 0.
        ' For example, an empty OldVersion with NewVersion 18.0.0 lands in this error branch.
        If CompareVersion(OldVersion, NewVersion) > 0 Then
            MsgBox("Erreur : il est impossible de convertir de la version " & OldVersion & " dans la version " & NewVersion, MsgBoxStyle.Critical, "Procédure de mise à jour des données locales")
            GoTo TheEnd
        End If
        ' In batch mode the upgrade proceeds without asking.
        If IsModeBatch = False Then ' Batch=yes force to update without user confirmation
            If MsgBox("Confirmez-vous la mise à jour de la version " & OldVersion & " en version " & NewVersion, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Procédure de mise à jour des données locales") = MsgBoxResult.No Then
                GoTo TheEnd
            End If
        End If

        frmProgress.Show()
        frmProgress.lblProgress.Text = "Conversion des bases de données locales" & vbCrLf & "de la version " & OldVersion & " en version " & NewVersion

        Application.DoEvents()

        ' SELECT AND CONVERT
        Dim bAlreadyUpgraded As Boolean = False
        ' The entry equal to OldVersion only arms the flag and is not converted itself. The loop
        ' then runs to the end of the table rather than stopping at NewVersion: from 16.0.0 it
        ' calls Convert on 17.0.0 and then on 18.0.0.
        Dim listVersions = GetVersions()
        For Each VVersion As GVVersion In listVersions

            ' Exact string match, so 11.5 would not match the 11.5.0 entry and would end in the
            ' error below.
            If VVersion.Value = OldVersion Then
                bAlreadyUpgraded = True
            ElseIf bAlreadyUpgraded Then
                ' Convert to this revision
                WriteLog("==============================")
                WriteLog("CONVERSION " & VVersion.Value)
                WriteLog("==============================")
                WriteLog("")
                frmProgress.lblConvert.Text = " Conversion des données locales en " & VVersion.Value
                Application.DoEvents()
                VVersion.Convert()
            End If
        Next

        ' No table entry matched OldVersion, so no conversion ran. Main stops before any version
        ' stamping.
        If Not bAlreadyUpgraded Then
            frmProgress.Close()
            MsgBox("Erreur : il est impossible de convertir la version " & OldVersion, MsgBoxStyle.Critical, "Procédure de mise à jour")
            GoTo TheEnd
        End If

        ' UPDATE THE VERSIONS
        ' ---------------------------
        frmProgress.Show()
        frmProgress.Activate()

        ' LOCALDB itself is stamped non-recursively, while the season subfolder below it is
        ' stamped recursively.
        SourcePath = GLocalPath & "\LOCALDB"
        UpdateVersionMDB(SourcePath, False)

        If MySeasonCode <> "" Then
            SourcePath = GLocalPath & "\LOCALDB\" & MySeasonCode

            UpdateVersionMDB(SourcePath, True)
        End If

        ' Missing MDB Update for new session opendb/closeb scheme
        ' including admin-database and group
        ' and IMPORTANT :Numbers of tables could grow with newer version, whitch are not taken into account in this step.
        '
        SourcePath = GCurrentPath & "\Admin"
        ' Admin databases live under GCurrentPath, not GLocalPath, so they are stamped separately.
        UpdateVersionMDB(SourcePath, False)

        ' INI
        SourcePath = GLocalPath & "\LocalIni"

        ' INI stamping mirrors the MDB pass: the LocalIni root is non-recursive, the season folder
        ' is recursive, and the local Admin folder comes last.
        UpdateVersionINI(SourcePath, False)

        If MySeasonCode <> "" Then
            SourcePath = GLocalPath & "\LocalIni\" & MySeasonCode
            UpdateVersionINI(SourcePath, True)
        End If

        SourcePath = GLocalPath & "\Admin"
        UpdateVersionINI(SourcePath, False)

        WriteLog("================")
        WriteLog("Fin du G7Version")
        WriteLog("================")

        frmProgress.Close()
        Cursor.Current = Cursors.Default

        If IsModeBatch = False Then
            MsgBox("Mise à jour locale de la version " & OldVersion & " en version " & NewVersion & " terminée avec succès", MsgBoxStyle.Information, "Procédure de mise à jour locale")
        End If

' Every GoTo exit lands here and skips the version stamping.
TheEnd:

    End Sub

    ''' <summary>
    ''' Update Season Date
    ''' First day of this year
    ''' First day of next year
    ''' </summary>
    Private Sub UpdateSeasonDate()
        ' GADMIN
        Dim MyDBDAO As New GVMDBDAO
        ' The UPDATE has no WHERE clause, so every Season row gets StartDate set to today and
        ' EndDate set to the same day one year later. If Init fails, nothing is written, but
        ' Dispose still runs.
        With MyDBDAO
            If .Init(IO.Path.Combine(GCurrentPath, "Admin\GAdmin.mdb")) = True Then
                Dim d1 As New GBasic.GBDate(Now.Date)
                Dim d2 As New GBasic.GBDate(Now.Date.AddYears(1))

                Dim strSQL As String
                strSQL = "UPDATE Season SET StartDate=" & d1.DateVBtoSQL(GBasic.GDeclaration.EDBDriverType.EAccess)
                strSQL &= ", EndDate=" & d2.DateTimeVBtoSQL(GBasic.GDeclaration.EDBDriverType.EAccess)
                .ExecuteQuery(strSQL)
            End If
        End With
        MyDBDAO.Dispose()
    End Sub

    ''' <summary>
    ''' Decode Version String (x.y.z) to major,inor,revision
    ''' </summary>
    ''' <param name="version"></param>
    ''' <param name="Major"></param>
    ''' <param name="Minor"></param>
    ''' <param name="Revision"></param>
    Private Sub DecodeVersion(ByRef version As String, ByRef Major As Short, ByRef Minor As Short, ByRef Revision As Short)
        ' Expects exactly two dots. For 11.5.0 the first dot is at position 3, giving Major 11.
        ' Searching from position 4 finds the second dot at 5, so Mid(4, 1) gives Minor 5, and
        ' Right(6 − 5) gives Revision 0.
        Dim DotPosition As Integer
        Dim StartPosition As Integer
        DotPosition = InStr(1, version, ".", CompareMethod.Binary)
        Major = CShort(Left(version, DotPosition - 1))
        StartPosition = DotPosition + 1
        DotPosition = InStr(StartPosition, version, ".", CompareMethod.Binary)
        Minor = CShort(Mid(version, StartPosition, DotPosition - StartPosition))
        Revision = CShort(Right(version, Len(version) - DotPosition))
    End Sub

    ''' <summary>
    ''' Copy un Model de Ixnorel Ecologique
    ''' </summary>
    ''' <param name="SubDirectory"></param>
    ''' <param name="File"></param>
    Sub CopyModel(ByRef SubDirectory As String, ByRef File As String)
        ' MODEL is concatenated directly with SubDirectory. For example, SubDirectory INI and File
        ' a.ini copy G7Path\MODELINI\a.ini to GPath\INI\a.ini, overwriting any existing file. All
        ' errors are ignored.
        On Error Resume Next
        Dim SourcePath As String
        Dim DestinPath As String
        SourcePath = G7Path & "\MODEL" & SubDirectory & "\" & File
        DestinPath = GPath & "\" & SubDirectory & "\" & File
        FileCopy(SourcePath, DestinPath)
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Copy un Model d'un SubDirectory vers la LocalDB
    ''' </summary>
    ''' <param name="SubDirectory"></param>
    ''' <param name="File"></param>
    Sub CopyModelLocal(ByRef SubDirectory As String, ByRef File As String)
        ' Same source naming as CopyModel, but the target is under GLocalPath. Errors such as a
        ' missing source are ignored.
        On Error Resume Next
        Dim SourcePath As String
        Dim DestinPath As String

        SourcePath = G7Path & "\MODEL" & SubDirectory & "\" & File
        DestinPath = GLocalPath & "\" & SubDirectory & "\" & File
        FileCopy(SourcePath, DestinPath)

        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Copy Model file from G7 MODELADMIN To <GLocalPath>\Admin
    ''' </summary>
    ''' <param name="File"></param>
    Sub CopyModelAdminLocal(ByVal File As String)
        ' Any copy error is swallowed silently, with no log entry.
        Dim sSourcePath As String = G7Path & "\ModelAdmin\" & File
        Dim sDestinationPath As String = GLocalPath & "\Admin\" & File

        Try
            FileCopy(sSourcePath, sDestinationPath)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Copy Model file from G7\ModelAdmin to GCurrentPath\Admin 
    ''' </summary>
    Public Sub CopyModelAdminToCurrentPath()

        ' Despite its name, sAdminSourcePath is the destination folder under GCurrentPath. The
        ' model GAdmin.mdb is copied only when none exists, so an existing admin database is never
        ' replaced.
        Dim sAdminSourcePath = Path.Combine(GCurrentPath, "Admin")
        Dim sGAdminSourceFile = Path.Combine(sAdminSourcePath, "GAdmin.mdb")

        ' If Admin\GAdmin.mdb not exists
        If File.Exists(sGAdminSourceFile) = False Then

            Dim sSourcePath As String = Path.Combine(G7Path, "ModelAdmin", "GAdmin.mdb")
            Dim sDestinationPath As String = sGAdminSourceFile

            Try
                Directory.CreateDirectory(sAdminSourcePath)
                File.Copy(sSourcePath, sDestinationPath)
            Catch ex As Exception
                ' When the copy fails, the season dates are not touched, because there may be no
                ' database to update.
                WriteLog("CopyModelAdminCurrent Error: " + ex.ToString())
                Exit Sub
            End Try

            ' Update Season Date in GAdmin.mdb
            UpdateSeasonDate()
        End If

    End Sub
    ''' <summary>
    ''' Read Season Code from GSeason.ini
    ''' </summary>
    ''' <param name="path"></param>
    Private Function ReadSeasonCode(ByVal path As String) As String
        ' Returns an empty string when the file or the Season/Code value is missing. Main then
        ' skips every season-specific step.
        Dim VConfig As New GBasic.GConfig
        Dim SeasonCode As String
        SeasonCode = String.Empty
        VConfig.Init(path)
        VConfig.ReadString("Season", "Code", "", SeasonCode, False)
        Return SeasonCode
    End Function

    ' read the version in both G7Path\ModelLocalINI and GLocalDB\version.ini
    ' the version in the group files is willingly not read,
    ' they always come from the model there is no reason to treat them differently
    Private Function ReadVersion(ByVal path As String) As String
        ' path is a folder, and the file read is always its GDevice.INI. A missing file gives an
        ' empty string, which Main treats as no version.
        Dim FileName As String

        FileName = IO.Path.Combine(path, "GDevice.INI")
        If IO.File.Exists(FileName) = False Then
            Return ""
        End If
        Dim VConfig As New GBasic.GConfig
        Dim AppVersion As String
        VConfig.Init(FileName)
        AppVersion = Nothing

        VConfig.ReadString("Ixnorel", "Version", "", AppVersion, False)
        Return AppVersion
    End Function


    ' copy recurively
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)> Sub CopyAll(ByRef Source As String, ByRef Destin As String)
        ' The MkDir error is ignored so an existing destination is reused.
        Dim RelativeFile As String
        Dim RelativeDirectory As String = String.Empty
        Dim DestinationDirectory As String
        Dim Directory As New GBasic.GDirectory
        Dim result As Boolean

        On Error Resume Next
        MkDir(Destin)
        On Error GoTo 0

        ' d'abord les fichiers
        RelativeFile = Dir(Source & "\*.*", vbNormal)
        If RelativeFile <> "" Then
            Do
                FileCopy(Source & "\" & RelativeFile, Destin & "\" & RelativeFile)
                RelativeFile = Dir()
            Loop While RelativeFile <> ""
        End If

        ' ensuite les sous répertoires
        Directory.Root = Source
        result = Directory.FindFirstSubDirectory(RelativeDirectory)
        While (result = True)
            ' The arithmetic relies on RelativeDirectory starting with Source. For example, Source
            ' C:\M and subfolder C:\M\X keep the trailing \X, which is appended to Destin.
            DestinationDirectory = Destin & Right(RelativeDirectory, Len(RelativeDirectory) - Len(Source))
            CopyAll(RelativeDirectory, DestinationDirectory)
            result = Directory.FindNextSubDirectory(RelativeDirectory)
        End While

    End Sub

    ' Update Version in all .MDB
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)> Private Sub UpdateVersionMDB(ByRef Root As String, ByRef Recursive As Boolean)
        ' Opens each .mdb in Root and writes NewVersion and today's date into its version table.
        ' Single quotes are doubled to keep the SQL literal valid. Open and update failures are
        ' not reported, and each connection is disposed before moving on.
        Dim MyDBDAO As GVMDBDAO
        Dim RelativeFile As String
        Dim RelativeDirectory As String = String.Empty
        Dim sql As String
        Dim Directory As New GBasic.GDirectory
        Dim result As Boolean
        Dim MyDate As New GBasic.GBDate

        MyDate.Value = Now

        ' d'abord les fichiers
        RelativeFile = Dir(Root & "\*.mdb", vbNormal)
        If RelativeFile <> "" Then
            Do
                MyDBDAO = New GVMDBDAO
                result = MyDBDAO.Init(Root & "\" & RelativeFile)
                If result Then
                    sql = "UPDATE IXNOREL set VersionNumber='" & Replace(NewVersion, "'", "''") & "', " _
                    & "VersionDate=" & MyDate.DateVBtoSQL(GBasic.GDeclaration.EDBDriverType.EAccess)
                    result = MyDBDAO.ExecuteQuery(sql)
                End If
                MyDBDAO.Dispose()
                RelativeFile = Dir()
            Loop While RelativeFile <> ""
        End If

        ' Subfolders are visited only after the file loop has finished with Dir(), for the same
        ' shared-state reason as in CopyAll.
        If Recursive = True Then
            Directory.Root = Root
            result = Directory.FindFirstSubDirectory(RelativeDirectory)
            While (result = True)
                UpdateVersionMDB(RelativeDirectory, Recursive)
                result = Directory.FindNextSubDirectory(RelativeDirectory)
            End While
        End If
    End Sub

    ' Update Version in all .INI
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)> Private Sub UpdateVersionINI(ByRef Root As String, ByRef Recursive As Boolean)
        Dim VConfig As GBasic.GConfig
        Dim RelativeFile As String
        Dim RelativeDirectory As String = String.Empty
        Dim Directory As New GBasic.GDirectory
        Dim result As Boolean

        ' d'abord les fichiers
        RelativeFile = Dir(Root & "\*.INI", vbNormal)
        If RelativeFile <> "" Then
            Do
                ' Files whose names begin with HS2LASTID are skipped; UCase makes this prefix test
                ' case-insensitive. Every other .INI gets its Version key set to NewVersion.
                If UCase(Left(RelativeFile, Len("HS2LASTID"))) <> "HS2LASTID" Then
                    VConfig = New GBasic.GConfig
                    VConfig.Init(Root & "\" & RelativeFile)
                    result = VConfig.WriteString("Ixnorel", "Version", NewVersion)
                End If
                RelativeFile = Dir()
            Loop While RelativeFile <> ""
        End If

        If Recursive = True Then
            Directory.Root = Root
            result = Directory.FindFirstSubDirectory(RelativeDirectory)
            While (result = True)
                UpdateVersionINI(RelativeDirectory, Recursive)
                result = Directory.FindNextSubDirectory(RelativeDirectory)
            End While
        End If
    End Sub

    ' Supprimer tout un répertoire
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)> Sub DeleteAllDirectory(ByVal Root As String)
        ' Deletes the files first, then recurses into subfolders, then removes the now-empty
        ' folder. Only the RmDir error is ignored.
        Dim RelativeFile As String
        Dim RelativeDirectory As String = String.Empty
        Dim Directory As New GBasic.GDirectory
        Dim result As Boolean

        ' d'abord les fichiers
        RelativeFile = Dir(Root & "\*.*", vbNormal)
        If RelativeFile <> "" Then
            Do
                Kill(Root & "\" & RelativeFile)
                RelativeFile = Dir()
            Loop While RelativeFile <> ""
        End If

        ' ensuite les sous répertoires
        Directory.Root = Root
        result = Directory.FindFirstSubDirectory(RelativeDirectory)
        While (result = True)
            DeleteAllDirectory(RelativeDirectory)
            result = Directory.FindNextSubDirectory(RelativeDirectory)
        End While

        '  puis on supprime le répertoire sans gérer l'erreur 
        On Error Resume Next
        RmDir(Root)
        On Error GoTo 0

    End Sub

    ' supprimer un fichier
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)> Sub DeleteFile(ByRef File As String)
        ' Deletes File only when Dir finds it, and any error is ignored.
        On Error Resume Next
        If Dir(File, vbNormal) <> "" Then
            Kill(File)
        End If
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Indexing a Collection with a missing key raises an error, which this handler turns into
    ''' Nothing.
    ''' </summary>
    Function FindColItem(ByRef Col As Collection, ByRef sKey As String) As Object
        On Error GoTo Err_Handler
        FindColItem = Col(sKey)
        Exit Function
Err_Handler:
        FindColItem = Nothing
        Exit Function
    End Function

    ''' <summary>
    ''' File.AppendAllText does not create folders, so the log depends on InitLog having created
    ''' Log. Any failure is swallowed so logging never stops the run.
    ''' </summary>
    Public Sub WriteLog(msg As String)
        Try
            Dim LogFicPath As String = GLocalPath & "\Log\G7Version.log"
            System.IO.File.AppendAllText(LogFicPath, msg & vbCrLf)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A format string whose placeholders do not match params raises an error. The raw format is
    ''' then logged with a marker instead.
    ''' </summary>
    Public Sub WriteLog(format As String, ParamArray params As Object())
        Try
            WriteLog(String.Format(format, params))
        Catch ex As Exception
            WriteLog(format + " - BAD FORMAT STRING!")
        End Try
    End Sub


    ''' <summary>
    ''' MkDir fails harmlessly when Log exists, and Kill fails harmlessly when there is no log,
    ''' because both errors are ignored.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)> Public Sub InitLog(ByVal bReset As Boolean)
        On Error Resume Next
        MkDir(GLocalPath & "\Log")
        If bReset Then
            Kill(GLocalPath & "\Log\G7Version.log")
        End If
    End Sub

    ''' <summary>
    ''' Applique une modification à tous les fichiers GUISALE.INI
    ''' même chose pour l'update de la table des versions de la ixnorel
    ''' </summary>
    ''' <param name="MyFunc"></param>
    Public Sub UpdateAllGuiSaleIni(MyFunc As MakeUpdateGuiSaleIni)

        ' Applies MyFunc to three targets: the root GUISALE.INI, the season GUISALE.INI, and every
        ' .INI found recursively under the season's GUISALE folder.
        BasicUpdateGUISALEINI(GLocalPath & "\LocalIni\GUISALE.INI", MyFunc)

        If MySeasonCode <> "" Then
            BasicUpdateGUISALEINI(GLocalPath & "\LocalIni\" + MySeasonCode + "\GUISALE.INI", MyFunc)

            UpdateGUISALEINI(GLocalPath & "\LocalIni\" + MySeasonCode + "\GUISALE", MyFunc)
        End If
    End Sub


    ''' <summary>
    ''' Receives a GConfig already initialised on one existing file.
    ''' </summary>
    Delegate Sub MakeUpdateGuiSaleIni(VConfig As GBasic.GConfig)

    ' update the version in all GUISALE.INI and sub
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)> Private Sub UpdateGUISALEINI(Root As String, MyFunc As MakeUpdateGuiSaleIni)
        ' Unlike the root and season files, every .INI under this folder tree is passed to MyFunc,
        ' whatever its name.
        Dim RelativeFile As String
        Dim RelativeDirectory As String = String.Empty
        Dim Directory As New GBasic.GDirectory

        ' d'abord les fichiers
        RelativeFile = Dir(Root & "\*.INI", vbNormal)
        If RelativeFile <> "" Then
            Do
                BasicUpdateGUISALEINI(Root & "\" & RelativeFile, MyFunc)
                RelativeFile = Dir()
            Loop While RelativeFile <> ""
        End If

        ' ensuite les sous répertoires
        Directory.Root = Root
        Dim result As Boolean = Directory.FindFirstSubDirectory(RelativeDirectory)
        While (result = True)
            UpdateGUISALEINI(RelativeDirectory, MyFunc)
            result = Directory.FindNextSubDirectory(RelativeDirectory)
        End While
    End Sub

    ''' <summary>
    ''' A missing file is skipped, so callers may pass paths that do not exist.
    ''' </summary>
    Private Sub BasicUpdateGUISALEINI(filename As String, MyFunc As MakeUpdateGuiSaleIni)
        If System.IO.File.Exists(filename) Then
            Dim VConfig As New GBasic.GConfig
            VConfig.Init(filename)
            MyFunc.Invoke(VConfig)
        End If
    End Sub


    ''' <summary>
    ''' Returns 1 when ActualVersion is newer, -1 when it is older and 0 when equal. It returns 255
    ''' when either string is empty, starts with a dot, or does not have exactly three parts. For
    ''' example, 11.5.0 against 12.0.0 returns -1 at the major part. A non-numeric part makes CInt
    ''' throw.
    ''' </summary>
    Public Function CompareVersion(ActualVersion As String, ModelVersion As String) As Integer
        If ActualVersion = "" OrElse ActualVersion.IndexOf("."c) = 0 Then
            Return 255
        End If
        If ModelVersion = "" OrElse ModelVersion.IndexOf("."c) = 0 Then
            Return 255
        End If
        Dim modelparts() As String = ActualVersion.Split(New [Char]() {"."c})
        If modelparts.Length <> 3 Then Return 255
        Dim actualparts() As String = ModelVersion.Split(New [Char]() {"."c})
        If actualparts.Length <> 3 Then Return 255
        If CInt(modelparts(0)) > CInt(actualparts(0)) Then Return 1
        If CInt(modelparts(0)) < CInt(actualparts(0)) Then Return -1
        If CInt(modelparts(1)) > CInt(actualparts(1)) Then Return 1
        If CInt(modelparts(1)) < CInt(actualparts(1)) Then Return -1
        If CInt(modelparts(2)) > CInt(actualparts(2)) Then Return 1
        If CInt(modelparts(2)) < CInt(actualparts(2)) Then Return -1
        Return 0
    End Function


End Module
