' Two configuration helpers. CConfig loads and saves settings in GuiKTReader.ini beside the
' executable through the Windows profile-string functions, and turns the comma-separated Pool
' entry into enabled flags on the tPPO array. CMessage opens GuiKtReader.mdb through the SQLite3
' ODBC driver and looks up message text by domain, code and language column, retrying in French
' when the current language gives nothing. Each class's Init must run before its other members.
Imports GUIKTReader.Util
Friend Class CConfig
    Public nCommPort As Integer ' Sequence number of serial port
    Public strDSN As String ' Data Source Name of database
    Public strDAZUser As String
    Public strDAZPassword As String
    Public strCurrentLanguage As String

    Private Const SCONFIG = "Config"
    Private Const SSAVE = "Save"

    Private ReadOnly Property ConfigFilename() As String
        Get
            Return System.IO.Path.Combine(GetExePath(), "GuiKTReader.ini")
        End Get
    End Property

    Sub Init()
        LoadConfig()
    End Sub

    Private Sub LoadConfig()
        ' A missing Port key yields 1.
        nCommPort = GetPrivateProfileInt(SCONFIG, "Port", 1, ConfigFilename)
        strDSN = ReadStringIni(SCONFIG, "DSN", "SD370")
        strDAZUser = ReadStringIni(SCONFIG, "User", "sa")
        strDAZPassword = ReadStringIni(SCONFIG, "Password", "YOUR_PASSWORD")
        strCurrentLanguage = ReadStringIni(SCONFIG, "Language", "French")
    End Sub

    ''' <summary>
    ''' Only Port and Language are written back; DSN, User and Password are only ever read.
    ''' </summary>
    Public Sub SaveConfig()
        WritePrivateProfileString(SCONFIG, "Port", CStr(nCommPort), ConfigFilename)
        WritePrivateProfileString(SCONFIG, "Language", strCurrentLanguage, ConfigFilename)
    End Sub

    Public Sub LoadPool()
        Dim strPool As String
        Dim ponr As Short
        Dim i As Integer
        Dim k As Integer

        ' A token that CShort cannot convert jumps to the handler, which ends parsing silently;
        ' tokens already handled stay enabled.
        On Error GoTo ErrHandler

        ' For example "3,7" enables every tPPO entry whose ponr is 3 or 7, and duplicates simply
        ' set the flag again.
        strPool = ReadStringIni(SSAVE, "Pool")
        Do While strPool <> ""
            k = InStr(strPool, ",")
            ' With no comma left, k points one past the end, so Left takes the whole remainder and
            ' Mid returns an empty string, which ends the loop.
            If k = 0 Then
                k = Len(strPool) + 1
            End If
            ponr = CShort(Left(strPool, k - 1))
            For i = LBound(tPPO) To UBound(tPPO)
                If tPPO(i).ponr = ponr Then
                    tPPO(i).enabled = True
                End If
            Next i
            strPool = Mid(strPool, k + 1)
        Loop
        Exit Sub

ErrHandler:

    End Sub

    Public Sub SavePool()
        Dim strPool As String
        Dim i As Integer

        ' Produces the same "3,7" form that LoadPool parses, or an empty value when nothing is
        ' enabled.
        strPool = ""
        For i = LBound(tPPO) To UBound(tPPO)
            If tPPO(i).enabled Then
                If strPool <> "" Then
                    strPool = strPool & ","
                End If
                strPool = strPool & tPPO(i).ponr
            End If
        Next i
        WritePrivateProfileString(SSAVE, "Pool", strPool, ConfigFilename)
    End Sub

    Private Function ReadStringIni(ByVal strSection As String, ByVal strKey As String, Optional ByVal strDefault As String = "") As String
        Dim strSzTemp As String
        Dim nLen As Integer

        ' GetPrivateProfileString returns the number of characters copied into this 255-character
        ' buffer, so Left keeps only those; an empty or missing key gives 0 and falls back to
        ' strDefault.
        strSzTemp = New String(Chr(0), 255)
        nLen = GetPrivateProfileString(strSection, strKey, "", strSzTemp, 255, ConfigFilename)
        If nLen > 0 Then
            ReadStringIni = Left(strSzTemp, nLen)
        Else
            ReadStringIni = strDefault
        End If
    End Function

End Class

Friend Class CMessage
    Private DatabaseName As String
    Private myConnection As System.Data.Odbc.OdbcConnection
    Private mvarstrLanguage As String
    Private Const DEFAULT_LANGUAGE = "French"

    Public Property strLanguage() As String
        Get
            strLanguage = mvarstrLanguage
        End Get

        Set(ByVal Value As String)
            mvarstrLanguage = Value
        End Set
    End Property

    Public Function Init() As Boolean
        Dim ConnectionString As String
        Dim exc As Exception

        DatabaseName = System.IO.Path.Combine(GetExePath(), "GuiKtReader.mdb")

        ConnectionString = "Driver=SQLite3;Database=" & DatabaseName & ";"

        Try
            myConnection = New System.Data.Odbc.OdbcConnection(ConnectionString)
            myConnection.Open()
        Catch exc
            MsgBox("Error opening message database: " & DatabaseName & vbCrLf & exc.Message)
        End Try
        mvarstrLanguage = DEFAULT_LANGUAGE

        Init = True
    End Function

    Private Function FindMessage(ByVal Domain As Integer, ByVal Code As Integer, ByVal Language As String) As String
        Dim strQuery As String
        Dim command As System.Data.Odbc.OdbcCommand
        Dim myDataReader As System.Data.Odbc.OdbcDataReader

        ' The language is used as a column name, so any closing bracket is doubled to keep it
        ' inside the bracketed identifier; Domain and Code are integers and add only digits.
        strQuery = "Select [Domain],Code,[" & Replace(Language, "]", "]]") & "] From Message" & " Where [Domain]=" & CStr(Domain) & " And Code=" & CStr(Code)

        Try
            command = New System.Data.Odbc.OdbcCommand(strQuery, myConnection)
            myDataReader = command.ExecuteReader()
        Catch
            FindMessage = ""
            Exit Function
        End Try

        If myDataReader.HasRows Then
            If myDataReader.Read Then
                ' With no row or a null cell the result stays Nothing, which Trim turns into "" in
                ' GetMsg.
                If Not IsDBNull(myDataReader(Language)) Then FindMessage = myDataReader(Language)
            End If
        End If
        myDataReader.Close()
    End Function

    Function GetMsg(ByVal Domain As Integer, ByVal Code As Integer) As String
        Dim strMessage As String

        strMessage = FindMessage(Domain, Code, mvarstrLanguage)

        If Trim(strMessage) = "" Then
            ' Skips the second query when the current language already is the default.
            If mvarstrLanguage <> DEFAULT_LANGUAGE Then
                strMessage = FindMessage(Domain, Code, DEFAULT_LANGUAGE)
            End If
        End If

        GetMsg = strMessage
    End Function


End Class
