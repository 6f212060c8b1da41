' Lets the user pick one entry from a message list and either preview it in a window or send it to
' the printer. On load, the form sets its caption from the global invoice status, fills the list
' from message group 52 and defaults Destination to the window. Show and Print store the selected
' index as text in GGlobal.ReportCtrl, set Destination and close the form, so the caller reads
' both values afterwards. Show and Print are enabled only while an item is selected.
Option Strict Off
Option Explicit On
Imports GInvoicing.GDeclaration

Friend Class frmPrintValid
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Load sets this to window preview, and the Print button switches it to Printer just before
    ''' closing.
    ''' </summary>
    Public Destination As GUI.GReportViewer.DestinationEnum
	Public OkPrint As Boolean
	
	Private Enum ELabel
		ETitle = 0
		ELOK = 1
		ELCancel = 2
		Elblstart = 3
		elblend = 4
		EfraPer = 5
		ETitle2 = 6
	End Enum
	
	''' <summary>
	''' Keeps UpdateContext from doing anything until Load has filled the list.
	''' </summary>
	Private FrmLoaded As Boolean
	
	
	''' <summary>
	''' Both captions come from message group 26. The control status uses ETitle and the valid
	''' status uses ETitle2, and any other status leaves the caption unchanged.
	''' </summary>
	Private Sub LoadMessage()

		Select Case GGlobal.InvoiceStatus
            Case EInvoiceStatus.EISControl
                Me.Text = GGlobal.MMessage.FindMessage(26, ELabel.ETitle)
            Case EInvoiceStatus.EISValid
                Me.Text = GGlobal.MMessage.FindMessage(26, ELabel.ETitle2)
        End Select

        Me.cmdCancel.Text = GGlobal.MMessage.FindMessage(26, ELabel.ELCancel)
    End Sub
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		OkPrint = False
		Me.Close()
	End Sub
	
	Private Sub cmdPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrint.Click
		

        ' The index is stored as text, so selecting the third item gives "2".
        GGlobal.ReportCtrl = CStr(Me.ListBox1.SelectedIndex)
        Destination = GUI.GReportViewer.DestinationEnum.Printer
		Me.Close()
	End Sub

	Private Sub cmdShow_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdShow.Click
		

        GGlobal.ReportCtrl = CStr(Me.ListBox1.SelectedIndex)
        Destination = GUI.GReportViewer.DestinationEnum.crptToWindow
		Me.Close()
	End Sub

	Private Sub frmPrintValid_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
		Me.ListBox1.Focus()
		' Sending Down to the focused list moves the selection onto an item, for example from -1
		' to 0, which enables the buttons through SelectedIndexChanged.
		System.Windows.Forms.SendKeys.Send("{DOWN}")
	End Sub
	
	Private Sub frmPrintValid_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim Messages As GBasic.GCollectionGMessage
        Messages = New GBasic.GCollectionGMessage
        FrmLoaded = False

        LoadMessage()
        Destination = GUI.GReportViewer.DestinationEnum.crptToWindow
        GGlobal.MMessage.GetList(52, Messages)
        Me.ListBox1.Items.AddRange(Messages.ToArray())

        FrmLoaded = True

        ' The designed size becomes the minimum, so the user can enlarge the form but not shrink
        ' it.
        Me.MinimumSize = Me.Size

        UpdateContext()
    End Sub
	
	Private Sub frmPrintValid_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		If eventArgs.Cancel Then
			OkPrint = False
		End If
	End Sub
	
	Private Sub GEPrintList_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		UpdateContext()
	End Sub
	
	Private Sub UpdateContext()
		If Not FrmLoaded Then Exit Sub
		
		'If Some Item Selected Activate Button
		Dim ItemSelected As Boolean
		ItemSelected = (Me.ListBox1.SelectedIndex > -1)
		Me.cmdShow.Enabled = ItemSelected
		Me.cmdPrint.Enabled = ItemSelected
		
	End Sub
	
	Private Sub ListBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListBox1.KeyDown
		UpdateContext()
		' Enter without Shift acts like the Show button.
		If e.KeyCode = System.Windows.Forms.Keys.Enter And e.Shift = 0 Then
			cmdShow.PerformClick()
		End If
	End Sub
	
	Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
		UpdateContext()
	End Sub
	
	Private Sub ListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
		' A double-click shows the report only while an item is selected.
		If cmdShow.Enabled Then
			cmdShow.PerformClick()
		End If
	End Sub
End Class
