Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Drawing

''' <summary>
''' The suite's input box. With a Mask, each mask character is a slot the user fills or a literal
''' the box writes itself: # and 9 take a digit, A and a a letter or digit, ? a letter, &amp; and C
''' any character; every other mask character ("/", ":", ...) is a literal. An empty slot shows as
''' a space, so an empty "##/##/####" reads "  /  /    " when PromptInclude is True; with
''' PromptInclude False Text holds only the characters entered. A key the slot refuses is dropped.
''' Without a mask it is a plain box of at most MaxLength characters (0: no limit). UpperLower
''' False turns letters to capitals. Change is raised whenever the text changes, typed or set.
''' </summary>
Public Class GMask
    Inherits GControl

    Public Event Change(ByVal sender As Object, ByVal e As EventArgs)

    Private Const PROMPT As Char = " "c
    Private Const SLOTS As String = "#9Aa?&C"

    Private WithEvents txt As New TextBox()
    Private mvarMask As String = ""
    Private mvarPromptInclude As Boolean
    Private mvarUpperLower As Boolean = True
    Private mvarMaxLength As Short
    Private mvarBorderStyle As Short = 1
    Private mvarPasswordChar As String = ""
    ' True while the box rewrites a text that broke the mask (a paste, a cut).
    Private mvarRebuilding As Boolean

    Public Sub New()
        txt.Dock = DockStyle.Fill
        txt.BorderStyle = Windows.Forms.BorderStyle.Fixed3D
        AddParts(True, txt)
        Size = New Size(100, 23)
    End Sub

    ''' <summary>The input mask; Nothing or "" for a plain box. Setting it keeps what fits of the text.</summary>
    Public Property Mask() As String
        Get
            Return mvarMask
        End Get
        Set(ByVal Value As String)
            Dim old As String = Text
            mvarMask = If(Value, "")
            ApplyMaxLength()
            txt.CharacterCasing = If(mvarMask = "" AndAlso Not mvarUpperLower, CharacterCasing.Upper, CharacterCasing.Normal)
            ' The text laid out anew under the mask is no change of the text: no Change.
            mvarRebuilding = True
            txt.Text = If(mvarMask = "", old, LayOutText(old))
            mvarRebuilding = False
        End Set
    End Property

    ''' <summary>Whether Text keeps the literals and the empty slots of the mask.</summary>
    Public Property PromptInclude() As Boolean
        Get
            Return mvarPromptInclude
        End Get
        Set(ByVal Value As Boolean)
            mvarPromptInclude = Value
        End Set
    End Property

    ''' <summary>False turns typed letters to capitals.</summary>
    Public Property UpperLower() As Boolean
        Get
            Return mvarUpperLower
        End Get
        Set(ByVal Value As Boolean)
            mvarUpperLower = Value
            txt.CharacterCasing = If(mvarMask = "" AndAlso Not Value, CharacterCasing.Upper, CharacterCasing.Normal)
        End Set
    End Property

    ''' <summary>The longest text a plain box takes; 0 for no limit. A mask sets its own length.</summary>
    Public Property MaxLength() As Short
        Get
            Return mvarMaxLength
        End Get
        Set(ByVal Value As Short)
            mvarMaxLength = Value
            ApplyMaxLength()
        End Set
    End Property

    Private Sub ApplyMaxLength()
        If mvarMask <> "" Then
            txt.MaxLength = mvarMask.Length
        Else
            txt.MaxLength = If(mvarMaxLength > 0, CInt(mvarMaxLength), 32767)
        End If
    End Sub

    ''' <summary>The character shown for each one typed; Nothing or "" shows the text.</summary>
    Public Property PasswordChar() As String
        Get
            Return mvarPasswordChar
        End Get
        Set(ByVal Value As String)
            mvarPasswordChar = If(Value, "")
            txt.PasswordChar = If(mvarPasswordChar = "", ChrW(0), mvarPasswordChar.Chars(0))
        End Set
    End Property

    ''' <summary>0: no border; 1: a sunken border.</summary>
    Public Shadows Property BorderStyle() As Short
        Get
            Return mvarBorderStyle
        End Get
        Set(ByVal Value As Short)
            mvarBorderStyle = Value
            txt.BorderStyle = If(Value = 0, Windows.Forms.BorderStyle.None, Windows.Forms.BorderStyle.Fixed3D)
        End Set
    End Property

    Public Property FontBold() As Boolean
        Get
            Return Font.Bold
        End Get
        Set(ByVal Value As Boolean)
            Font = New Font(Font, If(Value, Font.Style Or FontStyle.Bold, Font.Style And Not FontStyle.Bold))
        End Set
    End Property

    ''' <summary>The text: with a mask, its slots (and literals when PromptInclude is True).</summary>
    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Overrides Property Text() As String
        Get
            If txt Is Nothing Then Return ""
            If mvarMask = "" OrElse mvarPromptInclude Then Return txt.Text
            Dim entered As New System.Text.StringBuilder()
            Dim shown As String = txt.Text
            For i As Integer = 0 To mvarMask.Length - 1
                If IsSlot(i) AndAlso shown.Chars(i) <> PROMPT Then entered.Append(shown.Chars(i))
            Next
            Return entered.ToString()
        End Get
        Set(ByVal Value As String)
            If txt Is Nothing Then Return
            txt.Text = If(mvarMask = "", If(Value, ""), LayOutText(If(Value, "")))
        End Set
    End Property

    Private Function IsSlot(ByVal Position As Integer) As Boolean
        Return SLOTS.IndexOf(mvarMask.Chars(Position)) >= 0
    End Function

    ''' <summary>The character slot Position keeps for C, or ChrW(0) when it refuses C.</summary>
    Private Function Accept(ByVal Position As Integer, ByVal C As Char) As Char
        Dim ok As Boolean
        Select Case mvarMask.Chars(Position)
            Case "#"c, "9"c
                ok = Char.IsDigit(C)
            Case "A"c, "a"c
                ok = Char.IsLetterOrDigit(C)
            Case "?"c
                ok = Char.IsLetter(C)
            Case Else
                ok = Not Char.IsControl(C)
        End Select
        If Not ok Then Return ChrW(0)
        Return If(mvarUpperLower, C, Char.ToUpper(C))
    End Function

    Private Function EmptyText() As Char()
        Dim shown(mvarMask.Length - 1) As Char
        For i As Integer = 0 To mvarMask.Length - 1
            shown(i) = If(IsSlot(i), PROMPT, mvarMask.Chars(i))
        Next
        Return shown
    End Function

    ''' <summary>
    ''' Lays Value into the mask as if typed: a literal of Value passes over the same literal, a
    ''' space leaves a slot empty, and a character a slot refuses is dropped.
    ''' </summary>
    Private Function LayOutText(ByVal Value As String) As String
        Dim shown As Char() = EmptyText()
        Dim pos As Integer = 0
        For Each c As Char In Value
            If pos >= shown.Length Then Exit For
            If Not IsSlot(pos) Then
                If c = mvarMask.Chars(pos) Then
                    pos += 1
                    Continue For
                End If
                pos = NextSlot(pos)
                If pos >= shown.Length Then Exit For
            End If
            If c = PROMPT Then
                pos += 1
            Else
                Dim taken As Char = Accept(pos, c)
                If taken <> ChrW(0) Then
                    shown(pos) = taken
                    pos += 1
                End If
            End If
        Next
        Return New String(shown)
    End Function

    Private Function NextSlot(ByVal Position As Integer) As Integer
        Do While Position < mvarMask.Length AndAlso Not IsSlot(Position)
            Position += 1
        Loop
        Return Position
    End Function

    Private Function IsLaidOut(ByVal Shown As String) As Boolean
        If Shown.Length <> mvarMask.Length Then Return False
        For i As Integer = 0 To mvarMask.Length - 1
            If Not IsSlot(i) AndAlso Shown.Chars(i) <> mvarMask.Chars(i) Then Return False
        Next
        Return True
    End Function

    Private Sub ShowText(ByVal Shown As Char(), ByVal Caret As Integer)
        txt.Text = New String(Shown)
        txt.SelectionStart = Math.Min(Caret, Shown.Length)
        txt.SelectionLength = 0
    End Sub

    Private Sub ClearSelection(ByVal Shown As Char())
        For i As Integer = txt.SelectionStart To Math.Min(txt.SelectionStart + txt.SelectionLength, Shown.Length) - 1
            If IsSlot(i) Then Shown(i) = PROMPT
        Next
    End Sub

    Private Sub txt_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txt.KeyPress
        If mvarMask = "" Then Return
        Dim c As Char = e.KeyChar
        ' Copy (Ctrl+C) goes to the box; paste (Ctrl+V) is laid out by txt_TextChanged.
        If c = ChrW(3) OrElse c = ChrW(22) Then Return
        e.Handled = True
        If Char.IsControl(c) AndAlso c <> ChrW(8) Then Return
        Dim shown As Char() = txt.Text.ToCharArray()
        Dim pos As Integer = txt.SelectionStart
        If c = ChrW(8) Then
            If txt.SelectionLength > 0 Then
                ClearSelection(shown)
            Else
                pos -= 1
                Do While pos >= 0 AndAlso Not IsSlot(pos)
                    pos -= 1
                Loop
                If pos < 0 Then Return
                shown(pos) = PROMPT
            End If
            ShowText(shown, pos)
            Return
        End If
        ' A caret past what is entered (a click into the empty end of the box) types right after it.
        Dim entered As Integer = shown.Length
        Do While entered > 0 AndAlso (Not IsSlot(entered - 1) OrElse shown(entered - 1) = PROMPT)
            entered -= 1
        Loop
        pos = Math.Min(pos, entered)
        If pos < shown.Length AndAlso Not IsSlot(pos) AndAlso c = mvarMask.Chars(pos) Then
            ' The literal typed where it stands: pass over it.
            ClearSelection(shown)
            ShowText(shown, pos + 1)
            Return
        End If
        pos = NextSlot(pos)
        If pos >= shown.Length Then Return
        Dim taken As Char = Accept(pos, c)
        If taken = ChrW(0) Then Return
        ClearSelection(shown)
        shown(pos) = taken
        ShowText(shown, NextSlot(pos + 1))
    End Sub

    Private Sub txt_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txt.KeyDown
        OnKeyDown(e)
        If e.Handled OrElse mvarMask = "" OrElse e.KeyCode <> Keys.Delete Then Return
        ' Delete empties the slots instead of pulling the text left over the literals.
        Dim shown As Char() = txt.Text.ToCharArray()
        Dim pos As Integer = txt.SelectionStart
        If txt.SelectionLength > 0 Then
            ClearSelection(shown)
        Else
            Dim slot As Integer = NextSlot(pos)
            If slot < shown.Length Then shown(slot) = PROMPT
        End If
        ShowText(shown, pos)
        e.Handled = True
        e.SuppressKeyPress = True
    End Sub

    Private Sub txt_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt.TextChanged
        If mvarRebuilding Then Return
        If mvarMask <> "" AndAlso Not IsLaidOut(txt.Text) Then
            ' A paste or a cut broke the layout: lay the text out again.
            mvarRebuilding = True
            Dim caret As Integer = txt.SelectionStart
            txt.Text = LayOutText(txt.Text)
            txt.SelectionStart = Math.Min(caret, txt.Text.Length)
            mvarRebuilding = False
        End If
        RaiseEvent Change(Me, EventArgs.Empty)
    End Sub
End Class
