Option Strict Off
Option Explicit On

Imports System.Globalization
Imports System.IO
Imports Microsoft.Win32

''' <summary>
''' The basic library's state shared by the whole process (reached as GB): where the suite's
''' files are, who connects to the databases, the active season, the last error, the SQL
''' converter and the licence dongle, with the small helpers every part uses.
''' </summary>
''' <remarks>
''' The folders come from the registry key the installer (G7Version) writes,
''' HKEY_USERS\.Default\Software\IXNOREL\GENERAL: G7Path (the installation: Message\, Report\,
''' ModelDB\, ...), GPath (the shared data: INI\, DB\), GCurrentPath, GLocalPath (this machine's:
''' LocalIni\, LocalDB\) and GHelpPath. GPath\INI\GBasic.ini [Database] gives the language and the
''' database user; GPath\INI\GSeason.ini [Season] the active season.
''' </remarks>
Partial Public Class GGBasic
    Public Const REGISTRY_KEY As String = ".Default\Software\IXNOREL\GENERAL"

    ''' <summary>The texts MessageForInit gives for a part that could not start.</summary>
    Public Enum EInitMessages
        ''' <summary>A configuration (INI) file is missing or unreadable.</summary>
        EIMFile = 0
        ''' <summary>The message database could not be read.</summary>
        EIMMessage = 1
        ''' <summary>The database could not be opened.</summary>
        EIMDatabase = 2
        ''' <summary>The component could not be initialised.</summary>
        EIMInitComponent = 3
    End Enum

    Private mvarError As New GError()
    Private ReadOnly mvarSQLConverter As New GSQLConverter()
    Private ReadOnly mvarDongle As New GDongle()
    Private ReadOnly mvarFSystem As New GFSystem()

    Public Property G7Path() As String = ""
    Public Property GPath() As String = ""
    Public Property GCurrentPath() As String = ""
    Public Property GLocalPath() As String = ""
    Public Property GHelpPath() As String = ""
    ''' <summary>The folder for this process's temporary files.</summary>
    Public Property Temp() As String = ""
    ''' <summary>Language of the texts: French, English, Spanish or German.</summary>
    Public Property Language() As String = "French"
    ''' <summary>The database login (empty: the DSN's own).</summary>
    Public Property UserName() As String = ""
    Public Property Password() As String = ""
    Public Property ActiveSeasonCode() As String = ""
    Public Property ActiveSeasonLabel() As String = ""
    ''' <summary>The removable drive control sales travel on (GBasic.ini [ControlSale] Drive).</summary>
    Public Property Drive() As String = ""
    Private mvarCurrentSeasonCode As String = ""

    Public Property [Error]() As GError
        Get
            Return mvarError
        End Get
        Set(ByVal value As GError)
            mvarError = value
        End Set
    End Property
    Public ReadOnly Property SQLConverter() As GSQLConverter
        Get
            Return mvarSQLConverter
        End Get
    End Property
    Public ReadOnly Property Dongle() As GDongle
        Get
            Return mvarDongle
        End Get
    End Property
    Public ReadOnly Property FSystem() As GFSystem
        Get
            Return mvarFSystem
        End Get
    End Property

    ''' <summary>
    ''' Reads the folders, the database user, the language and (for the application,
    ''' Application7Mode) the active season. False, with the error on Error, when the folders are
    ''' not set or GBasic.ini can't be read.
    ''' </summary>
    Public Function Init(Optional ByVal Application7Mode As Boolean = True) As Boolean
        Dim key As RegistryKey = Nothing
        Try
            key = Registry.Users.OpenSubKey(REGISTRY_KEY)
        Catch ex As Exception
        End Try
        If key IsNot Nothing Then
            G7Path = CStr(key.GetValue("G7Path", ""))
            GPath = CStr(key.GetValue("GPath", ""))
            GCurrentPath = CStr(key.GetValue("GCurrentPath", GPath))
            GLocalPath = CStr(key.GetValue("GLocalPath", ""))
            GHelpPath = CStr(key.GetValue("GHelpPath", G7Path & "\Help"))
            key.Close()
        End If
        If G7Path = "" OrElse GPath = "" OrElse GLocalPath = "" Then
            mvarError.InitWithString(MessageForInit(EInitMessages.EIMFile) & " HKEY_USERS\" & REGISTRY_KEY, EErrorLevel.EErrorFatal, "GGBasic", "Init")
            Return False
        End If
        Temp = Path.Combine(Path.GetTempPath(), "G7")
        Dim config As New GConfig()
        If Not config.Init(GPath & "\INI\GBasic.ini") Then
            mvarError.InitWithString(MessageForInit(EInitMessages.EIMFile) & " GBasic.ini", EErrorLevel.EErrorFatal, "GGBasic", "Init", config.Filename)
            Return False
        End If
        config.ReadString("Database", "Language", "French", Language)
        config.ReadString("Database", "UserName", "", UserName)
        config.ReadString("Database", "Password", "", Password)
        config.ReadString("ControlSale", "Drive", "", Drive)
        ReadMore(config)
        If Application7Mode Then
            Dim season As New GConfig(GPath & "\INI\GSeason.ini")
            season.ReadString("Season", "Code", "", ActiveSeasonCode)
            season.ReadString("Season", "Label", "", ActiveSeasonLabel)
            season.ReadString("Season", "CurrentCode", ActiveSeasonCode, mvarCurrentSeasonCode)
        End If
        Return True
    End Function

    ''' <summary>True when the active season is the current one (GSeason.ini [Season] CurrentCode).</summary>
    Public Function IsSeasonCurrent() As Boolean
        Return String.Equals(ActiveSeasonCode, mvarCurrentSeasonCode, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>The text for a part that could not start; the caller appends what failed.</summary>
    Public Shared Function MessageForInit(ByVal Message As EInitMessages) As String
        Select Case Message
            Case EInitMessages.EIMFile
                Return "Impossible de lire le fichier de configuration"
            Case EInitMessages.EIMMessage
                Return "Impossible de lire les messages de"
            Case EInitMessages.EIMDatabase
                Return "Impossible d'ouvrir la base de données"
            Case Else
                Return "Impossible d'initialiser"
        End Select
    End Function

    ''' <summary>Records a start-up failure of a part on Error.</summary>
    Public Sub ErrorInitMessage(ByVal Message As String, ByVal [Class] As String, ByVal Method As String, Optional ByVal Info As String = "")
        mvarError.InitWithString(Message, EErrorLevel.EErrorFatal, [Class], Method, Info)
    End Sub

    ''' <summary>Text for a quoted Crystal Reports formula string (quotes doubled).</summary>
    Public Function VBtoCR(ByVal Value As Object) As String
        If Value Is Nothing OrElse IsDBNull(Value) Then Return ""
        Return CStr(Value).Replace("'", "''")
    End Function

    ''' <summary>Text padded with blanks (or cut) to Width characters, for aligned columns.</summary>
    Public Function Tabul(ByVal Text As String, ByVal Width As Integer) As String
        Text = If(Text, "")
        If Text.Length >= Width Then Return Text.Substring(0, Width)
        Return Text.PadRight(Width)
    End Function

    ''' <summary>
    ''' A LIKE condition on Field: Criteria is the pattern (TranslateLikeCriteria), quoted here
    ''' unless it already is; Egality False gives NOT LIKE. Numeric compares with = / &lt;&gt;.
    ''' It starts with a space: callers append it right after " AND" or " WHERE".
    ''' </summary>
    Public Function CreateSQLLimitation(ByVal Egality As Boolean, ByVal Field As String, ByVal Criteria As String, ByVal Numeric As Boolean) As String
        Field = " " & Field.Trim()
        If Numeric Then Return Field & If(Egality, "=", "<>") & Criteria
        If Not (Criteria.Length >= 2 AndAlso Criteria.StartsWith("'") AndAlso Criteria.EndsWith("'")) Then Criteria = "'" & Criteria & "'"
        Return Field & If(Egality, " LIKE ", " NOT LIKE ") & Criteria
    End Function
    ''' <summary>The same condition in a Crystal Reports selection formula ({Table.Field} like "...").</summary>
    Public Function CreateCRLimitation(ByVal Egality As Boolean, ByVal Field As String, ByVal Criteria As String, ByVal Numeric As Boolean) As String
        Field = Field.Trim()
        If Numeric Then Return Field & If(Egality, "=", "<>") & Criteria
        If Not (Criteria.Length >= 2 AndAlso Criteria.StartsWith("'") AndAlso Criteria.EndsWith("'")) Then Criteria = "'" & Criteria & "'"
        Return If(Egality, "", "NOT (") & Field & " like " & Criteria & If(Egality, "", ")")
    End Function

    ''' <summary>Folder and file name joined by one backslash.</summary>
    Public Function ConcatDirectoryFile(ByVal Directory As String, ByVal FileName As String) As String
        If Directory.EndsWith("\") OrElse Directory.EndsWith("/") Then Return Directory & FileName
        Return Directory & "\" & FileName
    End Function

    Private Shared mvarLastInternalRef As Double
    ''' <summary>
    ''' A new reference for a record created here, unique and increasing within the process: the
    ''' time as yyMMddHHmmssfff (15 digits, which a Double holds exactly), moved on by one when two are asked in the same millisecond.
    ''' </summary>
    Public Function InternalRef() As Double
        SyncLock GetType(GGBasic)
            Dim r As Double = CDbl(Now.ToString("yyMMddHHmmssfff", CultureInfo.InvariantCulture))
            If r <= mvarLastInternalRef Then r = mvarLastInternalRef + 1
            mvarLastInternalRef = r
            Return r
        End SyncLock
    End Function

    ''' <summary>A number typed by the user (either decimal separator); 0 when it isn't one.</summary>
    Public Function StringToDouble(ByVal Text As String) As Double
        Dim d As Double
        Text = If(Text, "").Trim().Replace(",", ".")
        If Double.TryParse(Text, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return d
        Return 0
    End Function
    Public Function StringToInteger(ByVal Text As String) As Integer
        Return CInt(Fix(StringToDouble(Text)))
    End Function

    ''' <summary>The item of Collection under Key, Nothing when absent.</summary>
    Public Function FindColItem(ByVal Collection As Collection, ByVal Key As String) As Object
        If Collection Is Nothing OrElse String.IsNullOrEmpty(Key) OrElse Not Collection.Contains(Key) Then Return Nothing
        Return Collection.Item(Key)
    End Function

    Private Const DOUBLE_EPSILON As Double = 0.000001
    Public Function IsDoubleEQ(ByVal A As Double, ByVal B As Double) As Boolean
        Return Math.Abs(A - B) < DOUBLE_EPSILON
    End Function
    Public Function IsDoubleLT(ByVal A As Double, ByVal B As Double) As Boolean
        Return A < B AndAlso Not IsDoubleEQ(A, B)
    End Function
    Public Function IsDoubleLE(ByVal A As Double, ByVal B As Double) As Boolean
        Return A < B OrElse IsDoubleEQ(A, B)
    End Function
    Public Function IsDoubleGT(ByVal A As Double, ByVal B As Double) As Boolean
        Return A > B AndAlso Not IsDoubleEQ(A, B)
    End Function
    Public Function IsDoubleGE(ByVal A As Double, ByVal B As Double) As Boolean
        Return A > B OrElse IsDoubleEQ(A, B)
    End Function
    ''' <summary>Value rounded to Decimals places, halves away from zero.</summary>
    Public Function RoundDouble(ByVal Value As Double, ByVal Decimals As Integer) As Double
        Return Math.Round(Value, Decimals, MidpointRounding.AwayFromZero)
    End Function

    Public Function MakeDirectory(ByVal Directory As String) As Boolean
        Try
            IO.Directory.CreateDirectory(Directory)
            Return True
        Catch ex As Exception
            mvarError.InitWithString(ex.Message, EErrorLevel.EError, "GGBasic", "MakeDirectory", Directory, ex.Message)
            Return False
        End Try
    End Function
    Public Function CopyFile(ByVal Source As String, ByVal Destination As String, ByVal FailIfExists As Boolean) As Boolean
        Try
            File.Copy(Source, Destination, Not FailIfExists)
            Return True
        Catch ex As Exception
            mvarError.InitWithString(ex.Message, EErrorLevel.EError, "GGBasic", "CopyFile", Source, ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>An image as the bytes of a PNG file (Nothing for no image).</summary>
    Public Function ImageToBytes(ByVal Image As Drawing.Image) As Byte()
        If Image Is Nothing Then Return Nothing
        Using ms As New MemoryStream()
            Image.Save(ms, Drawing.Imaging.ImageFormat.Png)
            Return ms.ToArray()
        End Using
    End Function

    Public Const ID_SEPARATOR As String = "|"
    ''' <summary>The identifier of an object from its parents' keys and its own, joined by "|".</summary>
    Public Shared Function FormatId(ByVal ParamArray Parts() As Object) As String
        Dim s As New List(Of String)
        For Each p As Object In Parts
            s.Add(If(TypeOf p Is GBString, CType(p, GBString).Value, CStr(p)))
        Next
        Return String.Join(ID_SEPARATOR, s.ToArray())
    End Function
    Private Shared Function IdPart(ByVal Id As String, ByVal Index As Integer) As String
        Dim parts() As String = If(Id, "").Split(New String() {ID_SEPARATOR}, StringSplitOptions.None)
        Return If(Index < parts.Length, parts(Index), "")
    End Function
    ''' <summary>The parts of an id made by FormatId(company, code, validity unit).</summary>
    Public Shared Function GetParentCompanyCodeFromId(ByVal Id As String) As String
        Return IdPart(Id, 0)
    End Function
    Public Shared Function GetParentCodeFromId(ByVal Id As String) As String
        Return IdPart(Id, 1)
    End Function
    Public Shared Function GetParentValidityUnitFromId(ByVal Id As String) As String
        Return IdPart(Id, 2)
    End Function

    ''' <summary>The folder of the running program.</summary>
    Public Shared Function GetExePath() As String
        Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd("\"c, "/"c)
    End Function
End Class

''' <summary>
''' Each part's handle on the basic library: every instance gives the same GGBasic (GB), so what
''' one part sets (Init, Error) the others see.
''' </summary>
Public Class GBGlobal
    Private Shared ReadOnly mvarGB As New GGBasic()

    Friend Shared ReadOnly Property Instance() As GGBasic
        Get
            Return mvarGB
        End Get
    End Property
    Public ReadOnly Property GB() As GGBasic
        Get
            Return mvarGB
        End Get
    End Property
End Class

''' <summary>The library's global object for files that import GBasic.GBasicGlobal.</summary>
Public Module GBasicGlobal
    Public ReadOnly Property GB() As GGBasic
        Get
            Return GBGlobal.Instance
        End Get
    End Property
    ''' <summary>The image stored as bytes by GB.ImageToBytes (Nothing for no bytes).</summary>
    Public Function StreamToImage(ByVal Bytes As Byte()) As Drawing.Image
        If Bytes Is Nothing OrElse Bytes.Length = 0 Then Return Nothing
        Return Drawing.Image.FromStream(New IO.MemoryStream(Bytes))
    End Function
End Module

''' <summary>
''' The SQL for a database's dialect (EDBDriverType): SQL Server's functions, or Access's for an
''' Access source. Each takes the SQL expression it works on.
''' </summary>
Public Class GSQLConverter
    Private Shared Function IsAccess(ByVal BaseType As EDBDriverType) As Boolean
        Return BaseType = EDBDriverType.EAccess
    End Function

    ''' <summary>A date expression as text in a VB6 date format (yyyy/mm/dd, hh:nn:ss, dddd, ...).</summary>
    Public Function GFormatDate(ByVal BaseType As EDBDriverType, ByVal Expression As String, ByVal Format As String) As String
        If IsAccess(BaseType) Then Return "Format(" & Expression & ",'" & Format & "')"
        Return "FORMAT(" & Expression & ",'" & GBDate.VB6DateFormat(Format).Replace("\", "") & "')"
    End Function
    Public Function GCStr(ByVal BaseType As EDBDriverType, ByVal Expression As String) As String
        If IsAccess(BaseType) Then Return "CStr(" & Expression & ")"
        Return "CAST(" & Expression & " AS VARCHAR(255))"
    End Function
    Public Function GCLng(ByVal BaseType As EDBDriverType, ByVal Expression As String) As String
        If IsAccess(BaseType) Then Return "CLng(" & Expression & ")"
        Return "CAST(" & Expression & " AS INT)"
    End Function
    Public Function GCDbl(ByVal BaseType As EDBDriverType, ByVal Expression As String) As String
        If IsAccess(BaseType) Then Return "CDbl(" & Expression & ")"
        Return "CAST(" & Expression & " AS FLOAT)"
    End Function
    ''' <summary>The integer part (toward zero).</summary>
    Public Function GCFix(ByVal BaseType As EDBDriverType, ByVal Expression As String) As String
        If IsAccess(BaseType) Then Return "Fix(" & Expression & ")"
        Return "CAST(ROUND(" & Expression & ",0,1) AS INT)"
    End Function
    Public Function GUCase(ByVal BaseType As EDBDriverType, ByVal Expression As String) As String
        If IsAccess(BaseType) Then Return "UCase(" & Expression & ")"
        Return "UPPER(" & Expression & ")"
    End Function
    Public Function GLen(ByVal BaseType As EDBDriverType, ByVal Expression As String) As String
        If IsAccess(BaseType) Then Return "Len(" & Expression & ")"
        Return "LEN(" & Expression & ")"
    End Function
    Public Function GTrim(ByVal BaseType As EDBDriverType, ByVal Expression As String) As String
        If IsAccess(BaseType) Then Return "Trim(" & Expression & ")"
        Return "LTRIM(RTRIM(" & Expression & "))"
    End Function
    ''' <summary>A number rounded to Decimals places.</summary>
    Public Function GFormatDouble(ByVal BaseType As EDBDriverType, ByVal Expression As String, ByVal Decimals As String) As String
        ' Decimals: a count, or a number format ("0.00", quoted or not) whose decimals it counts.
        Dim count As Integer, format As String = Decimals.Trim("'"c, " "c)
        If Not Integer.TryParse(format, count) Then count = If(format.Contains("."), format.Substring(format.IndexOf("."c) + 1).Count(Function(c) c = "0"c OrElse c = "#"c), 0)
        Decimals = CStr(count)
        If IsAccess(BaseType) Then Return "Round(" & Expression & "," & Decimals & ")"
        Return "ROUND(" & Expression & "," & Decimals & ")"
    End Function
    ''' <summary>The number of VB6 Interval units (yyyy, m, d, h, n, s) from Date1 to Date2.</summary>
    Public Function GDateDiff(ByVal BaseType As EDBDriverType, ByVal Interval As String, ByVal Date1 As String, ByVal Date2 As String) As String
        If IsAccess(BaseType) Then Return "DateDiff('" & Interval & "'," & Date1 & "," & Date2 & ")"
        Dim part As String
        Select Case Interval.ToLowerInvariant()
            Case "yyyy" : part = "year"
            Case "q" : part = "quarter"
            Case "m" : part = "month"
            Case "ww", "w" : part = "week"
            Case "h" : part = "hour"
            Case "n" : part = "minute"
            Case "s" : part = "second"
            Case Else : part = "day"
        End Select
        Return "DATEDIFF(" & part & "," & Date1 & "," & Date2 & ")"
    End Function
End Class

''' <summary>Small services of the operating system.</summary>
Public Class GFSystem
    Public Sub Sleep(ByVal Milliseconds As Integer)
        Threading.Thread.Sleep(Milliseconds)
    End Sub
    Public Function GetTempDir() As String
        Return Path.GetTempPath().TrimEnd("\"c, "/"c)
    End Function
    Private ReadOnly mvarPorts As New Dictionary(Of Integer, FileStream)
    Private mvarNextPort As Integer = 1

    ''' <summary>Opens the parallel port (the device file) PortName for writing; Handle names it afterwards.</summary>
    Public Function OpenParallelPort(ByVal PortName As String, ByRef Handle As Integer) As Boolean
        Try
            Dim s As New FileStream(PortName, FileMode.OpenOrCreate, FileAccess.Write, FileShare.ReadWrite)
            Handle = mvarNextPort
            mvarNextPort += 1
            mvarPorts(Handle) = s
            Return True
        Catch ex As Exception
            GBGlobal.Instance.Error.InitWithString(ex.Message, EErrorLevel.EError, "GFSystem", "OpenParallelPort", PortName, ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>Sends Text's bytes (one per character) to the port.</summary>
    Public Function WriteStringParallelPort(ByVal Handle As Integer, ByVal Text As String, ByVal TimeOut As Integer) As Boolean
        Dim s As FileStream = Nothing
        If Not mvarPorts.TryGetValue(Handle, s) Then Return False
        Try
            Dim bytes() As Byte = Text.Select(Function(c) CByte(AscW(c) And &HFF)).ToArray()
            s.Write(bytes, 0, bytes.Length)
            s.Flush()
            Return True
        Catch ex As Exception
            GBGlobal.Instance.Error.InitWithString(ex.Message, EErrorLevel.EError, "GFSystem", "WriteStringParallelPort", "", ex.Message)
            Return False
        End Try
    End Function
    Public Sub CloseParallePort(ByVal Handle As Integer)
        Dim s As FileStream = Nothing
        If mvarPorts.TryGetValue(Handle, s) Then
            s.Dispose()
            mvarPorts.Remove(Handle)
        End If
    End Sub

    ''' <summary>The id of the running program whose window title or name is Title (0 if none).</summary>
    Public Function FindWindowByName(ByVal Title As String, ByVal ClassName As String) As Integer
        For Each p As Process In Process.GetProcesses()
            Try
                If String.Equals(p.MainWindowTitle, Title, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(p.ProcessName, Title, StringComparison.OrdinalIgnoreCase) Then Return p.Id
            Catch ex As Exception
            End Try
        Next
        Return 0
    End Function
    ''' <summary>Closes the program FindWindowByName found.</summary>
    Public Sub CloseWindow(ByVal Handle As Integer)
        Try
            Dim p As Process = Process.GetProcessById(Handle)
            If Not p.CloseMainWindow() Then p.Kill()
        Catch ex As ArgumentException
        End Try
    End Sub

    ''' <summary>Waits until the process ProcessId has ended.</summary>
    Public Sub WaitForEndOfProcess(ByVal ProcessId As Integer)
        Try
            Process.GetProcessById(ProcessId).WaitForExit()
        Catch ex As ArgumentException
        End Try
    End Sub
End Class


''' <summary>GGBasic's helpers for files, archives, cards and pictures.</summary>
Partial Public Class GGBasic
    Private Shared mvarIsNewCashDesk As Boolean

    ''' <summary>Whether this cash desk runs the new sale screen (GBasic.ini [CashDesk] NewCashDesk).</summary>
    Public Shared ReadOnly Property IsNewCashDesk() As Boolean
        Get
            Return mvarIsNewCashDesk
        End Get
    End Property

    ''' <summary>The login of the reporting (read-only) database user (GBasic.ini [Database] ConsultUserName).</summary>
    Public Property ConsultUserName() As String = ""
    Public Property ConsultPassword() As String = ""
    ''' <summary>The Access workgroup file of the Access databases (GBasic.ini [Database] SystemDB).</summary>
    Public Property SystemDB() As String = ""

    Private Sub ReadMore(ByVal config As GConfig)
        config.ReadBoolean("CashDesk", "NewCashDesk", False, mvarIsNewCashDesk)
        config.ReadString("Database", "ConsultUserName", "", ConsultUserName)
        config.ReadString("Database", "ConsultPassword", "", ConsultPassword)
        config.ReadString("Database", "SystemDB", "", SystemDB)
    End Sub

    Public Shared Function IsDBValueNull(ByVal Value As Object) As Boolean
        Return Value Is Nothing OrElse IsDBNull(Value)
    End Function

    ''' <summary>The suite's version as x.y.z (this library's version).</summary>
    Public Function GetVersionNumber() As String
        Dim v As Version = GetType(GGBasic).Assembly.GetName().Version
        Return v.Major & "." & v.Minor & "." & v.Build
    End Function

    Private Const INSTALLATION_KEY As String = ".Default\Software\IXNOREL\Installation"
    ''' <summary>This machine's key (registry Installation\KM, written when the suite is installed); "" when absent.</summary>
    Public Function GetLockKey() As String
        Try
            Using k As RegistryKey = Registry.Users.OpenSubKey(INSTALLATION_KEY)
                If k IsNot Nothing Then Return CStr(k.GetValue("KM", ""))
            End Using
        Catch ex As Exception
        End Try
        Return ""
    End Function
    ''' <summary>Fills Key with this machine's key; False when the machine has none.</summary>
    Public Function LockKey(ByRef Key As GBString) As Boolean
        If Key Is Nothing Then Key = New GBString()
        Key.Value = GetLockKey()
        Return Key.Value <> ""
    End Function

    ''' <summary>
    ''' A list for an SQL IN (...): the quoted codes of a comma-separated text; of an item list, the
    ''' whole "(...)" (086's lists of customers with or without mail), "" when it is empty.
    ''' </summary>
    Public Function PrepareEnumCriteria(ByVal Values As Object) As String
        Dim codes As New List(Of String)
        If TypeOf Values Is GItemList Then
            For Each i As GItem In CType(Values, GItemList)
                codes.Add(i.Code)
            Next
            If codes.Count = 0 Then Return ""
            Return "(" & String.Join(",", codes.ConvertAll(Function(c) GBString.VBtoSQL(c)).ToArray()) & ")"
        Else
            For Each s As String In CStr(Values).Split(","c)
                If s.Trim() <> "" Then codes.Add(s.Trim())
            Next
        End If
        If codes.Count = 0 Then Return "NULL"
        Return String.Join(",", codes.ConvertAll(Function(c) GBString.VBtoSQL(c)).ToArray())
    End Function
    ''' <summary>The same for tickets written with their usage (code then digits): the ticket codes.</summary>
    Public Function PrepareTicketEnumCriteria(ByVal Values As String) As String
        Dim codes As New List(Of String)
        For Each s As String In Values.Split(","c)
            If s.Trim() <> "" Then codes.Add(New GTicketCodeUsage("", s).Code)
        Next
        Return PrepareEnumCriteria(String.Join(",", codes.ToArray()))
    End Function

    ''' <summary>A date written AJJJ on the cards: the year's last digit then the day of the year.</summary>
    Public Shared Function ConvertDateToAJJJ(ByVal Value As Date) As String
        Return (Value.Year Mod 10).ToString() & Value.DayOfYear.ToString("000")
    End Function
    ''' <summary>The date of an AJJJ text: the latest year ending in A that is not after this one.</summary>
    Public Shared Function ConvertAJJJToDate(ByVal AJJJ As String) As Date
        Dim a As Integer = CInt(AJJJ.Substring(0, 1))
        Dim year As Integer = Today.Year - ((Today.Year Mod 10 - a + 10) Mod 10)
        Return New Date(year, 1, 1).AddDays(CInt(AJJJ.Substring(1, 3)) - 1)
    End Function

    ''' <summary>The serial number followed by its Luhn check digit (after a "-" when WithSeparator).</summary>
    Public Shared Function FormatSerialNumberWithLuhnKey(ByVal SerialNumber As String, ByVal WithSeparator As Boolean) As String
        Return SerialNumber & If(WithSeparator, "-", "") & LuhnDigit(SerialNumber).ToString()
    End Function
    ''' <summary>The Luhn check digit of a card's chip id and serial number (written ChipId-SerialNumber).</summary>
    Public Shared Function LuhnCheck(ByVal ChipId As String, ByVal SerialNumber As String) As Integer
        Return LuhnDigit(ChipId & "-" & SerialNumber)
    End Function
    ''' <summary>The Luhn check digit of the digits of Text.</summary>
    Private Shared Function LuhnDigit(ByVal SerialNumber As String) As Integer
        Dim sum As Integer = 0, doubled As Boolean = True
        For i As Integer = SerialNumber.Length - 1 To 0 Step -1
            If Char.IsDigit(SerialNumber(i)) Then
                Dim d As Integer = AscW(SerialNumber(i)) - 48
                If doubled Then d *= 2 : If d > 9 Then d -= 9
                sum += d
                doubled = Not doubled
            End If
        Next
        Return (10 - sum Mod 10) Mod 10
    End Function

    ''' <summary>The check word of a magnetic card's ISO 2 track data (0 to 9999): it covers the track's first 33 characters (header and data), so a whole track, check word last, gives the same word.</summary>
    Public Function CalcCWISO2(ByVal Data As String) As Integer
        Dim sum As Integer = 0
        For i As Integer = 0 To Math.Min(Data.Length, 33) - 1
            sum = (sum + (i + 1) * AscW(Data(i))) Mod 10000
        Next
        Return sum
    End Function
    ''' <summary>The CRC-16 (CCITT polynomial) of the first Length characters of Data, from Seed.</summary>
    Public Function CalcCrc16(ByVal Length As Integer, ByVal Seed As Integer, ByVal Data As String) As Integer
        Dim crc As Integer = Seed And &HFFFF
        For i As Integer = 0 To Math.Min(Length, Data.Length) - 1
            crc = crc Xor ((AscW(Data(i)) And &HFF) << 8)
            For b As Integer = 1 To 8
                crc = If((crc And &H8000) <> 0, ((crc << 1) Xor &H1021) And &HFFFF, (crc << 1) And &HFFFF)
            Next
        Next
        Return crc
    End Function

    ''' <summary>Path of the file if it exists ("" if not); with Message the user is told it is missing.</summary>
    Public Function ExistFile(ByVal FileName As String, Optional ByVal Message As Boolean = False) As String
        If File.Exists(FileName) Then Return FileName
        If Message Then MsgBox(FileName, MsgBoxStyle.Exclamation)
        Return ""
    End Function
    Public Function FileIsAccessible(ByVal FileName As String, Optional ByVal Message As Boolean = False) As Boolean
        Return ExistFile(FileName, Message) <> ""
    End Function
    Public Function DirIsAccessible(ByVal Directory As String, Optional ByVal Create As Boolean = False) As Boolean
        Return New GDirectory() With {.Root = Directory}.IsAccessible(Create)
    End Function

    ''' <summary>Compacts the Access file FileName (through a copy that then replaces it).</summary>
    Public Function CompactDatabase(ByVal FileName As String, Optional ByVal Message As Boolean = False) As Boolean
        Dim compacted As String = FileName & ".compact"
        Try
            If File.Exists(compacted) Then File.Delete(compacted)
            Call New DAO.DBEngine().CompactDatabase(FileName, compacted)
            File.Copy(compacted, FileName, True)
            File.Delete(compacted)
            Return True
        Catch ex As Exception
            mvarError.InitWithString(ex.Message, EErrorLevel.EError, "GGBasic", "CompactDatabase", FileName, ex.Message)
            If Message Then MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function

    ''' <summary>Deletes the files of Directory that match Pattern.</summary>
    Public Function DeleteFilesInDirectory(ByVal Directory As String, ByVal Pattern As String, Optional ByVal Except As Object = Nothing) As Boolean
        Try
            If IO.Directory.Exists(Directory) Then
                For Each f As String In IO.Directory.GetFiles(Directory, Pattern)
                    File.Delete(f)
                Next
            End If
            Return True
        Catch ex As Exception
            mvarError.InitWithString(ex.Message, EErrorLevel.EError, "GGBasic", "DeleteFilesInDirectory", Directory, ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>Deletes Directory with all it holds.</summary>
    Public Function DeleteAllDirectory(ByVal Directory As String) As Boolean
        Try
            If IO.Directory.Exists(Directory) Then IO.Directory.Delete(Directory, True)
            Return True
        Catch ex As Exception
            mvarError.InitWithString(ex.Message, EErrorLevel.EError, "GGBasic", "DeleteAllDirectory", Directory, ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>Copies the files of Source that match Pattern, with its sub-folders, into Destination.</summary>
    Public Function CopyAllDirectory(ByVal Source As String, ByVal Destination As String, ByVal Pattern As String, ByVal Overwrite As Boolean) As Boolean
        Try
            IO.Directory.CreateDirectory(Destination)
            For Each f As String In IO.Directory.GetFiles(Source, Pattern)
                Dim target As String = Path.Combine(Destination, Path.GetFileName(f))
                If Overwrite OrElse Not File.Exists(target) Then File.Copy(f, target, True)
            Next
            For Each d As String In IO.Directory.GetDirectories(Source)
                If Not CopyAllDirectory(d, Path.Combine(Destination, Path.GetFileName(d)), Pattern, Overwrite) Then Return False
            Next
            Return True
        Catch ex As Exception
            mvarError.InitWithString(ex.Message, EErrorLevel.EError, "GGBasic", "CopyAllDirectory", Source, ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes Files into the archive ZipName, in its folder FolderName (replacing the archive
    ''' unless Append).
    ''' </summary>
    Public Function ZIPFiles(ByVal FolderName As String, ByVal Files As GCollectionString, ByVal ZipName As String, ByVal Append As Boolean, ByVal Recurse As Boolean, ByVal Overwrite As Boolean, ByVal Password As String, ByVal Comment As String, ByVal Factor As EZipFactor, ByVal Silent As Boolean) As Boolean
        Try
            If Not Append AndAlso File.Exists(ZipName) Then File.Delete(ZipName)
            Using zip As Compression.ZipArchive = Compression.ZipFile.Open(ZipName, If(Append, Compression.ZipArchiveMode.Update, Compression.ZipArchiveMode.Create))
                Dim level As Compression.CompressionLevel = If(Factor = EZipFactor.EZFStore, Compression.CompressionLevel.NoCompression, If(Factor < EZipFactor.EZFNormal, Compression.CompressionLevel.Fastest, Compression.CompressionLevel.Optimal))
                For Each f As String In Files
                    Dim name As String = Path.GetFileName(f.Replace("\", "/"))
                    Compression.ZipFileExtensions.CreateEntryFromFile(zip, f, If(FolderName = "", name, FolderName & "/" & name), level)
                Next
            End Using
            Return True
        Catch ex As Exception
            mvarError.InitWithString(ex.Message, EErrorLevel.EError, "GGBasic", "ZIPFiles", ZipName, ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>Extracts the entries matching Pattern into Destination; FolderName receives the archive's folder.</summary>
    Public Function UnZIPFiles(ByVal ZipName As String, ByVal Destination As String, ByVal Pattern As String, ByRef FolderName As String) As Boolean
        Try
            IO.Directory.CreateDirectory(Destination)
            FolderName = ""
            Using zip As Compression.ZipArchive = Compression.ZipFile.OpenRead(ZipName)
                For Each e As Compression.ZipArchiveEntry In zip.Entries
                    If e.Name = "" Then Continue For
                    If FolderName = "" AndAlso e.FullName.Contains("/") Then FolderName = e.FullName.Substring(0, e.FullName.IndexOf("/"c))
                    If e.Name Like Pattern.Replace("*.*", "*") Then
                        Compression.ZipFileExtensions.ExtractToFile(e, Path.Combine(Destination, e.Name), True)
                    End If
                Next
            End Using
            Return True
        Catch ex As Exception
            mvarError.InitWithString(ex.Message, EErrorLevel.EError, "GGBasic", "UnZIPFiles", ZipName, ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Converts the picture Source into Destination in Format (monochrome PCX, or BMP), turned by
    ''' Direction degrees (0, 90, 180, 270) and sized Width x Height pixels (its own size, given
    ''' back, when either is 0). The files are opened as streams: GDI+ would take their names as they
    ''' are, where the file functions resolve them as this system does (MONO_IOMAP).
    ''' </summary>
    Public Shared Function ConvertPicture(ByVal Source As String, ByVal Destination As String, ByVal Format As EPictureFormat, ByRef Width As Integer, ByRef Height As Integer, ByVal Direction As Integer) As Boolean
        Try
            Using input As Stream = File.OpenRead(Source), picture As New Drawing.Bitmap(input)
                picture.RotateFlip(CType(((Direction \ 90) Mod 4 + 4) Mod 4, Drawing.RotateFlipType))
                If Width <= 0 OrElse Height <= 0 Then
                    Width = picture.Width
                    Height = picture.Height
                End If
                Using img As New Drawing.Bitmap(picture, Width, Height)
                    If Format = EPictureFormat.EPFBmp Then
                        Using output As Stream = File.Create(Destination)
                            img.Save(output, Drawing.Imaging.ImageFormat.Bmp)
                        End Using
                    Else
                        File.WriteAllBytes(Destination, MonochromePcx(img))
                    End If
                End Using
            End Using
            Return True
        Catch ex As Exception
            GBGlobal.Instance.Error.InitWithString(ex.Message, EErrorLevel.EError, "GGBasic", "ConvertPicture", Source, ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>A 1-bit PCX file (run-length encoded) of the picture: dark pixels black.</summary>
    Private Shared Function MonochromePcx(ByVal img As Drawing.Bitmap) As Byte()
        Dim bpl As Integer = ((img.Width + 15) \ 16) * 2
        Dim ms As New MemoryStream()
        Dim header(127) As Byte
        header(0) = 10 : header(1) = 5 : header(2) = 1 : header(3) = 1
        BitConverter.GetBytes(CShort(img.Width - 1)).CopyTo(header, 8)
        BitConverter.GetBytes(CShort(img.Height - 1)).CopyTo(header, 10)
        BitConverter.GetBytes(CShort(200)).CopyTo(header, 12)
        BitConverter.GetBytes(CShort(200)).CopyTo(header, 14)
        header(16 + 3) = 255 : header(16 + 4) = 255 : header(16 + 5) = 255
        header(65) = 1
        BitConverter.GetBytes(CShort(bpl)).CopyTo(header, 66)
        header(68) = 1
        ms.Write(header, 0, header.Length)
        For y As Integer = 0 To img.Height - 1
            Dim line(bpl - 1) As Byte
            For x As Integer = 0 To img.Width - 1
                If img.GetPixel(x, y).GetBrightness() >= 0.5F Then line(x \ 8) = line(x \ 8) Or CByte(&H80 >> (x Mod 8))
            Next
            For x As Integer = img.Width To bpl * 8 - 1
                line(x \ 8) = line(x \ 8) Or CByte(&H80 >> (x Mod 8))
            Next
            Dim i As Integer = 0
            Do While i < bpl
                Dim n As Integer = 1
                Do While i + n < bpl AndAlso n < 63 AndAlso line(i + n) = line(i)
                    n += 1
                Loop
                If n > 1 OrElse (line(i) And &HC0) = &HC0 Then ms.WriteByte(CByte(&HC0 Or n))
                ms.WriteByte(line(i))
                i += n
            Loop
        Next
        Return ms.ToArray()
    End Function
End Class
