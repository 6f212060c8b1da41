' A modal page viewer: on load it sets its labels from the message database and opens the Report
' address in a web browser control. The Back and Refresh flags tell the caller which button closed
' it, so the caller can prompt again or rebuild the report.
Option Strict Off
Option Explicit On

Friend Class frmShowReport
    Inherits System.Windows.Forms.Form
	
	'Labels
	Private Enum ELabel
		ETitle
		EcmdBack
		EcmdRefresh
	End Enum
	Private Const MyDomain As Short = 0 ' GDeclaration.EGWGSDControlDomain.EGWGSDCDfrmShowReport
	
	''' <summary>
	''' Must be set before ShowDialog, because the Load handler navigates to it.
	''' </summary>
	Public Report As String

	''' <summary>
	''' Both flags stay False when the form closes through Exit.
	''' </summary>
	Public out_Back As Boolean
    Public out_Refresh As Boolean

	Private Sub loadMessage()
		Me.Text = MMessage.FindMessage(MyDomain, ELabel.ETitle)
		
        cmdBack.Text = MMessage.FindMessage(MyDomain, ELabel.EcmdBack)
        cmdPrint.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EPrint)
        cmdExit.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGUID_LCMDEXIT)
        cmdRefresh.Text = MMessage.FindMessage(MyDomain, ELabel.EcmdRefresh)
	End Sub
	
    Private Sub cmdBack_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBack.Click
        out_Back = True
        out_Refresh = False
        Me.Close()
	End Sub
	
    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        out_Back = False
        out_Refresh = False
        Me.Close()
	End Sub
	
    Private Sub cmdPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrint.Click
		On Error Resume Next
		' Any printing error is ignored.
		WebBrowser1.Print()
		
	End Sub
	
    Private Sub cmdRefresh_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRefresh.Click
		' In SD mode the page reloads in place and the form stays open. In HS2 mode the form
		' closes with out_Refresh set, so ShowConsumation rebuilds the report file.
		If GSDControlGSDGlobal_definst.GGSDC.bSDControl Then
			On Error Resume Next
			WebBrowser1.Refresh()
        ElseIf GSDControlGSDGlobal_definst.GGSDC.bHS2Control Then
            out_Back = False
            out_Refresh = True
            Me.Close()
		End If
	End Sub
	
	Private Sub frmShowReport_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		loadMessage()
		WebBrowser1.Navigate(Report)
	End Sub
End Class
