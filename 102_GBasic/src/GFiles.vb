Option Strict Off
Option Explicit On

Imports System.IO
Imports Microsoft.Win32

''' <summary>
''' An ODBC data source: its name, its kind (BaseType) and where its data is (an Access file, or
''' a server and database). Find reads the data sources the ODBC driver manager knows (odbc.ini);
''' AddNew and Save write one into the user's odbc.ini, Delete removes it from there.
''' </summary>
Public Class GDsn
    Public Property Name() As String = ""
    Public Property BaseType() As EDBDriverType = EDBDriverType.ESQLServer
    Public Property FileName() As String = ""
    Public Property Server() As String = ""
    Public Property Database() As String = ""

    Private Shared Function IniFiles() As String()
        Dim files As New List(Of String)
        Dim sys As String = Environment.GetEnvironmentVariable("ODBCSYSINI")
        files.Add(If(String.IsNullOrEmpty(sys), "/etc", sys) & "/odbc.ini")
        files.Add(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), ".odbc.ini"))
        Dim user As String = Environment.GetEnvironmentVariable("ODBCINI")
        If Not String.IsNullOrEmpty(user) Then files.Add(user)
        Return files.ToArray()
    End Function
    Private Shared Function UserIni() As GConfig
        Return New GConfig(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), ".odbc.ini"))
    End Function

    Public Sub InitAccess(ByVal Name As String, ByVal FileName As String)
        Me.Name = Name
        Me.FileName = FileName
        BaseType = EDBDriverType.EAccess
    End Sub
    Public Sub InitSQLServer(ByVal Name As String, ByVal Server As String, ByVal Database As String)
        Me.Name = Name
        Me.Server = Server
        Me.Database = Database
        BaseType = EDBDriverType.ESQLServer
    End Sub
    Public Shared Function MakeDsnAccess(ByVal Name As String, ByVal FileName As String) As GDsn
        Dim d As New GDsn()
        d.InitAccess(Name, FileName)
        Return d
    End Function
    Public Shared Function MakeDsnSQLServer(ByVal Name As String, ByVal Server As String, ByVal Database As String) As GDsn
        Dim d As New GDsn()
        d.InitSQLServer(Name, Server, Database)
        Return d
    End Function

    ''' <summary>Whether the data source Name exists; BaseType receives its kind.</summary>
    Public Function Find(ByVal Name As String, ByRef BaseType As EDBDriverType) As Boolean
        For Each f As String In IniFiles()
            Dim ini As New GConfig(f)
            Dim driver As String = Nothing
            If ini.ReadString(Name, "Driver", "", driver) AndAlso driver <> "" Then
                Me.Name = Name
                Dim d As String = driver.ToLowerInvariant()
                Me.BaseType = If(d.Contains("access") OrElse d.Contains("odbcjt") OrElse d.Contains("sqlite"), EDBDriverType.EAccess, EDBDriverType.ESQLServer)
                ini.ReadString(Name, "DBQ", "", FileName)
                If FileName = "" Then ini.ReadString(Name, "Database", "", FileName)
                ini.ReadString(Name, "Servername", "", Server)
                ini.ReadString(Name, "Database", "", Database)
                BaseType = Me.BaseType
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>The data source Name as found; Nothing when it doesn't exist.</summary>
    Public Shared Function GetDSN(ByVal Name As String) As GDsn
        Dim d As New GDsn()
        Dim t As EDBDriverType
        If d.Find(Name, t) Then Return d
        Return Nothing
    End Function

    ''' <summary>Writes the data source (an existing one of the same name is kept as it is unless Replace).</summary>
    Public Function AddNew(Optional ByVal Replace As Boolean = False) As Boolean
        Dim t As EDBDriverType
        If Not Replace AndAlso New GDsn().Find(Name, t) Then Return True
        Dim ini As GConfig = UserIni()
        If BaseType = EDBDriverType.EAccess Then
            ' An Access database is a SQLite file here (the Jet stand-in, stubs/DAO), reached by the SQLite ODBC driver.
            Return ini.WriteString(Name, "Driver", "SQLite3") AndAlso ini.WriteString(Name, "Database", FileName.Replace("\"c, Path.DirectorySeparatorChar))
        End If
        Return ini.WriteString(Name, "Driver", "SQL Server") AndAlso ini.WriteString(Name, "Servername", Server) AndAlso ini.WriteString(Name, "Database", Database)
    End Function
    Public Function Save(Optional ByVal Replace As Boolean = False) As Boolean
        Return AddNew(Replace)
    End Function
    Public Function Delete(Optional ByVal Confirm As Boolean = False) As Boolean
        Return UserIni().DeleteSection(Name)
    End Function
End Class

''' <summary>A log file: lines appended with the time, read back whole.</summary>
Public Class GLogFile
    Private mvarFileName As String = ""

    Public Function Init(ByVal FileName As String) As Boolean
        mvarFileName = FileName
        Try
            Dim dir As String = Path.GetDirectoryName(FileName)
            If dir <> "" Then Directory.CreateDirectory(dir)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>Appends Text, after the date and time when WithDate; NewLine ends the line.</summary>
    Public Function Log(ByVal Text As String, Optional ByVal WithDate As Boolean = True, Optional ByVal NewLine As Boolean = True) As Boolean
        Try
            Dim line As String = If(WithDate, Now.ToString("yyyy-MM-dd HH:mm:ss") & " ", "") & Text & If(NewLine, Environment.NewLine, "")
            File.AppendAllText(mvarFileName, line)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function GetFilePath() As String
        Return mvarFileName
    End Function
    ''' <summary>Empties the log.</summary>
    Public Sub Reset()
        Try
            File.WriteAllText(mvarFileName, "")
        Catch ex As Exception
        End Try
    End Sub
    Public Sub CloseLog()
    End Sub
    ''' <summary>The whole log; False when it holds nothing.</summary>
    Public Function GetText(ByRef Text As String) As Boolean
        Text = If(File.Exists(mvarFileName), File.ReadAllText(mvarFileName), "")
        Return Text <> ""
    End Function
End Class

''' <summary>A folder (Root) and the walk over its sub-folders.</summary>
Public Class GDirectory
    Public Property Root() As String = ""
    Private mvarSubs As String()
    Private mvarIndex As Integer

    Public Function Create() As Boolean
        Return GBGlobal.Instance.MakeDirectory(Root)
    End Function
    ''' <summary>Whether Root exists (and, with Create, creates it when it doesn't).</summary>
    Public Function IsAccessible(Optional ByVal Create As Boolean = False) As Boolean
        If Directory.Exists(Root) Then Return True
        Return Create AndAlso Me.Create()
    End Function
    ''' <summary>The first sub-folder's name (relative to Root); False when there is none.</summary>
    Public Function FindFirstSubDirectory(ByRef RelativeDirectory As String) As Boolean
        mvarSubs = If(Directory.Exists(Root), Directory.GetDirectories(Root), New String() {})
        Array.Sort(mvarSubs, StringComparer.OrdinalIgnoreCase)
        mvarIndex = -1
        Return FindNextSubDirectory(RelativeDirectory)
    End Function
    Public Function FindNextSubDirectory(ByRef RelativeDirectory As String) As Boolean
        If mvarSubs Is Nothing OrElse mvarIndex + 1 >= mvarSubs.Length Then Return False
        mvarIndex += 1
        RelativeDirectory = Path.GetFileName(mvarSubs(mvarIndex))
        Return True
    End Function
End Class

''' <summary>A drive or folder (Value) that data is carried on.</summary>
Public Class GDrive
    Public Property Value() As String = ""
    ''' <summary>Whether the drive is there; Message tells the user when it isn't.</summary>
    Public Function IsAccessible(ByVal Message As Boolean, ByVal Write As Boolean, ByVal Wait As Boolean) As Boolean
        Dim ok As Boolean = Value <> "" AndAlso Directory.Exists(Value)
        If Not ok AndAlso Message Then MsgBox(Value, MsgBoxStyle.Exclamation)
        Return ok
    End Function
End Class

''' <summary>A file (Path).</summary>
Public Class GBasicFile
    Public Property Path() As String = ""
    Public Function IsAccessible(Optional ByVal Message As Boolean = False) As Boolean
        Dim ok As Boolean = File.Exists(Path)
        If Not ok AndAlso Message Then MsgBox(Path, MsgBoxStyle.Exclamation)
        Return ok
    End Function
    ''' <summary>Copies the file to Destination (over it when Overwrite).</summary>
    Public Function Copy(ByVal Destination As String, ByVal Overwrite As Boolean) As Boolean
        Return GBGlobal.Instance.CopyFile(Path, Destination, Not Overwrite)
    End Function
    Public Function GetName() As String
        Return IO.Path.GetFileName(Path.Replace("\", "/"))
    End Function
    ''' <summary>The folder of the file (Path without its name).</summary>
    Public Function GetDirPath() As String
        Dim i As Integer = Path.LastIndexOfAny(New Char() {"\"c, "/"c})
        Return If(i < 0, "", Path.Substring(0, i))
    End Function
End Class

''' <summary>A registry key (Hkey root and Path) read by value name.</summary>
Public Class GRegistry
    Public Property Hkey() As HKEY_REGISTRY = HKEY_REGISTRY.HKEY_NONE
    Public Property Path() As String = ""

    Private Function Root() As RegistryKey
        Select Case Hkey
            Case HKEY_REGISTRY.HKEY_CLASSES_ROOT : Return Registry.ClassesRoot
            Case HKEY_REGISTRY.HKEY_CURRENT_USER : Return Registry.CurrentUser
            Case HKEY_REGISTRY.HKEY_USERS : Return Registry.Users
            Case Else : Return Registry.LocalMachine
        End Select
    End Function
    ''' <summary>The text value Name of the key; False when the key or the value is absent.</summary>
    Public Function ReadString(ByVal Name As String, ByRef Value As String) As Boolean
        Try
            Using k As RegistryKey = Root().OpenSubKey(Path)
                If k Is Nothing OrElse k.GetValue(Name) Is Nothing Then Return False
                Value = CStr(k.GetValue(Name))
                Return True
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class

''' <summary>A program's help file (FileName) shown to the user.</summary>
Public Class GMHelp
    Public Property FileName() As String = ""

    ''' <summary>Opens the help file with the system's viewer; False when it can't be shown.</summary>
    Public Function Display(ByVal Handle As Integer) As Boolean
        Return DisplayTopic(Handle, "")
    End Function
    Public Function DisplayTopic(ByVal Handle As Integer, ByVal Topic As String) As Boolean
        If Not File.Exists(FileName) Then Return False
        Try
            Process.Start(FileName)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
