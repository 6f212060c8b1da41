Option Strict Off
Option Explicit On

Imports GPLApplication

''' <summary>The suite's handling of a program's form: its place and its title.</summary>
Public Class GForm
    Public Property Frm() As Form

    ''' <summary>Centers the form on the screen, or in its MDI parent's client area.</summary>
    Public Sub CenterScreen()
        If Frm Is Nothing Then Return
        Dim area As Rectangle
        If Frm.MdiParent IsNot Nothing Then
            area = Frm.MdiParent.ClientRectangle
        Else
            area = Screen.FromControl(Frm).WorkingArea
        End If
        Frm.StartPosition = FormStartPosition.Manual
        Frm.Location = New Point(area.Left + Math.Max(0, (area.Width - Frm.Width) \ 2), area.Top + Math.Max(0, (area.Height - Frm.Height) \ 2))
    End Sub

    ''' <summary>The program's title: "application title - company [user]", then Info when given.</summary>
    Public Sub Title(ByVal Application As ApplicationEnum, ByVal CompanyName As String, ByVal UserName As String, Optional ByVal Info As String = "")
        If Frm Is Nothing Then Return
        Dim app As New GGPLApplication()
        app.Init()
        Frm.Text = app.GetApplicationTitle(Application) & " - " & CompanyName & " [" & UserName & "]" & If(Info = "", "", " " & Info)
    End Sub
End Class

''' <summary>A program's status bar: State writes a text in one of its panels (1 the first).</summary>
Public Class GStatusBar
    ''' <summary>The panels by use.</summary>
    Public Enum PanelName
        Primary = 1
    End Enum

    Private ReadOnly mvarBar As StatusBar

    Public Sub New(ByVal Bar As StatusBar)
        mvarBar = Bar
    End Sub

    ''' <summary>Shows Text in panel Panel, or as the bar's text when it shows no panels.</summary>
    Public Sub State(ByVal Panel As Integer, ByVal Text As String)
        If mvarBar.ShowPanels AndAlso Panel >= 1 AndAlso Panel <= mvarBar.Panels.Count Then
            mvarBar.Panels(Panel - 1).Text = Text
        Else
            mvarBar.Text = Text
        End If
        mvarBar.Refresh()
    End Sub
End Class

''' <summary>The states a status bar shows, by the panel they are shown in.</summary>
Public Class GStatusText
    Public Enum EState
        ESTReady = 1
    End Enum
End Class

''' <summary>What the suite's forms share about their fields.</summary>
Public Class GFormManagement
    ''' <summary>The text of an empty date field.</summary>
    Public Const NODATE As String = GGUI.NODATE
End Class
