Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Drawing

''' <summary>
''' What the suite's input controls (GMask, GNumeric, GCombo, GComboBox, GECombo, GEList) share: a
''' UserControl over the inner parts the user works in (a box, a list), put in by AddParts.
''' GEnabled enables the parts, colored parts show the control's colors, and the focus goes on to
''' FocusPart, the first part unless the control says otherwise.
''' </summary>
Public MustInherit Class GControl
    Inherits UserControl
    Implements ISupportInitialize

    ''' <summary>A row of a list part: its code and the label shown.</summary>
    Protected Class GListItem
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

    ' Nothing until AddParts, as while UserControl builds the control.
    Private mvarParts As Control()
    Private mvarColored As Boolean
    Private mvarGEnabled As Boolean = True

    ''' <summary>Puts Parts in the control, in this order; Colored: they show the control's colors.</summary>
    Protected Sub AddParts(ByVal Colored As Boolean, ByVal ParamArray Parts() As Control)
        mvarParts = Parts
        mvarColored = Colored
        Array.ForEach(Parts, Sub(part) Controls.Add(part))
    End Sub

    ''' <summary>The part the focus goes on to.</summary>
    Protected Overridable ReadOnly Property FocusPart() As Control
        Get
            Return mvarParts(0)
        End Get
    End Property

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

    ''' <summary>Whether the user may type or choose in the parts.</summary>
    Public Property GEnabled() As Boolean
        Get
            Return mvarGEnabled
        End Get
        Set(ByVal Value As Boolean)
            mvarGEnabled = Value
            Array.ForEach(mvarParts, Sub(part) part.Enabled = Value)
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

    ''' <summary>Whether the parts are in and show the control's colors.</summary>
    Private Function Colored() As Boolean
        Return mvarParts IsNot Nothing AndAlso mvarColored
    End Function

    Public Overrides Property BackColor() As Color
        Get
            Return If(Colored(), mvarParts(0).BackColor, MyBase.BackColor)
        End Get
        Set(ByVal Value As Color)
            MyBase.BackColor = Value
            If Colored() Then Array.ForEach(mvarParts, Sub(part) part.BackColor = Value)
        End Set
    End Property

    Public Overrides Property ForeColor() As Color
        Get
            Return If(Colored(), mvarParts(0).ForeColor, MyBase.ForeColor)
        End Get
        Set(ByVal Value As Color)
            MyBase.ForeColor = Value
            If Colored() Then Array.ForEach(mvarParts, Sub(part) part.ForeColor = Value)
        End Set
    End Property

    Public Shadows Function Focus() As Boolean
        Return FocusPart.Focus()
    End Function

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        MyBase.OnGotFocus(e)
        FocusPart.Focus()
    End Sub
End Class
