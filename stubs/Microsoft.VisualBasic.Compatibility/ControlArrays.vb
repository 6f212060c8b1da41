' Stand-in for the control arrays of Microsoft.VisualBasic.Compatibility.VB6 (BaseControlArray,
' RadioButtonArray, ButtonArray), which can't be had under Mono. Only what the suite's designers and
' forms call: a component made with the form's container, given its controls by SetIndex(control, i)
' between BeginInit and EndInit, read back by the default Item(i) and GetIndex(control), raising
' the controls' events (RadioButton.CheckedChanged, Button.Click) with the control as sender.
Option Strict On
Option Explicit On

Imports System.ComponentModel

Namespace VB6

    ''' <summary>A VB6 control array: controls by index, and the Index extender property the designer sets.</summary>
    Public MustInherit Class BaseControlArray
        Inherits Component
        Implements ISupportInitialize, IExtenderProvider

        ''' <summary>
        ''' Unlike the library's BaseControlArray, this stub has no Count, and its arrays have no
        ''' LBound, UBound, Load or Unload; it keeps only lookup by index and by control.
        ''' </summary>
        Private ReadOnly controls As New SortedList(Of Short, Object)
        Private ReadOnly hooked As New List(Of Object)
        Private initializing As Boolean

        Protected Sub New()
        End Sub

        Protected Sub New(ByVal Container As IContainer)
            Container.Add(Me)
        End Sub

        ''' <summary>Hands the control's events on to the array's own events.</summary>
        Protected MustOverride Sub HookUpControlEvents(ByVal o As Object)

        Protected MustOverride Function CanExtendControl(ByVal target As Object) As Boolean

        Public Function CanExtend(ByVal target As Object) As Boolean Implements IExtenderProvider.CanExtend
            Return CanExtendControl(target)
        End Function

        Protected Function BaseGetItem(ByVal Index As Short) As Object
            Dim o As Object = Nothing
            If Not controls.TryGetValue(Index, o) Then Throw New IndexOutOfRangeException("Control array element " & Index & " doesn't exist.")
            Return o
        End Function

        Protected Function BaseGetIndex(ByVal o As Object) As Short
            Dim k As Integer = controls.IndexOfValue(o)
            If k < 0 Then Throw New ArgumentException("The control is not an element of this control array.")
            Return controls.Keys(k)
        End Function

        Protected Sub BaseSetIndex(ByVal o As Object, ByVal Index As Short)
            Dim k As Integer = controls.IndexOfValue(o)
            If k >= 0 Then controls.RemoveAt(k)
            controls(Index) = o
            If Not initializing Then Hook(o)
        End Sub

        Private Sub Hook(ByVal o As Object)
            If hooked.Contains(o) Then Return
            hooked.Add(o)
            HookUpControlEvents(o)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            initializing = True
        End Sub

        ''' <summary>The controls' events reach the form only once the designer has set everything up.</summary>
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            initializing = False
            For Each o As Object In controls.Values
                Hook(o)
            Next
        End Sub
    End Class

    <ProvideProperty("Index", GetType(RadioButton))>
    Public Class RadioButtonArray
        Inherits BaseControlArray

        Public Event CheckedChanged As EventHandler

        Public Sub New()
        End Sub

        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Short) As RadioButton
            Get
                Return DirectCast(BaseGetItem(Index), RadioButton)
            End Get
        End Property

        Public Function GetIndex(ByVal o As RadioButton) As Short
            Return BaseGetIndex(o)
        End Function

        Public Sub SetIndex(ByVal o As RadioButton, ByVal Index As Short)
            BaseSetIndex(o, Index)
        End Sub

        Protected Overrides Function CanExtendControl(ByVal target As Object) As Boolean
            Return TypeOf target Is RadioButton
        End Function

        ''' <summary>
        ''' Only CheckedChanged is passed on. The library's RadioButtonArray also raises the radio
        ''' buttons' other events (Click, Enter, Leave, key and mouse events and more), with the
        ''' control as sender.
        ''' </summary>
        Protected Overrides Sub HookUpControlEvents(ByVal o As Object)
            AddHandler DirectCast(o, RadioButton).CheckedChanged, AddressOf HandleCheckedChanged
        End Sub

        Private Sub HandleCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent CheckedChanged(sender, e)
        End Sub
    End Class

    <ProvideProperty("Index", GetType(Button))>
    Public Class ButtonArray
        Inherits BaseControlArray

        Public Event Click As EventHandler

        Public Sub New()
        End Sub

        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Short) As Button
            Get
                Return DirectCast(BaseGetItem(Index), Button)
            End Get
        End Property

        Public Function GetIndex(ByVal o As Button) As Short
            Return BaseGetIndex(o)
        End Function

        Public Sub SetIndex(ByVal o As Button, ByVal Index As Short)
            BaseSetIndex(o, Index)
        End Sub

        Protected Overrides Function CanExtendControl(ByVal target As Object) As Boolean
            Return TypeOf target Is Button
        End Function

        ''' <summary>
        ''' Only Click is passed on. The library's ButtonArray also raises the buttons' other events
        ''' (Enter, Leave, key and mouse events and more), with the button as sender.
        ''' </summary>
        Protected Overrides Sub HookUpControlEvents(ByVal o As Object)
            AddHandler DirectCast(o, Button).Click, AddressOf HandleClick
        End Sub

        Private Sub HandleClick(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent Click(sender, e)
        End Sub
    End Class

End Namespace
