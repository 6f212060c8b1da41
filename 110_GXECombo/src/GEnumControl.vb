Option Strict Off
Option Explicit On

''' <summary>
''' What the suite's enumeration controls (GECombo, GEList) share: the messages of one Domain of a
''' message file (DatabaseName, read through GBasic's GMMessage), each shown by its text in a list
''' part put in by AddList. Setting Domain, once DatabaseName is set, reads the list. BoundText is
''' the code of the message chosen, as text ("" when none); setting it chooses the message with
''' that code. Change is raised whenever the choice changes, chosen or set.
''' </summary>
Public MustInherit Class GEnumControl
    Inherits GXMask.GControl

    Public Event Change(ByVal sender As Object, ByVal e As EventArgs)

    Private mvarList As ListControl
    Private mvarItems As IList
    Private mvarDatabaseName As String = ""
    Private mvarDomain As String = ""
    Private mvarLanguage As String = ""
    ' Whether an empty choice heads the list.
    Protected mvarEmptyAllowed As Boolean
    ' True while the list is read, so that only a changed choice raises Change.
    Private mvarFilling As Boolean

    ''' <summary>Puts List, the part the messages are shown in, in the control; Items are its entries.</summary>
    Protected Sub AddList(ByVal Colored As Boolean, ByVal List As ListControl, ByVal Items As IList)
        mvarList = List
        mvarItems = Items
        AddParts(Colored, List)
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

    Private Sub FillList()
        If mvarDatabaseName = "" OrElse Not IsNumeric(mvarDomain) Then Return
        Dim before As String = BoundText
        Dim messages As New GBasic.GMMessage()
        Dim message As GBasic.GMessage = Nothing
        mvarFilling = True
        mvarItems.Clear()
        If mvarEmptyAllowed Then mvarItems.Add(New GListItem("", ""))
        If messages.Init(mvarDatabaseName) AndAlso messages.FindFirstMessage(CInt(mvarDomain), message) Then
            Do
                mvarItems.Add(New GListItem(CStr(message.Code), message.Message))
            Loop While messages.FindNextMessage(message)
        End If
        mvarList.SelectedIndex = Find(before)
        mvarFilling = False
        If BoundText <> before Then RaiseEvent Change(Me, EventArgs.Empty)
    End Sub

    Private Function Find(ByVal Code As String) As Integer
        Dim wanted As String = Trim(Code)
        For i As Integer = 0 To mvarItems.Count - 1
            If CType(mvarItems(i), GListItem).Code = wanted Then Return i
        Next
        Return -1
    End Function

    ''' <summary>The code of the message chosen, "" when none.</summary>
    Public Property BoundText() As String
        Get
            Return If(mvarList.SelectedIndex >= 0, CType(mvarItems(mvarList.SelectedIndex), GListItem).Code, "")
        End Get
        Set(ByVal Value As String)
            mvarList.SelectedIndex = Find(If(Value, ""))
        End Set
    End Property

    ''' <summary>The list part's choice changed: Change, unless the list is being read.</summary>
    Protected Sub ChoiceChanged()
        If Not mvarFilling Then RaiseEvent Change(Me, EventArgs.Empty)
    End Sub

    ''' <summary>The list is read at once, through a connection closed then: nothing stays open.</summary>
    Public Sub GConnectClose()
    End Sub
End Class
