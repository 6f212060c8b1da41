' A modal picker for choosing one report item from a list control and where to send it: a window
' preview, the printer or mail, with an optional date field. The caller sets PrintList, d,
' ShowDate1, ShowButtons and WithMail before showing it. Load reads these to choose the title and
' list domain and to hide unused controls. Each exit path sets ReportItem, and the chosen exits
' also set DialogResult to OK. Closed copies a valid typed date back into d and closes the list's
' connection.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic

Friend Class frmPrintList
	Inherits System.Windows.Forms.Form

  Public PrintList As GDeclaration.EUIInvoicingDomain
  Public ReportItem As String
  Public Destination As GUI.GReportViewer.DestinationEnum
  ''' <summary>
  ''' In/out date: for the standard contract list its value fills the date field, and on close it
  ''' receives any valid date typed there.
  ''' </summary>
  Public d As GBasic.GBDate
	Public ShowDate1 As Boolean
	Public ShowButtons As Boolean
	Public WithMail As Boolean
	Enum ELabelTitle
		ELStdContractTitle = 0
		ELInv = 2
		ELPrint = 3
		ELShow = 4
		ELCancel = 5
		ELCustomerAccountTitle = 6
		ELInvoiceValidTitle = 7
		ELBedDayContractTitle = 8
		ELBlockContractTitle = 9
		ELInvoiceTitle = 10
		ELPaymentTitle = 11
		ELLetterTitle = 12
	End Enum
	Private Sub cmdShow_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdShow.Click
		
		ReportItem = GEPrintList.BoundText
		Destination = GUI.GReportViewer.DestinationEnum.crptToWindow
		DialogResult = System.Windows.Forms.DialogResult.OK
		Me.Close()
		
	End Sub

  Private Sub cmdPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrint.Click
    ReportItem = GEPrintList.BoundText
    Destination = GUI.GReportViewer.DestinationEnum.Printer
    DialogResult = System.Windows.Forms.DialogResult.OK
    Me.Close()
  End Sub

  Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

    ' DialogResult is left unset here, so a modal caller gets Cancel together with an empty
    ' ReportItem.
    ReportItem = ""
    Me.Close()

  End Sub

  Private Sub frmPrintList_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated

    GEPrintList.Focus()
    ' Sends a Down arrow keystroke to the list on every activation, not only the first one.
    System.Windows.Forms.SendKeys.Send("{DOWN}")

  End Sub
  Private Sub frmPrintList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

    ' Reset on every load, so a reused instance does not keep an earlier Printer or Mail choice.
    Destination = GUI.GReportViewer.DestinationEnum.crptToWindow
    ' With no date object there is nothing to fill in or write back, so the panel is hidden. This
    ' must run before resizeWindow reads ShowDate1.
    If d Is Nothing And ShowDate1 Then
      ShowDate1 = False
    End If
    cmdMail.Visible = WithMail
    resizeWindow()
    LoadMessage()

    GEPrintList.Language = GBasicGBGlobal_definst.GB.Language
    GEPrintList.GEnabled = True
    GEPrintList.DatabaseName = GGlobal.UI.MDataBaseName
    ' Each list kind takes its title from message group 19 and gives the list control a domain
    ' number. The letter list sets no domain and hides the list instead. Any other kind keeps the
    ' designer title and gets no domain.
    Select Case PrintList
      Case GDeclaration.EUIInvoicingDomain.EUIIDStdContractList
        Me.Text = GGlobal.MMessage.FindMessage(19, ELabelTitle.ELStdContractTitle)
        GEPrintList.Domain = CStr(20)
        If Not d Is Nothing Then mskInv.Text = d.DateFormatString()

      Case GDeclaration.EUIInvoicingDomain.EUIIDCustomerAccountList
        Me.Text = GGlobal.MMessage.FindMessage(19, ELabelTitle.ELCustomerAccountTitle)
        GEPrintList.Domain = CStr(34)

      Case GDeclaration.EUIInvoicingDomain.EUIIDInvoiceValidList
        Me.Text = GGlobal.MMessage.FindMessage(19, ELabelTitle.ELInvoiceValidTitle)
        GEPrintList.Domain = CStr(38)

      Case GDeclaration.EUIInvoicingDomain.EUIIDBedDayContractList
        Me.Text = GGlobal.MMessage.FindMessage(19, ELabelTitle.ELBedDayContractTitle)
        GEPrintList.Domain = CStr(40)

      Case GDeclaration.EUIInvoicingDomain.EUIIDBlockContractList
        Me.Text = GGlobal.MMessage.FindMessage(19, ELabelTitle.ELBlockContractTitle)
        GEPrintList.Domain = CStr(50)

      Case GDeclaration.EUIInvoicingDomain.EUIIDInvoicelist
        Me.Text = GGlobal.MMessage.FindMessage(19, ELabelTitle.ELInvoiceTitle)
        GEPrintList.Domain = CStr(51)

      Case GDeclaration.EUIInvoicingDomain.EUIIDPaymentList
        Me.Text = GGlobal.MMessage.FindMessage(19, ELabelTitle.ELPaymentTitle)
        GEPrintList.Domain = CStr(27)

      Case GDeclaration.EUIInvoicingDomain.EUIIDLetterList
        Me.Text = GGlobal.MMessage.FindMessage(19, ELabelTitle.ELLetterTitle)
        GEPrintList.Visible = False

    End Select
    ' Taken after the controls are hidden, so the window cannot shrink below its starting layout.
    Me.MinimumSize = Me.Size
    ' Sets the button state for the initial date before the user edits anything.
    UpdateContext()

  End Sub


  Private Sub frmPrintList_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
    If eventArgs.Cancel Then
      ReportItem = ""
    End If

  End Sub

  Private Sub frmPrintList_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed

    ' If d is Nothing, the date assignment fails and is skipped, while GConnectClose and the flag
    ' resets still run.
    On Error Resume Next

    If IsDate(mskInv.Text) Then
      d.Value = CDate(mskInv.Text)
    End If
    GEPrintList.GConnectClose()
    ' These flags are cleared so a reused instance shows no panel or buttons unless the caller
    ' sets them again.
    ShowButtons = False
    ShowDate1 = False
  End Sub

  Private Sub GEPrintList_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As GXEList.GEList.KeyDownEventArgs) Handles GEPrintList.KeyDown
    ' Return closes with OK without setting Destination, which keeps the preview set in Load (a
    ' modal window closed without a result would answer Cancel).
    If eventArgs.KeyCode = System.Windows.Forms.Keys.Return And eventArgs.Shift = 0 Then
      ReportItem = GEPrintList.BoundText
      DialogResult = System.Windows.Forms.DialogResult.OK
      Me.Close()
    Else
      If eventArgs.KeyCode = System.Windows.Forms.Keys.Escape And eventArgs.Shift = 0 Then
        ReportItem = ""
        Me.Close()
      End If
    End If
  End Sub

  Private Sub GEPrintList_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GEPrintList.Change


    ' Picking an entry acts like Show and closes the form at once whenever the button is enabled.
    ' This holds even when the button is hidden, because Enabled does not depend on Visible.
    If cmdShow.Enabled Then
      cmdShow_Click(cmdShow, New System.EventArgs())
    End If

  End Sub
  Private Sub LoadMessage()
    ToolTip1.SetToolTip(cmdShow, GGlobal.MMessage.FindMessage(19, ELabelTitle.ELShow))
    ToolTip1.SetToolTip(cmdPrint, GGlobal.MMessage.FindMessage(19, ELabelTitle.ELPrint))
    cmdCancel.Text = GGlobal.MMessage.FindMessage(19, ELabelTitle.ELCancel)
    lblInv.Text = GGlobal.MMessage.FindMessage(19, ELabelTitle.ELInv)
  End Sub

  Private Sub resizeWindow()
    pnlDate.Visible = ShowDate1
    cmdPrint.Visible = ShowButtons
    cmdShow.Visible = ShowButtons
  End Sub

  ''' <summary>
  ''' The buttons stay enabled unless the date panel is shown and its text fails date validation.
  ''' This also gates the automatic Show on a list change.
  ''' </summary>
  Private Sub UpdateContext()
    Dim OK As Boolean

    OK = True

    If ShowDate1 Then OK = GUIGUIGlobal_definst.GU.IsFieldValid(GUIGUIGlobal_definst.GU.IsDateFieldValid(mskInv.Text), lblInv)

    cmdPrint.Enabled = OK
    cmdShow.Enabled = OK

  End Sub
  Private Sub mskInv_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskInv.Change

    UpdateContext()

  End Sub

  ''' <summary>
  ''' Reachable only when WithMail made the button visible during Load.
  ''' </summary>
  Private Sub cmdMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMail.Click
    ReportItem = GEPrintList.BoundText
    Destination = GUI.GReportViewer.DestinationEnum.Mail
    DialogResult = System.Windows.Forms.DialogResult.OK
    Me.Close()

  End Sub
End Class
