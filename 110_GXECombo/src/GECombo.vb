Option Strict Off
Option Explicit On

Imports System.Drawing

''' <summary>
''' The suite's combo of an enumeration (GEnumControl: the messages of one Domain of a message
''' file). EmptyAllowed puts an empty choice first.
''' </summary>
Public Class GECombo
    Inherits GEnumControl

    Private WithEvents cbo As New ComboBox()

    Public Sub New()
        cbo.DropDownStyle = ComboBoxStyle.DropDownList
        cbo.Dock = DockStyle.Fill
        AddList(True, cbo, cbo.Items)
        Size = New Size(200, 24)
    End Sub

    ''' <summary>Whether an empty choice heads the list.</summary>
    Public Property EmptyAllowed() As Boolean
        Get
            Return mvarEmptyAllowed
        End Get
        Set(ByVal Value As Boolean)
            mvarEmptyAllowed = Value
        End Set
    End Property

    Private Sub cbo_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbo.SelectedIndexChanged
        ChoiceChanged()
    End Sub
End Class
