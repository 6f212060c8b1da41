' The main window of the article application. On load it localizes its menus and toolbar tooltips,
' sets the title from the logged-in cashier and company, and, for non-admin users, tries to show a
' background picture. Menu clicks open the configuration, article list, heel list and report
' dialogs, and toolbar buttons route through the same menu handlers. The MDIs collection is the
' shared list of child forms that the Window menu, IsOpen and the dongle timer all read. Closing
' asks the user to confirm unless the dongle timer forced the close by setting a flag first.
Imports GGArticle.GArticle
Imports GGArticle.GDeclaration
Imports GGArticle.GArticleGlobal
Imports GGArticle.GConstante
Imports GBasic.GMDBConstante
Imports GBasic.GMDBFieldType
Imports GBasic.GDeclaration.ESendKeys
Imports GBasic.GBasicGlobal
Imports GUI
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

	Friend Class frmArticle
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Child forms read by the Window menu enabling, Close All, IsOpen and the dongle timer's count
    ''' check; nothing in this class adds to it.
    ''' </summary>
    Public MDIs As New Microsoft.VisualBasic.Collection
    Public MDIKey As Integer

    Public MyStatusBar As GStatusBar
    Public myForm As New GForm
	''' <summary>
	''' Set only by tmrDongle_Tick just before it calls Close, so that frmArticle_Closing skips the
	''' discard-changes question.
	''' </summary>
	Private bUnloadBecauseDongle As Boolean
    ''' <summary>
    ''' Message ids passed with the EUIADfrmArticle domain to FindMessage. Members after EmnuConfig
    ''' = 2 number on implicitly, so EmnuExit is 3 and EReportFromModel is 13; inserting a member
    ''' shifts every later id.
    ''' </summary>
    Private Enum EfrmArticle
        EmnuArticle = 1
        EmnuConfig = 2
        EmnuExit
        EmnuArticleList
        EmnuHeel
        EmnuReport
        EmnuAbout
        EmnuHelp
        EtttConfig
        EtttArticles
        EtttHeels
        EReportNew
        EReportFromModel
    End Enum

#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As frmArticle
	Private Shared m_InitializingDefInstance As Boolean
	''' <summary>
	''' Lazily builds one shared form whenever none exists or the previous one has been disposed;
	''' m_InitializingDefInstance is True only while that constructor runs.
	''' </summary>
	Public Shared Property DefInstance() As frmArticle
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmArticle()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmArticle)
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region

    Private Sub frmArticle_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		Me.Icon = GGPLApplication_definst.GetApplicationIcon(11)

        ' Captions are loaded first, and myForm.Frm must point at this form before DisplayTitle,
        ' because the title is written through myForm.
        Call LoadMessage()

        MDIKey = 0
        myForm.Frm = Me
        Call DisplayTitle()
        MyStatusBar = New GStatusBar(StatusBar)

        If Not UI.Cashier.IsAdmin() Then
            ' A missing or unreadable picture file is swallowed here and the form keeps its
            ' default background; admins never get the picture.
            On Error Resume Next
            If Trim(UI.PictureName) <> "" Then Me.BackgroundImage = System.Drawing.Bitmap.FromFile(UI.PictureName)
            If Err.Number Then Err.Clear()
            On Error GoTo 0
        End If

        Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub

	Private Sub frmArticle_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Me.Closing
		' Works on a local copy and writes it back at the end, so the event is cancelled only when
		' the user declines.
		Dim Cancel As Boolean = eventArgs.Cancel

		If Not bUnloadBecauseDongle Then
			' Answering No keeps the window open; any other answer lets it close.
			If GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.QuestionDiscardChanges) = MsgBoxResult.No Then
				Cancel = True
			End If
		End If
		eventArgs.Cancel = Cancel
	End Sub

	'UPGRADE_WARNING: Event mnuAbout.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Public Sub mnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Click
		Call GUIGUIGlobal_definst.GU.ShowAbout(GPLApplication.ApplicationEnum.GuiGArticle)
	End Sub

	'UPGRADE_WARNING: Event mnuConfig.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Public Sub mnuConfig_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuConfig.Click
        Dim Frm As New frmConfig
        Frm.ShowDialog()
    End Sub

	'UPGRADE_WARNING: Event mnuExit.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Public Sub mnuExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExit.Click
		Call Close()
	End Sub

	'UPGRADE_WARNING: Event mnuArticleList.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Public Sub mnuArticleList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuArticleList.Click
        Dim Frm As New frmArticleList
        Call Frm.ShowDialog()
    End Sub

	'UPGRADE_WARNING: Event mnuHeel.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Public Sub mnuHeel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHeel.Click
        Dim frmLoc As frmHeelList = New frmHeelList
        Call frmLoc.ShowDialog()
    End Sub

	'UPGRADE_WARNING: Event mnuReport.Popup may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Public Sub mnuReport_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuReport.Popup
        Dim Nbr As Integer
        ' The Boolean result is ignored and only Nbr is used, so Report From Model is enabled only
        ' when the current company has at least one article-book model.
        Call CountModels(GGArticle.GDeclaration.EReportType.ERTArticleBook, Nbr)
        mnuReportFromModel.Enabled = (Nbr > 0)

    End Sub

	'UPGRADE_WARNING: Event mnuReportFromModel.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Public Sub mnuReportFromModel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuReportFromModel.Click
        Call ShowForm(New frmArticleBookList)
    End Sub

	'UPGRADE_WARNING: Event mnuReportNew.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Public Sub mnuReportNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuReportNew.Click
        Dim frmLoc As frmArticleBook = New frmArticleBook
        ' GCreate is set before ShowDialog, so the dialog already has it when it loads.
        frmLoc.GCreate = True
        Call frmLoc.ShowDialog()
    End Sub

	'UPGRADE_WARNING: Event mnuWindowCascade.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Public Sub mnuWindowCascade_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWindowCascade.Click

		' Arranges the children of the shared default instance, not necessarily of Me.
		DefInstance.LayoutMdi(System.Windows.Forms.MdiLayout.Cascade)

	End Sub

	'UPGRADE_WARNING: Event mnuWindow.Popup may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Public Sub mnuWindow_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWindow.Popup
		' Cascade and Close All are enabled only while MDIs holds at least one form.
		If MDIs.Count <= 0 Then
			mnuWindowCascade.Enabled = False
			mnuWindowCloseAll.Enabled = False
		Else
			mnuWindowCascade.Enabled = True
			mnuWindowCloseAll.Enabled = True
		End If
	End Sub

	'UPGRADE_WARNING: Event mnuWindowCloseAll.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Public Sub mnuWindowCloseAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWindowCloseAll.Click
		Dim Frm As System.Windows.Forms.Form
		'UPGRADE_WARNING: Couldn't resolve default property of object Frm. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		For	Each Frm In MDIs
			' Forms are closed one by one; nothing here removes them from MDIs.
			Call Frm.Close()
		Next Frm
	End Sub

    Private Sub LoadMessage()
        ' Each caption is looked up by its enum id.
        mnuArticle.Text = MMessage.FindMessage(EUIArticleDomain.EUIADfrmArticle, EfrmArticle.EmnuArticle)
        mnuConfig.Text = MMessage.FindMessage(EUIArticleDomain.EUIADfrmArticle, EfrmArticle.EmnuConfig)
        mnuExit.Text = MMessage.FindMessage(EUIArticleDomain.EUIADfrmArticle, EfrmArticle.EmnuExit)
        mnuArticleList.Text = MMessage.FindMessage(EUIArticleDomain.EUIADfrmArticle, EfrmArticle.EmnuArticleList)
        mnuHeel.Text = MMessage.FindMessage(EUIArticleDomain.EUIADfrmArticle, EfrmArticle.EmnuHeel)
        mnuReport.Text = MMessage.FindMessage(EUIArticleDomain.EUIADfrmArticle, EfrmArticle.EmnuReport)
        mnuReportNew.Text = MMessage.FindMessage(EUIArticleDomain.EUIADfrmArticle, EfrmArticle.EReportNew)
        ' The "..." suffix marks that this entry opens a further list dialog.
        mnuReportFromModel.Text = MMessage.FindMessage(EUIArticleDomain.EUIADfrmArticle, EfrmArticle.EReportFromModel) & "..."
        mnuHelpSummary.Text = MMessage.FindMessage(EUIArticleDomain.EUIADfrmArticle, EfrmArticle.EmnuHelp)
        mnuAbout.Text = MMessage.FindMessage(EUIArticleDomain.EUIADfrmArticle, EfrmArticle.EmnuAbout)

        ' Tooltips are addressed by button key; the same keys are matched in
        ' MyToolbar_ButtonClick.
        MyToolbar.Buttons.ControlDefault("cmdConfig").ToolTipText = MMessage.FindMessage(EUIArticleDomain.EUIADfrmArticle, EfrmArticle.EtttConfig)
        MyToolbar.Buttons.ControlDefault("cmdArticleList").ToolTipText = MMessage.FindMessage(EUIArticleDomain.EUIADfrmArticle, EfrmArticle.EtttArticles)
        MyToolbar.Buttons.ControlDefault("cmdHeelList").ToolTipText = MMessage.FindMessage(EUIArticleDomain.EUIADfrmArticle, EfrmArticle.EtttHeels)
    End Sub

    Private Sub MyToolbar_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As AxMSComctlLib.IToolbarEvents_ButtonClickEvent) Handles MyToolbar.ButtonClick
        ' Hidden buttons are ignored, and a key with no Case does nothing.
        If eventArgs.Button.Visible Then
            Select Case eventArgs.Button.Key
                Case "cmdArticleList"
                    Call mnuArticleList_Click(Me.mnuArticleList, New System.EventArgs())
                Case "cmdConfig"
                    Call mnuConfig_Click(Me.mnuConfig, New System.EventArgs())
                Case "cmdHeelList"
                    Call mnuHeel_Click(Me.mnuHeel, New System.EventArgs())
            End Select
        End If

    End Sub
	'Centre une fen et de tre enfant MDI.
	'IN   : M   = Objet form.
	'OUT  : NA.
	'VAL  : NA.

    Public Sub CenterMDI(ByRef M As Object)
        ' This form's client size is converted from pixels to twips, and M's size is subtracted
        ' before halving, so M.Width and M.Height must be in twips. Example at 15 twips per pixel:
        ' a client width of 800 px gives 12000 twips, and a child 6000 twips wide gets Left =
        ' (12000 - 6000) / 2 = 3000. Access is late-bound because M is an Object.
        M.Left = ((VB6.PixelsToTwipsX(Me.ClientRectangle.Width) - M.Width) / 2)
        M.Top = ((VB6.PixelsToTwipsY(Me.ClientRectangle.Height) - M.Height) / 2)
	End Sub


	''' <summary>
	''' Compares the runtime type name of each child in MDIs with the given name, returns True at
	''' the first match and False when none matches or MDIs is empty.
	''' </summary>
	Public Function IsOpen(ByRef Name_Renamed As String) As Boolean
		Dim Frm As System.Windows.Forms.Form
		'UPGRADE_WARNING: Couldn't resolve default property of object Frm. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		For	Each Frm In MDIs
			If TypeName(Frm) = Name_Renamed Then
				IsOpen = True
				Exit Function
			End If
		Next Frm
		IsOpen = False
	End Function

	Public Sub DisplayTitle()

        ' Admins are shown by cashier code, other users by surname and name joined with one space.
        If UI.Cashier.IsAdmin() Then
            Call myForm.Title(GPLApplication.ApplicationEnum.GuiGArticle, UI.Company.Name.Value, UI.Cashier.Code.Value, "")
        Else
            Call myForm.Title(GPLApplication.ApplicationEnum.GuiGArticle, UI.Company.Name.Value, (UI.Cashier.Surname.Value & " " & UI.Cashier.Name.Value), "")
        End If

    End Sub


    Private Function CountModels(ByRef ReportType As GGArticle.GDeclaration.EReportType, ByRef nbr As Integer) As Boolean
        Dim rdo As GBasic.GMDBResultSet = Nothing
        Dim SQL As String

        ' Counts the ReportModel rows for the current company and the given type. VBtoSQLEgal
        ' supplies the comparison and the value, and the enum is concatenated as its numeric
        ' value.
        SQL = "SELECT COUNT(*) AS Nbr"
        SQL = SQL & " FROM ReportModel"
        SQL = SQL & " WHERE CompanyCode" & UI.Company.Code.VBtoSQLEgal
        SQL = SQL & " AND RType= " & (ReportType)

        ' The returned Boolean becomes the function result, while nbr is then overwritten from the
        ' Nbr column of the result set.
        CountModels = GART.ExecuteQueryWithResult(SQL, rdo, nbr)
        nbr = rdo.rdoColumns("Nbr").Value
        rdo.Close()

    End Function

    Private Sub tmrDongle_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrDongle.Tick
        ' The dongle is checked only for non-admin users, only when the company works with a
        ' dongle, and only while MDIs holds exactly one form.
        If Not UI.Cashier.IsAdmin() And UI.Company.WithDongle.Value And MDIs.Count = 1 Then
            If Not GB.Dongle.CheckDongleMsgBox(UI.Company.Code.Value, False, 120) Then
                ' The flag is raised before Close so the closing handler lets the window go
                ' without asking.
                bUnloadBecauseDongle = True
                Me.Close()
            End If
        End If

    End Sub
End Class
