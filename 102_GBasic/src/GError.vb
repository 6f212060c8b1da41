Option Strict Off
Option Explicit On

''' <summary>
''' The last error a component recorded: its text (message), level, where it happened (Class,
''' Method), what it was about (Info) and the system's own words for it (System, ErrNumber).
''' Each Init replaces the previous error.
''' </summary>
Public Class GError
    Private mvarMessage As New GMessage()

    Public Property message() As GMessage
        Get
            Return mvarMessage
        End Get
        Set(ByVal value As GMessage)
            mvarMessage = value
        End Set
    End Property
    Public Property Level() As EErrorLevel
    Public Property [Class]() As String = ""
    Public Property Method() As String = ""
    Public Property Info() As String = ""
    ''' <summary>The text the system (database, file system, ...) gave, if any.</summary>
    Public Property System() As String = ""
    Public Property ErrNumber() As Integer
    Public Property Source() As String = ""

    ''' <summary>Records the message Id of Domain found in the component's message database.</summary>
    Public Sub Init(ByRef MMessage As GMMessage, ByVal Domain As Integer, ByVal Id As Integer, Optional ByVal Level As EErrorLevel = EErrorLevel.EError, Optional ByVal [Class] As String = "", Optional ByVal Method As String = "", Optional ByVal Info As String = "", Optional ByVal System As String = "", Optional ByVal ErrNumber As Integer = 0, Optional ByVal Source As String = "")
        Dim text As String = ""
        If MMessage IsNot Nothing Then text = MMessage.FindMessage(Domain, Id)
        InitWithString(text, Level, [Class], Method, Info, System, ErrNumber, Source)
        mvarMessage.Domain = Domain
        mvarMessage.Code = Id
    End Sub

    ''' <summary>Records an error whose text is given.</summary>
    Public Sub InitWithString(ByRef Message As String, ByVal Level As EErrorLevel, ByVal [Class] As String, ByVal Method As String, Optional ByVal Info As String = "", Optional ByVal System As String = "", Optional ByVal ErrNumber As Integer = 0, Optional ByVal Source As String = "")
        mvarMessage = New GMessage()
        mvarMessage.Message = If(Message, "")
        Me.Level = Level
        Me.Class = If([Class], "")
        Me.Method = If(Method, "")
        Me.Info = If(Info, "")
        Me.System = If(System, "")
        Me.ErrNumber = ErrNumber
        Me.Source = If(Source, "")
    End Sub

    ''' <summary>Records an error and writes it to the trace at Level in the suite's trace.</summary>
    Public Sub InitWithStringAndLog(ByVal Level As GBasicCS.TraceLevel, ByVal Message As String, ByVal [Class] As String, ByVal Method As String, Optional ByVal Info As String = "", Optional ByVal System As String = "")
        InitWithString(Message, EErrorLevel.EError, [Class], Method, Info, System)
        GBasicCS.GTrace.GetTrace().Print(Level, ToString())
    End Sub

    ''' <summary>Forgets the recorded error.</summary>
    Public Sub Clear()
        InitWithString("", EErrorLevel.ENone, "", "")
    End Sub

    Public Overrides Function ToString() As String
        Dim s As String = mvarMessage.Message
        If Info <> "" Then s &= " (" & Info & ")"
        If System <> "" Then s &= " " & System
        If [Class] <> "" OrElse Method <> "" Then s &= " [" & [Class] & "." & Method & "]"
        Return s
    End Function
End Class

''' <summary>One text of a message database: its domain, its code in the domain, its text.</summary>
Public Class GMessage
    ''' <summary>Well-known codes within a card type's domain.</summary>
    Public Enum ESubIdMessage
        ELabel = 0
    End Enum

    Public Property Domain() As Integer
    Public Property Code() As Integer
    Public Property Message() As String = ""

    Public Sub New()
    End Sub
    Public Sub New(ByVal Domain As Integer, ByVal Code As Integer, ByVal Message As String)
        Me.Domain = Domain
        Me.Code = Code
        Me.Message = Message
    End Sub

    ''' <summary>The text, as a list that holds messages shows it.</summary>
    Public Overrides Function ToString() As String
        Return Message
    End Function
End Class

''' <summary>
''' A component's message texts. Init names the component's message file (G7Path\Message\X.mdb);
''' its texts are read from the message database reached by the ODBC DSN named like the file
''' (X), table Message(Domain, Code, Message), and kept for the life of the object.
''' </summary>
Public Class GMMessage
    Private mvarSource As String = ""
    Private ReadOnly mvarTexts As New Dictionary(Of Long, String)
    Private ReadOnly mvarDomains As New Dictionary(Of Integer, List(Of GMessage))
    Private mvarCursor As List(Of GMessage)
    Private mvarCursorIndex As Integer

    ''' <summary>The message file Init was given.</summary>
    Public ReadOnly Property Source() As String
        Get
            Return mvarSource
        End Get
    End Property

    ''' <summary>The DSN of a message file: its name without folder and extension.</summary>
    Public Shared Function DsnOf(ByVal FileName As String) As String
        Return IO.Path.GetFileNameWithoutExtension(FileName.Replace("\", "/"))
    End Function

    Public Function Init(ByVal FileName As String) As Boolean
        mvarSource = FileName
        mvarTexts.Clear()
        mvarDomains.Clear()
        Dim db As New GMDB()
        If Not db.Init(DsnOf(FileName)) Then Return False
        Try
            Dim rs As GMDBResultSet = Nothing
            If Not db.ExecuteQueryWithResultNoNbr("SELECT Domain, Code, Message FROM Message ORDER BY Domain, Code", rs) Then Return False
            Do While Not rs.EOF
                Dim m As New GMessage(CInt(rs.rdoColumns("Domain").Value), CInt(rs.rdoColumns("Code").Value), GBString.ConvertFromSQL(rs.rdoColumns("Message")))
                mvarTexts(Key(m.Domain, m.Code)) = m.Message
                If Not mvarDomains.ContainsKey(m.Domain) Then mvarDomains(m.Domain) = New List(Of GMessage)
                mvarDomains(m.Domain).Add(m)
                rs.MoveNext()
            Loop
            rs.Close()
            Return True
        Finally
            db.Dispose()
        End Try
    End Function

    Private Shared Function Key(ByVal Domain As Integer, ByVal Code As Integer) As Long
        Return (CLng(Domain) << 32) Or (Code And &HFFFFFFFFL)
    End Function

    ''' <summary>The text of Code in Domain; "" when the database has none.</summary>
    Public Function FindMessage(ByVal Domain As Integer, ByVal Code As Integer) As String
        Dim text As String = Nothing
        If mvarTexts.TryGetValue(Key(Domain, Code), text) Then Return text
        Return ""
    End Function

    ''' <summary>The first message of Domain (lowest code); False when the domain has none.</summary>
    Public Function FindFirstMessage(ByVal Domain As Integer, ByRef Message As GMessage) As Boolean
        mvarCursor = Nothing
        If Not mvarDomains.TryGetValue(Domain, mvarCursor) Then Return False
        mvarCursorIndex = -1
        Return FindNextMessage(Message)
    End Function
    ''' <summary>The next message of the domain FindFirstMessage opened; False past the last.</summary>
    Public Function FindNextMessage(ByRef Message As GMessage) As Boolean
        If mvarCursor Is Nothing OrElse mvarCursorIndex + 1 >= mvarCursor.Count Then Return False
        mvarCursorIndex += 1
        If Message Is Nothing Then Message = New GMessage()
        Message.Domain = mvarCursor(mvarCursorIndex).Domain
        Message.Code = mvarCursor(mvarCursorIndex).Code
        Message.Message = mvarCursor(mvarCursorIndex).Message
        Return True
    End Function
    ''' <summary>All messages of Domain, in code order.</summary>
    Public Function GetList(ByVal Domain As Integer, ByRef List As GCollectionGMessage) As Boolean
        If List Is Nothing Then List = New GCollectionGMessage()
        Dim msgs As List(Of GMessage) = Nothing
        If Not mvarDomains.TryGetValue(Domain, msgs) Then Return False
        For Each m As GMessage In msgs
            List.Add(New GMessage(m.Domain, m.Code, m.Message))
        Next
        Return True
    End Function
End Class
