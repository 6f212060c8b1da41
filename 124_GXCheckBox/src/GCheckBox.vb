Option Strict On
Option Explicit On

''' <summary>
''' The suite's check box. In RedGreenMode it shows its state in colour: green when ticked, red
''' when not (the article window ticks the fields a change applies to).
''' </summary>
Public Class GCheckBox
    Inherits CheckBox

    Private mvarRedGreenMode As Boolean

    Public Property RedGreenMode() As Boolean
        Get
            Return mvarRedGreenMode
        End Get
        Set(ByVal Value As Boolean)
            mvarRedGreenMode = Value
            ShowState()
        End Set
    End Property

    Protected Overrides Sub OnCheckStateChanged(ByVal e As EventArgs)
        ShowState()
        MyBase.OnCheckStateChanged(e)
    End Sub

    Private Sub ShowState()
        If mvarRedGreenMode Then
            BackColor = If(CheckState = CheckState.Checked, Color.LimeGreen, Color.Red)
        Else
            BackColor = SystemColors.Control
        End If
    End Sub
End Class
