Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Drawing

''' <summary>
''' The suite's combo of an enumeration: the messages of one Domain of a message file
''' (DatabaseName, read through GBasic's GMMessage), each shown by its text. Setting Domain, once
''' DatabaseName is set, reads the list. BoundText is the code of the message chosen, as text
''' ("" when none); setting it chooses the message with that code. EmptyAllowed puts an empty
''' choice first. Change is raised whenever the choice changes, chosen or set.
''' </summary>
Public Class GECombo
    Inherits UserControl
    Implements ISupportInitialize

    Public Event Change(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>A message of the list: its code and its text.</summary>
    Private Class GItem
        Public ReadOnly Code As String
        Public ReadOnly Label As String
        Public Sub New(ByVal Code As String, ByVal Label As String)
            Me.Code = Code
            Me.Label = Label
        End Sub
        Public Overrides Function ToString() As String
            Return Label
        End Function
    End Class

    Private WithEvents cbo As New ComboBox()
    Private mvarDatabaseName As String = ""
    Private mvarDomain As String = ""
    Private mvarLanguage As String = ""
    Private mvarEmptyAllowed As Boolean
    Private mvarGEnabled As Boolean = True
    ' True while the list is read, so that only a changed choice raises Change.
    Private mvarFilling As Boolean

    Public Sub New()
        cbo.DropDownStyle = ComboBoxStyle.DropDownList
        cbo.Dock = DockStyle.Fill
        Controls.Add(cbo)
        Size = New Size(200, 24)
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

    ''' <summary>The message file (G7Path\Message\X.mdb) the list is read from.</summary>
    Public Property DatabaseName() As String
        Get
            Return mvarDatabaseName
        End Get
        Set(ByVal Value As String)
            mvarDatabaseName = If(Value, "")
        End Set
    End Property

    ''' <summary>The language of the texts; the message file given is already the language's.</summary>
    Public Property Language() As String
        Get
            Return mvarLanguage
        End Get
        Set(ByVal Value As String)
            mvarLanguage = If(Value, "")
        End Set
    End Property

    ''' <summary>The message domain listed. Setting it reads the list.</summary>
    Public Property Domain() As String
        Get
            Return mvarDomain
        End Get
        Set(ByVal Value As String)
            mvarDomain = If(Value, "")
            FillList()
        End Set
    End Property

    ''' <summary>Whether an empty choice heads the list.</summary>
    Public Property EmptyAllowed() As Boolean
        Get
            Return mvarEmptyAllowed
        End Get
        Set(ByVal Value As Boolean)
            mvarEmptyAllowed = Value
        End Set
    End Property

    Private Sub FillList()
        If mvarDatabaseName = "" OrElse Not IsNumeric(mvarDomain) Then Return
        Dim before As String = BoundText
        Dim messages As New GBasic.GMMessage()
        Dim message As GBasic.GMessage = Nothing
        mvarFilling = True
        cbo.BeginUpdate()
        cbo.Items.Clear()
        If mvarEmptyAllowed Then cbo.Items.Add(New GItem("", ""))
        If messages.Init(mvarDatabaseName) AndAlso messages.FindFirstMessage(CInt(mvarDomain), message) Then
            Do
                cbo.Items.Add(New GItem(CStr(message.Code), message.Message))
            Loop While messages.FindNextMessage(message)
        End If
        cbo.EndUpdate()
        cbo.SelectedIndex = Find(before)
        mvarFilling = False
        If BoundText <> before Then RaiseEvent Change(Me, EventArgs.Empty)
    End Sub

    Private Function Find(ByVal Code As String) As Integer
        Dim wanted As String = Trim(Code)
        For i As Integer = 0 To cbo.Items.Count - 1
            If CType(cbo.Items(i), GItem).Code = wanted Then Return i
        Next
        Return -1
    End Function

    ''' <summary>The code of the message chosen, "" when none.</summary>
    Public Property BoundText() As String
        Get
            Return If(cbo.SelectedIndex >= 0, CType(cbo.SelectedItem, GItem).Code, "")
        End Get
        Set(ByVal Value As String)
            cbo.SelectedIndex = Find(If(Value, ""))
        End Set
    End Property

    Private Sub cbo_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbo.SelectedIndexChanged
        If Not mvarFilling Then RaiseEvent Change(Me, EventArgs.Empty)
    End Sub

    ''' <summary>The list is read at once, through a connection closed then: nothing stays open.</summary>
    Public Sub GConnectClose()
    End Sub

    ''' <summary>Whether the user may choose.</summary>
    Public Property GEnabled() As Boolean
        Get
            Return mvarGEnabled
        End Get
        Set(ByVal Value As Boolean)
            mvarGEnabled = Value
            cbo.Enabled = Value
            TabStop = Value
        End Set
    End Property

    Public Property FontSize() As Short
        Get
            Return CShort(Font.SizeInPoints)
        End Get
        Set(ByVal Value As Short)
            Font = New Font(Font.FontFamily, Value, Font.Style)
        End Set
    End Property

    Public Overrides Property BackColor() As Color
        Get
            Return If(cbo Is Nothing, MyBase.BackColor, cbo.BackColor)
        End Get
        Set(ByVal Value As Color)
            MyBase.BackColor = Value
            If cbo IsNot Nothing Then cbo.BackColor = Value
        End Set
    End Property

    Public Overrides Property ForeColor() As Color
        Get
            Return If(cbo Is Nothing, MyBase.ForeColor, cbo.ForeColor)
        End Get
        Set(ByVal Value As Color)
            MyBase.ForeColor = Value
            If cbo IsNot Nothing Then cbo.ForeColor = Value
        End Set
    End Property

    Public Shadows Function Focus() As Boolean
        Return cbo.Focus()
    End Function

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        MyBase.OnGotFocus(e)
        cbo.Focus()
    End Sub
End Class
