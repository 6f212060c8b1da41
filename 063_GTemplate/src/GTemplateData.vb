' Represents one data template folder under <GB.G7Path>\Templates and applies it to the local
' installation. GetAllTemplates scans those folders once and caches the ones that Load accepts.
' Load requires Template.txt, the mandatory .mdb files and a single Company row in GData.mdb,
' whose code it keeps. ApplyTemplate copies the template's databases, device configuration and
' cash desk preferences into place, and runs the version programs when GData.mdb's version differs
' from the running one. Then, if the requested company code differs from the template's, it
' rewrites that code in each copied database and in GDevice.ini.
Imports System.IO
Imports System.Text
Imports GBasicCS
Imports GBasic

''' <summary>
''' A template define a set of datas that can be copied to the system folders.
''' Files example:
''' <pre>
''' \GTemplate\TempTemplateA\Template.txt
''' \GTemplate\TempTemplateA\GPath\GData.mdb
''' \GTemplate\TempTemplateA\GPath\GSafe.mdb
''' \GTemplate\TempTemplateA\GPath\SysaLixControl.mdb
''' \GTemplate\TempTemplateA\DeviceConfiguration\GDevice.ini
''' \GTemplate\TempTemplateA\CashDeskPreferences\001\GUIResaPreference.ini
''' </pre>
''' </summary>
''' <remarks>Only two items are updatable with the template data,
''' The company code in the company script file,
''' and the Company code in the GDevice.ini file
''' </remarks>
Public Class GTemplateData
    ''' <summary>
    ''' Subfolder names inside a template folder.
    ''' </summary>
    Private Const FOLDER_GPath As String = "GPath"
    Private Const FOLDER_DeviceConfiguration As String = "DeviceConfiguration"
    Private Const FOLDER_CashDeskPreferences As String = "CashDeskPreferences"

    Private _folder As String
    Private _name As String
    Private _description As String
    ''' <summary>
    ''' Company.Code read from the template's GData.mdb by Load, trimmed; ApplyTemplate compares it
    ''' with the requested code.
    ''' </summary>
    Private _companyCode As String

    ''' <summary>
    ''' Filled by the first GetAllTemplates call and returned unchanged afterwards, so template
    ''' folders added later are not seen while the process runs.
    ''' </summary>
    Private Shared _allTemplates As GTemplateData()

    ''' <summary>
    ''' Instances come only from Load, which validates the folder before returning one.
    ''' </summary>
    Private Sub New(ByVal templateFolder As String)
        _folder = templateFolder
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return _name
        End Get
    End Property

    Public ReadOnly Property Description As String
        Get
            Return _description
        End Get
    End Property

    ''' <summary>
    ''' The template will be copied in the GPath when it is applied; then, the Company.Code will be changed
    ''' </summary>
    ''' <param name="newCompanyCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ApplyTemplate(ByVal newCompanyCode As String) As Boolean

        ''REM> Copy the template files
        If Not CopyTemplateFiles(newCompanyCode) Then
            Return False
        End If
        ' An unreadable GData.mdb yields an empty string, which also counts as different from
        ' GB.GetVersionNumber.
        Dim version1 As String = GetMdbFileVersion(Path.Combine(_folder, "GPath\GData.mdb"))
        If version1 <> GB.GetVersionNumber Then
            ' The template's version is written as VERSION in INI\GBasic.ini. The two version
            ' programs then run one after the other, and each is waited for before the next step.
            Dim cfg As New GConfig(Path.Combine(GB.GPath, "INI\GBasic.ini"))
            cfg.WriteString("IXNOREL", "VERSION", version1)
            Dim PID As Integer = Shell(GGBasic.GetExePath() & "\" & "G7Version.exe -admin", AppWinStyle.NormalFocus, False)
            GB.FSystem.WaitForEndOfProcess(PID)
            PID = Shell(GGBasic.GetExePath() & "\" & "GVersion.exe -admin", AppWinStyle.NormalFocus, False)
            GB.FSystem.WaitForEndOfProcess(PID)
        End If

        ''REM> Change the Company.Code
        If _companyCode <> newCompanyCode Then
            If Not ChangeCompany(_companyCode, newCompanyCode) Then
                Return False
            End If
        End If
        Return True

    End Function

    ''' <summary>
    ''' Order of copying: every .mdb from the template's GPath folder to &lt;GB.GPath&gt;\DB, then
    ''' GDevice.ini if the template has one, then the whole CashDeskPreferences tree into the folder
    ''' for companyCode. The first copy that fails returns False and leaves the earlier copies in
    ''' place.
    ''' </summary>
    Private Function CopyTemplateFiles(ByVal companyCode As String) As Boolean
        Dim dbFiles() As String = GetGPathTemplateFiles()
        For Each dbfile As String In dbFiles
            If Not GB.CopyFile(dbfile, MakeGPathDestinationFile(dbfile), False) Then
                Return False
            End If
        Next
        Dim tmpl As String = GetDeviceConfigurationTemplateFile()
        If Not String.IsNullOrEmpty(tmpl) Then
            ' The season's LocalIni folder is created first; CreateDirectory does nothing when it
            ' already exists.
            Directory.CreateDirectory(GetDeviceConfigurationDestinationFolder())
            If Not GB.CopyFile(tmpl, GetDeviceConfigurationDestinationFile, False) Then
                Return False
            End If
        End If
        Dim cashdeskFolder As String = GetCashDeskPreferencesDestinationFolder(companyCode)
        ' CreateDirectory also creates any missing parents, such as GUISale.
        Directory.CreateDirectory(cashdeskFolder)
        If Not GB.CopyAllDirectory(GetCashDeskPreferenceTemplateFolder(), cashdeskFolder, "*.*", True) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Each template .mdb is matched with its copy in &lt;GB.GPath&gt;\DB and processed by a fresh
    ''' GScript, whose model script is loaded before the codes change. GDevice.ini is then
    ''' rewritten.
    ''' </summary>
    Private Function ChangeCompany(ByVal oldCompanyCode As String, ByVal newCompanyCode As String) As Boolean
        Dim dbFiles() As String = GetGPathTemplateFiles()
        For Each tmpl As String In dbFiles
            Dim fn As String = New FileInfo(tmpl).Name
            Dim destFilename As String = Path.Combine(GB.GPath, "DB\" & fn)
            Dim script As New GScript
            ' Dropping the last four characters removes .mdb, e.g. GSafe.mdb gives GSafe, which
            ' LoadScript turns into ModelDB\CGSafe.JPA.
            Dim dbName As String = fn.Substring(0, fn.Length - 4)
            ' A script that cannot be loaded, or a change that fails, stops the loop here, and
            ' databases processed earlier keep the new code.
            If Not script.LoadScript(dbName) Then
                Return False
            End If
            If Not script.ChangeCompany(destFilename, oldCompanyCode, newCompanyCode) Then
                Return False
            End If
        Next
        Dim destFile As String = GetDeviceConfigurationDestinationFile()
        If File.Exists(destFile) Then
            Dim txt As String = File.ReadAllText(destFile)
            ' Only a Company= line with CRLF on both sides is replaced, so such a line on the
            ' file's first or last line is not matched. The result is written back as Unicode.
            txt = txt.Replace(vbCrLf & "Company=" & oldCompanyCode & vbCrLf, vbCrLf & "Company=" & newCompanyCode & vbCrLf)
            File.WriteAllText(destFile, txt, Encoding.Unicode)
        End If
        Return True
    End Function

    Private Function GetGPathTemplateFolder() As String
        Return Path.Combine(_folder, FOLDER_GPath)
    End Function

    Private Function GetGPathTemplateFiles() As String()
        ' Only the top level of the GPath folder is searched.
        Return Directory.GetFiles(GetGPathTemplateFolder, "*.mdb")
    End Function

    Private Function MakeGPathDestinationFile(ByVal templateFile As String) As String
        Dim fn As String = New FileInfo(templateFile).Name
        Return Path.Combine(GB.GPath, "DB\" & fn)
    End Function

    Private Function GetDeviceConfigurationTemplateFile() As String
        Dim inifn As String = Path.Combine(_folder, "DeviceConfiguration\GDevice.ini")
        If Not File.Exists(inifn) Then
            ' The empty string means the template has no GDevice.ini; callers test for it with
            ' IsNullOrEmpty.
            Return ""
        End If
        Return inifn
    End Function

    Private Function GetDeviceConfigurationDestinationFolder() As String
        ' Per-season folder <GB.GLocalPath>\LocalIni\<GB.ActiveSeasonCode>, which holds
        ' GDevice.ini.
        Return Path.Combine(GB.GLocalPath, "LocalIni\" & GB.ActiveSeasonCode)
    End Function

    Private Function GetDeviceConfigurationDestinationFile() As String
        Return Path.Combine(GetDeviceConfigurationDestinationFolder, "GDevice.ini")
    End Function

    Private Function GetCashDeskPreferenceTemplateFolder() As String
        Return Path.Combine(_folder, FOLDER_CashDeskPreferences)
    End Function

    Private Function GetCashDeskPreferenceTemplateFiles() As String()
        ' Searches every subfolder, so .ini files in per-desk folders such as 001 are included.
        Return Directory.GetFiles(GetCashDeskPreferenceTemplateFolder, "*.ini", SearchOption.AllDirectories)
    End Function

    Private Function GetCashDeskPreferencesDestinationFolder(ByVal companyCode As String) As String
        ''REM> C:\GPath\LocalIni\001\GUISale\90001
        Return Path.Combine(GB.GLocalPath, "LocalIni\" & GB.ActiveSeasonCode & "\GUISale\" & companyCode)
    End Function

    ''' <summary>
    ''' Passes only if every GPath database, GDevice.ini when present, and every cash desk .ini
    ''' carry the running version number; the first mismatch or unreadable file returns False.
    ''' </summary>
    Private Function CheckFileVersion() As Boolean
        ''REM> Files in GPath
        Dim dbFiles() As String = GetGPathTemplateFiles()
        For Each dbfile As String In dbFiles
            Dim version As String = GetMdbFileVersion(dbfile)
            If String.IsNullOrEmpty(version) Then
                Return False
            End If
            If version <> GB.GetVersionNumber Then
                TraceError("Invalid file <" & dbfile & "> : Wrong Version Number " & version)
                Return False
            End If
        Next

        Dim initmpl As String = GetDeviceConfigurationTemplateFile()
        If Not String.IsNullOrEmpty(initmpl) Then
            If Not CheckIniFileVersion(initmpl) Then
                Return False
            End If
        End If

        Dim iniFiles() As String = GetCashDeskPreferenceTemplateFiles()
        For Each inifile As String In iniFiles
            If Not CheckIniFileVersion(inifile) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns the trimmed VersionNumber, or an empty string after tracing when the file cannot be
    ''' opened or the query fails.
    ''' </summary>
    Private Function GetMdbFileVersion(ByVal filename As String) As String
        Dim mdb As New GMDBAdoOleDb
        If Not mdb.InitJet(filename) Then
            TraceError("GetMdbFileVersion: Cannot open file <" & filename & "> : " & GB.Error.ToString)
            Return ""
        End If
        Dim rs As GMDBResultSet = Nothing
        Dim nbLines As Integer = 0
        ' The Ixnorel table must hold exactly one row.
        If Not mdb.ExecuteQueryWithResult("SELECT VersionNumber FROM Ixnorel", rs, nbLines) OrElse nbLines <> 1 Then
            TraceError("GetMdbFileVersion: Invalid file <" & filename & "> : Cannot read Version Number")
            Return ""
        End If
        Return CStr(rs.rdoColumns("VersionNumber").Value).Trim
    End Function

    ''' <summary>
    ''' Stores the trimmed Code of the only Company row in the template's GData.mdb; zero or several
    ''' rows make Load reject the template.
    ''' </summary>
    Private Function ReadTemplateCompanyCode() As Boolean
        Dim mdb As New GMDBAdoOleDb
        Dim filename As String = Path.Combine(_folder, "GPath\GData.mdb")
        If Not mdb.InitJet(filename) Then
            TraceError("GetTemplateCompanyCode: Cannot open file <" & filename & "> : " & GB.Error.ToString)
            Return False
        End If
        Dim rs As GMDBResultSet = Nothing
        Dim nbLines As Integer = 0
        If Not mdb.ExecuteQueryWithResult("SELECT Code FROM Company", rs, nbLines) OrElse nbLines <> 1 Then
            TraceError("GetTemplateCompanyCode: Invalid file <" & filename & "> :  Company not found")
            Return False
        End If
        _companyCode = CStr(rs.rdoColumns("Code").Value).Trim
        Return True
    End Function

    ''' <summary>
    ''' A missing VERSION key reads as an empty string and therefore fails the comparison with the
    ''' running version.
    ''' </summary>
    Private Function CheckIniFileVersion(ByVal filename As String) As Boolean
        Dim cfg As New GConfig(filename)
        Dim version As String = ""
        If Not cfg.ReadString("IXNOREL", "VERSION", "", version, False) OrElse version <> GB.GetVersionNumber Then
            TraceError("Invalid file <" & filename & "> : Wrong Version Number " & version)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Every listed file must exist in the template's GPath folder, and the first missing one is
    ''' traced and rejects the template.
    ''' </summary>
    Private Function CheckMandatoryFiles() As Boolean
        Dim mandatoryFiles() As String = {
        "gdata.mdb",
        "gsafe.mdb",
        "gdcblock.mdb",
        "braledor.mdb",
        "gdccomm.mdb",
        "gsdcontrol.mdb",
        "gcard.mdb",
        "ggcardsystem.mdb",
        "gtempo.mdb",
        "gclub.mdb",
        "gardavan.mdb",
        "gaction.mdb",
        "ghobbies.mdb",
        "selsaren.mdb",
        "gfreetime.mdb",
        "RallaVel.mdb",
        "SYSALIXRide.mdb",
        "GACDTA.mdb"
        }
        For Each fn As String In mandatoryFiles
            Dim fndest As String = "GPath\" & fn
            If Not File.Exists(Path.Combine(_folder, fndest)) Then
                TraceError("Missing mandatory file <" & fndest & ">")
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Prefixes the message with the template folder's name so each trace line identifies its
    ''' template.
    ''' </summary>
    Private Sub TraceError(ByVal msg As String)
        MyTrace.Print(TraceLevel.Error, "Template <" & New DirectoryInfo(_folder).Name & "> - " & msg)
    End Sub

    Private Sub TraceError(ByVal format As String, ByVal ParamArray params() As Object)
        TraceError(String.Format(format, params))
    End Sub

    ''' <summary>
    ''' The first line of Template.txt is the name and the rest is the description. After CRLF
    ''' becomes LF and outer LFs are trimmed, Ski CRLF Winter set CRLF v2 gives name Ski and
    ''' description Winter set CRLF v2. A name that is empty after trimming spaces falls back to the
    ''' folder name.
    ''' </summary>
    Private Function ReadInfoFile() As Boolean
        Dim fninfo As String = Path.Combine(_folder, "Template.txt")
        If Not File.Exists(fninfo) Then
            TraceError("Description file <{0}> is missing", "Template.txt")
            Return False
        End If
        Dim txt As String = File.ReadAllText(fninfo)
        txt = txt.Replace(vbCrLf, vbLf).Trim(ControlChars.Lf)
        Dim idx As Integer = txt.IndexOf(ControlChars.Lf)
        If idx > 0 Then
            _name = txt.Substring(0, idx)
            _description = txt.Substring(idx + 1).Replace(vbLf, vbCrLf)
        Else
            _name = txt
            _description = ""
        End If
        _name = _name.Trim(" "c)
        If String.IsNullOrEmpty(_name) Then
            _name = New DirectoryInfo(_folder).Name
        End If
        Return True
    End Function

    Public Overrides Function ToString() As String
        Return _name
    End Function

    ''' <summary>
    ''' After the first call the cached array is returned. Folders that Load rejects are skipped, so
    ''' the array can be empty, and Directory.GetDirectories throws if the Templates folder does not
    ''' exist.
    ''' </summary>
    Public Shared Function GetAllTemplates() As GTemplateData()
        If _allTemplates IsNot Nothing Then
            Return _allTemplates
        End If
        Dim dirs() As String = Directory.GetDirectories(Path.Combine(GB.G7Path, "Templates"))
        Dim dataTemplates As New List(Of GTemplateData)
        For Each dir As String In dirs
            Dim dtempl As GTemplateData = GTemplateData.Load(dir)
            If dtempl IsNot Nothing Then
                dataTemplates.Add(dtempl)
            End If
        Next
        _allTemplates = dataTemplates.ToArray()
        Return _allTemplates
    End Function

    ''' <summary>
    ''' Checks run in order: description file, mandatory databases, then company code. Any failure
    ''' returns Nothing after tracing.
    ''' </summary>
    Public Shared Function Load(ByVal tdir As String) As GTemplateData
        Dim templ As New GTemplateData(tdir)
        If Not templ.ReadInfoFile() Then
            Return Nothing
        End If
        If Not templ.CheckMandatoryFiles() Then
            Return Nothing
        End If
        If Not templ.ReadTemplateCompanyCode() Then
            Return Nothing
        End If
        Return templ
    End Function


End Class
