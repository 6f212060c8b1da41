Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Drawing
Imports System.Globalization
Imports System.Text.RegularExpressions

''' <summary>
''' The suite's number box. The user may type digits, one decimal separator ("." or ",", written
''' as the current culture's) and, only when Negative is True, a leading minus sign; any other key
''' is dropped. Text is the number as typed ("" when empty), never formatted; while the box is not
''' being edited it shows the number through ViewFormat (a Format pattern, "" for none). Leaving
''' an empty box puts 0 in it unless GAllowEmpty is True. Change is raised with the new text
''' whenever it changes, typed or set.
''' </summary>
Public Class GNumeric
    Inherits GXMask.GControl

    ''' <summary>What Change tells: the new text.</summary>
    Public Class ChangeEventArgs
        Inherits EventArgs
        Private ReadOnly mvarText As String
        Public Sub New(ByVal Text As String)
            mvarText = Text
        End Sub
        Public ReadOnly Property Text() As String
            Get
                Return mvarText
            End Get
        End Property
    End Class

    Public Event Change(ByVal sender As Object, ByVal e As ChangeEventArgs)

    Private WithEvents txt As New TextBox()
    Private mvarValue As String = ""
    Private mvarViewFormat As String = ""
    Private mvarNegative As Boolean
    Private mvarGAllowEmpty As Boolean
    ' True while the box shows the value rewritten by the control, not typed.
    Private mvarShowing As Boolean

    Public Sub New()
        txt.Dock = DockStyle.Fill
        txt.TextAlign = HorizontalAlignment.Right
        AddParts(True, txt)
        Size = New Size(100, 23)
    End Sub

    ''' <summary>Whether the number may be below zero.</summary>
    Public Property Negative() As Boolean
        Get
            Return mvarNegative
        End Get
        Set(ByVal Value As Boolean)
            mvarNegative = Value
        End Set
    End Property

    ''' <summary>Whether the box may be left empty; if not, an empty box becomes 0 on leaving.</summary>
    Public Property GAllowEmpty() As Boolean
        Get
            Return mvarGAllowEmpty
        End Get
        Set(ByVal Value As Boolean)
            mvarGAllowEmpty = Value
        End Set
    End Property

    ''' <summary>The Format pattern the number is shown through outside editing; "" shows it as typed.</summary>
    Public Property ViewFormat() As String
        Get
            Return mvarViewFormat
        End Get
        Set(ByVal Value As String)
            mvarViewFormat = If(Value, "")
            ShowValue(ContainsFocus)
        End Set
    End Property

    ''' <summary>The number as typed, "" when empty. A text that is no number is not taken.</summary>
    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Overrides Property Text() As String
        Get
            Return If(mvarValue, "")
        End Get
        Set(ByVal Value As String)
            If txt Is Nothing Then Return
            Dim number As String = Trim(If(Value, ""))
            If number <> "" AndAlso Not IsNumeric(number) Then Return
            Dim changed As Boolean = (number <> mvarValue)
            mvarValue = number
            ShowValue(ContainsFocus)
            If changed Then RaiseEvent Change(Me, New ChangeEventArgs(mvarValue))
        End Set
    End Property

    ''' <summary>Shows the value: as typed while Editing, else through ViewFormat.</summary>
    Private Sub ShowValue(ByVal Editing As Boolean)
        Dim shown As String = mvarValue
        If Not Editing AndAlso mvarViewFormat <> "" AndAlso IsNumeric(mvarValue) Then shown = Format(CDbl(mvarValue), mvarViewFormat)
        mvarShowing = True
        txt.Text = shown
        mvarShowing = False
    End Sub

    ''' <summary>Whether Typed is a number on its way: digits, one separator, a minus sign if allowed.</summary>
    Private Function IsNumberTyped(ByVal Typed As String) As Boolean
        Dim separator As String = Regex.Escape(CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
        Return Regex.IsMatch(Typed, "^" & If(mvarNegative, "-?", "") & "\d*(" & separator & "\d*)?$")
    End Function

    Private Sub txt_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txt.KeyPress
        If Char.IsControl(e.KeyChar) Then Return
        e.Handled = True
        Dim typed As String = e.KeyChar
        If typed = "." OrElse typed = "," Then typed = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Dim start As Integer = txt.SelectionStart
        Dim result As String = txt.Text.Substring(0, start) & typed & txt.Text.Substring(start + txt.SelectionLength)
        If IsNumberTyped(result) Then txt.SelectedText = typed
    End Sub

    Private Sub txt_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt.TextChanged
        If mvarShowing Then Return
        If Not IsNumberTyped(txt.Text) Then
            ' A paste that is no number: the box keeps its number.
            ShowValue(True)
            Return
        End If
        mvarValue = txt.Text
        RaiseEvent Change(Me, New ChangeEventArgs(mvarValue))
    End Sub

    Private Sub txt_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txt.KeyDown
        OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnEnter(ByVal e As EventArgs)
        ShowValue(True)
        MyBase.OnEnter(e)
    End Sub

    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        ' A lone sign or separator is no number.
        If Not IsNumeric(mvarValue) Then Text = ""
        If mvarValue = "" AndAlso Not mvarGAllowEmpty Then Text = "0"
        ShowValue(False)
        MyBase.OnLeave(e)
    End Sub
End Class
