' Runs one article form in two modes: creating new articles (singly, as a copy of a given article,
' or as a block of consecutive codes) and editing one or more existing ones. Callers fill Articles
' and the GCreate, GCreateFrom and GCreateMulti flags before the form loads. Load sets Simple from
' the article count, then loads captions, combo queries and field values. When editing several
' articles, each field has a check box and only checked fields are written. Change handlers set
' the modify flag and re-run UpdateContext, and Closing uses modify to ask before unsaved changes
' are dropped.
Option Strict Off
Option Explicit On

Partial Friend Class mdiArticle
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Shared default instance of the form, filled in by the constructor.
	''' </summary>
	Private Shared m_vb6FormDefInstance As mdiArticle
	''' <summary>
	''' When True, the next instance constructed becomes the default instance, whatever the entry
	''' point is.
	''' </summary>
	Private Shared m_InitializingDefInstance As Boolean
	
	'Some morethan one article ...
	'(List of articles to treat ...)
	Public Articles As New Collection
	
	'Creating
	Public GCreate, GCreateFrom, GCreateMulti As Boolean
	
	'Update rights ...
	Private AllowUpd As Boolean
	
	'Only one article, handled simpler
	Private Simple As Boolean
	
	'Messages
	Private Enum EmdiArticle
		''' <summary>
		''' Each value is a message id passed to FindMessage with the mdiArticle domain. The number,
		''' not the position in this list, picks the text: Erange is 6 although it sits before
		''' ElblCode = 5.
		''' </summary>
		EtitleOpen = 0
		EcmdUpdate = 1
		EcmdCreate = 2
		EcmdCancel = 3
		EfraIdentification = 4
		Erange = 6
		
		ElblCode = 5
		ElblRemain = 7
		ElblLabel = 8
		ElblStorageDate = 9
		ElblStatus = 10
		ElblType = 11
		ElblModel = 12
		ElblMarque = 13
		ElblSize = 14
		ElblSoleLength = 15
		ElblSite = 16
		ElblSupplier = 17
		ElblPrice = 18
		EtitleCreate = 19
		EtitleCreateFrom = 20
		EcmdCreateAll = 21
		EerrRangeNotAvailable = 22
		ElblCodeMulti = 23
		EstbCreating = 24
		EcmdOK = 25
		EnbCreate = 26
		ElblComment = 27
	End Enum
	
	'Form
	Private myForm As New GUI.GForm
	
	'Modification
	Private modify As Boolean
	
	'Number of creation
	Private nbCreate As Short
	'Title
	Private SRange, STitleRange, SNbCreate, STitle As String
	
	''' <summary>
	''' Registers the first instance as the default one, either while default-instance
	''' initialization is flagged or when this form's type declares the assembly entry point. In a
	''' library assembly EntryPoint is Nothing, so the reflection call throws and the empty Catch
	''' leaves no default instance.
	''' </summary>
	Public Sub New()
		MyBase.New()
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				Try
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
		InitializeComponent()
	End Sub
	
	''' <summary>
	''' Sets every caption from the message table, choosing title and button texts by mode. It reads
	''' Simple and Articles, so Load must set Simple first. In multi-create mode the title is not
	''' set here; UpdateTitleRange builds it from STitle and SRange. Create-from and single-edit
	''' titles read the code of Articles item 1, so the collection must hold at least one article in
	''' those modes.
	''' </summary>
	Private Sub LoadMessage()
		If GCreate Then
			If GCreateMulti Then
				SRange = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.Erange)
				cmdCreate.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.EcmdCreateAll)
				STitle = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.EtitleCreate)
			Else
				If GCreateFrom Then
					cmdCreate.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.EcmdCreate)
					STitle = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.EtitleCreateFrom) & " " & CType(Articles.Item(1), GGArticle.GArticle).Code.Value
					Text = STitle
				Else
					cmdCreate.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.EcmdCreate)
					STitle = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.EtitleCreate)
					Text = STitle
				End If
			End If
			' SNbCreate is appended to the running count that cmdCreate_Click shows in the title
			' after each single creation.
			SNbCreate = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.EnbCreate)
		Else
			' When opening several articles the title ends with "..." instead of one code.
			Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.EtitleOpen) & " - "
			If Simple Then
				Text = Text & CType(Articles.Item(1), GGArticle.GArticle).Code.Value
			Else
				Text = Text & "..."
			End If
			cmdUpdate.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.EcmdUpdate)
		End If
		cmdOK.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.EcmdOK)
		cmdCancel.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.EcmdCancel)
		
		fraIdentification.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.EfraIdentification)
		
		' A different code caption is used when the code field holds the first code of a range.
		If GCreateMulti Then
			lblCode.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.ElblCodeMulti)
		Else
			lblCode.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.ElblCode)
		End If
		lblRemain.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.ElblRemain)
		lblLabel.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.ElblLabel)
		lblStorageDate.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.ElblStorageDate)
		lblStatus.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.ElblStatus)
		lblType.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.ElblType)
		lblModel.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.ElblModel)
		lblMarque.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.ElblMarque)
		lblSize.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.ElblSize)
		lblSoleLength.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.ElblSoleLength)
		lblSite.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.ElblSite)
		lblSupplier.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.ElblSupplier)
		lblPrice.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.ElblPrice)
		lblComment.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.ElblComment)
	End Sub
	
	''' <summary>
	''' Enables all three action buttons only when the cashier has update rights and the required
	''' fields pass. In VB, And binds tighter than Or, so each test reads "value not blank Or (multi
	''' mode And its check box unchecked)". In multi mode a field is therefore only required while
	''' its check box is checked, and the code only in simple mode. Example: several articles,
	''' chkMultiLabel checked, label empty gives False Or (True And False) = False, and the buttons
	''' are disabled. And does not short-circuit, so every label is still passed to IsFieldValid
	''' after a failure.
	''' </summary>
	Private Sub UpdateContext()
		Dim NoError As Boolean
		
		NoError = AllowUpd
		
		NoError = NoError And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(Trim(GmskCode.Text) <> "" Or Not Simple, lblCode)
		NoError = NoError And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(Trim(txtLabel.Text) <> "" Or Not Simple And chkMultiLabel.CheckState = System.Windows.Forms.CheckState.Unchecked, lblLabel)
		NoError = NoError And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(Trim(GCmbType.BoundText) <> "" Or Not Simple And chkMultiType.CheckState = System.Windows.Forms.CheckState.Unchecked, lblType)
		NoError = NoError And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(Trim(GCmbStatus.BoundText) <> "" Or Not Simple And chkMultiStatus.CheckState = System.Windows.Forms.CheckState.Unchecked, lblStatus)
		
		cmdCreate.Enabled = NoError
		cmdOK.Enabled = NoError
		cmdUpdate.Enabled = NoError
	End Sub
	
	''' <summary>
	''' The comment has no validation rule, so unlike the label handler this one does not call
	''' UpdateContext. Unchecking clears the text.
	''' </summary>
	Private Sub chkComment_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkComment.CheckStateChanged
		txtComment.Enabled = chkComment.CheckState = System.Windows.Forms.CheckState.Checked
		If txtComment.Enabled Then
			txtComment.Focus()
		Else
			txtComment.Text = ""
		End If
		' The colour is turned into an OLE value and back so IIf can pick between two same-typed
		' values: white when editable, the control colour when not.
		txtComment.BackColor = System.Drawing.ColorTranslator.FromOle(IIf(txtComment.Enabled, System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.White), System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Control)))
	End Sub
	
	''' <summary>
	''' Checking makes the label editable and required. UpdateContext re-checks the buttons, and
	''' UpdateDefaultLabel then fills the label from the selected type when there is one.
	''' </summary>
	Private Sub chkMultiLabel_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMultiLabel.CheckStateChanged
		txtLabel.Enabled = chkMultiLabel.CheckState = System.Windows.Forms.CheckState.Checked
		If txtLabel.Enabled Then
			txtLabel.Focus()
		Else
			txtLabel.Text = ""
		End If
		UpdateContext()
		UpdateDefaultLabel()
		txtLabel.BackColor = System.Drawing.ColorTranslator.FromOle(IIf(txtLabel.Enabled, System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.White), System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Control)))
	End Sub
	
	Private Sub chkMultiMarque_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMultiMarque.CheckStateChanged
		' Unchecking clears the combo. initArticle skips unchecked fields, so the control no
		' longer shows a value that will not be written.
		GCmbMarque.GEnabled = chkMultiMarque.CheckState = System.Windows.Forms.CheckState.Checked
		If Not GCmbMarque.GEnabled Then
			GCmbMarque.BoundText = ""
		End If
	End Sub
	
	Private Sub chkMultiModel_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMultiModel.CheckStateChanged
		GCmbModel.GEnabled = chkMultiModel.CheckState = System.Windows.Forms.CheckState.Checked
		If Not GCmbModel.GEnabled Then
			GCmbModel.BoundText = ""
		End If
	End Sub
	
	''' <summary>
	''' Unchecking empties the price. Checking gives it focus and leaves its content as it is.
	''' </summary>
	Private Sub chkMultiPrice_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMultiPrice.CheckStateChanged
		GNumPrice.GEnabled = chkMultiPrice.CheckState = System.Windows.Forms.CheckState.Checked
		If GNumPrice.GEnabled Then
			GNumPrice.Focus()
		Else
			GNumPrice.Text = ""
		End If
	End Sub
	
	Private Sub chkMultiSite_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMultiSite.CheckStateChanged
		GCmbSite.GEnabled = chkMultiSite.CheckState = System.Windows.Forms.CheckState.Checked
		If Not GCmbSite.GEnabled Then
			GCmbSite.BoundText = ""
		End If
	End Sub
	
	Private Sub chkMultiSize_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMultiSize.CheckStateChanged
		GMskSize.GEnabled = chkMultiSize.CheckState = System.Windows.Forms.CheckState.Checked
		If GMskSize.GEnabled Then
			GMskSize.Focus()
		Else
			GMskSize.Text = ""
		End If
	End Sub
	
	Private Sub chkMultiSoleLength_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMultiSoleLength.CheckStateChanged
		GSoleLength.GEnabled = chkMultiSoleLength.CheckState = System.Windows.Forms.CheckState.Checked
		If GSoleLength.GEnabled Then
			GSoleLength.Focus()
		Else
			GSoleLength.Text = ""
		End If
	End Sub
	
	''' <summary>
	''' Status is a required field, so the buttons are re-evaluated.
	''' </summary>
	Private Sub chkMultiStatus_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMultiStatus.CheckStateChanged
		GCmbStatus.GEnabled = chkMultiStatus.CheckState = System.Windows.Forms.CheckState.Checked
		If Not GCmbStatus.GEnabled Then
			GCmbStatus.BoundText = ""
		End If
		UpdateContext()
	End Sub
	
	Private Sub chkMultiStorageDate_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMultiStorageDate.CheckStateChanged
		Dim Ldate As New GBasic.GBDate
		
		' Enabling fills in today's date through GBDate. Disabling restores the empty mask text,
		' which mskDate_Leave recognises after trimming as "/  /".
		mskDate.GEnabled = chkMultiStorageDate.CheckState = System.Windows.Forms.CheckState.Checked
		If mskDate.GEnabled Then
			Ldate.Value = Now
			mskDate.Text = Ldate.DateFormatString
			mskDate.Focus()
		Else
			mskDate.Text = "  /  /    "
		End If
	End Sub
	
	Private Sub chkMultiSupplier_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMultiSupplier.CheckStateChanged
		GCmbSupplier.GEnabled = chkMultiSupplier.CheckState = System.Windows.Forms.CheckState.Checked
		If Not GCmbSupplier.GEnabled Then
			GCmbSupplier.BoundText = ""
		End If
	End Sub
	
	''' <summary>
	''' Type is required and decides whether sole length applies, so both UpdateContext and
	''' UpdateSoleLengthAspect run.
	''' </summary>
	Private Sub chkMultiType_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMultiType.CheckStateChanged
		GCmbType.GEnabled = chkMultiType.CheckState = System.Windows.Forms.CheckState.Checked
		If Not GCmbType.GEnabled Then
			GCmbType.BoundText = ""
		End If
		UpdateContext()
		UpdateSoleLengthAspect()
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	
	''' <summary>
	''' Copies form values into Article: every field in simple mode, otherwise only fields whose
	''' check box is checked. Unchecked fields keep whatever the article already holds, which lets
	''' cmdUpdate_Click change selected fields on several articles while leaving the rest alone.
	''' </summary>
	Private Sub initArticle(ByRef Article As GGArticle.GArticle)
		'**********
		'*Purpose: Init Article text fields
		'**********
		'
		If chkMultiLabel.CheckState = System.Windows.Forms.CheckState.Checked Or Simple Then
			Article.Label.Value = txtLabel.Text
		End If
		If chkMultiStorageDate.CheckState = System.Windows.Forms.CheckState.Checked Or Simple Then
			' CDate needs a valid date in mskDate; mskDate_Leave keeps focus on the field until it
			' holds one.
			Article.StorageDate.Value = CDate(mskDate.Text)
		End If
		If chkMultiStatus.CheckState = System.Windows.Forms.CheckState.Checked Or Simple Then
			Article.StatusCode.Value = GCmbStatus.BoundText
		End If
		
		' The company code is written together with the type, under the same check box.
		If chkMultiType.CheckState = System.Windows.Forms.CheckState.Checked Or Simple Then
			Article.CompanyCode.Value = GGlobal.UI.Company.Code.Value
		End If
		
		If chkMultiType.CheckState = System.Windows.Forms.CheckState.Checked Or Simple Then
			
			' GCmbType binds the ticket code followed by its min unit (see loadGCmbType). The
			' object built from that value supplies the Code and Usage parts, which are stored
			' separately.
			Dim Type As New GBasic.GTicketCodeUsage("", GCmbType.BoundText)
			
			Article.TicketCode.Value = Type.Code
			Article.TicketMinUnit.Value = Type.Usage
			
			Type = Nothing
			
		End If
		
		If chkMultiModel.CheckState = System.Windows.Forms.CheckState.Checked Or Simple Then
			Article.ModelCode.Value = GCmbModel.BoundText
		End If
		If chkMultiMarque.CheckState = System.Windows.Forms.CheckState.Checked Or Simple Then
			Article.MarqueCode.Value = GCmbMarque.BoundText
		End If
		If chkMultiSize.CheckState = System.Windows.Forms.CheckState.Checked Or Simple Then
			Article.Size.Value = GMskSize.Text
		End If
		
		If chkMultiSoleLength.CheckState = System.Windows.Forms.CheckState.Checked Or Simple Then
			' An empty sole length is stored as 0, so "" gives 0 and "27" gives 27.
			Article.SoleLength.Value = CShort(IIf(GSoleLength.Text <> "", GSoleLength.Text, 0))
		End If
		
		If chkMultiSite.CheckState = System.Windows.Forms.CheckState.Checked Or Simple Then
			Article.SiteCode.Value = GCmbSite.BoundText
		End If
		If chkMultiSupplier.CheckState = System.Windows.Forms.CheckState.Checked Or Simple Then
			Article.SupplierCode.Value = GCmbSupplier.BoundText
		End If
		If chkComment.CheckState = System.Windows.Forms.CheckState.Checked Or Simple Then
			Article.Comment.Value = txtComment.Text
		End If
		If chkMultiPrice.CheckState = System.Windows.Forms.CheckState.Checked Or Simple Then
			' An empty price becomes a null price rather than zero. loadFields leaves the box
			' empty for a null price, so the two match.
			If GNumPrice.Text = "" Then
				Article.Price.SetNull()
			Else
				Article.Price.Value = CDbl(GNumPrice.Text)
			End If
		End If
	End Sub
	
	''' <summary>
	''' In multi mode it checks that the whole code range is free, creates one article per code and
	''' closes on success. In single mode it creates one article, stays open, moves the code to the
	''' next free one and counts creations in the title. One Article object, filled once by
	''' initArticle, is reused, and only its code changes between inserts.
	''' </summary>
	Private Sub cmdCreate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCreate.Click
		Dim OK As Boolean
		Dim iLastCode As Short
		Dim Article As New GGArticle.GArticle
		Dim obstacleCode As String = String.Empty
		'Init
		initArticle(Article)
		
		If GCreateMulti Then
			'Check Range
			If rangeIsAvailable(obstacleCode) Then
				Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
				frmArticle.DefInstance.MyStatusBar.State((1), GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.EstbCreating) & "...")
				
				' iLastCode counts down from the requested number. Code = start + (count -
				' iLastCode), so start 1000 and count 3 give 1000, 1001 and 1002, and the loop
				' ends when iLastCode reaches 0. A failed AddNew ends the loop, and articles
				' already added in earlier passes stay in place.
				iLastCode = CShort(GNumNb.Text)
				Do 
					Article.Code.Value = CStr(CDbl(GmskCode.Text) + (CDbl(GNumNb.Text) - iLastCode))
					OK = Article.AddNew(True)
					iLastCode = iLastCode - 1
				Loop Until iLastCode = 0 Or Not OK
				
				frmArticle.DefInstance.MyStatusBar.State((1), "")
				Me.Cursor = System.Windows.Forms.Cursors.Default
				If OK Then
					' modify is cleared before Close so the Closing handler does not ask about
					' discarding changes.
					modify = False
					Me.Close()
				End If
			Else
				' When the range passes the 999999 limit, rangeIsAvailable gives no conflicting
				' code, so "?" is shown instead.
				MsgBox(GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.EerrRangeNotAvailable) & IIf(obstacleCode <> "", obstacleCode, "?"), MsgBoxStyle.Exclamation, GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiArticle, EmdiArticle.EtitleCreate))
				Exit Sub
			End If
		Else
			Article.Code.Value = CInt(GmskCode.Text)
			
			OK = Article.AddNew(True)
			If OK Then
				'Init for other article ..
				GmskCode.Text = firstAvailableCode(CInt(Article.Code.Value) + 1)
				GmskCode.Focus()
				modify = False
				nbCreate = nbCreate + 1
				' The title shows how many articles this form has created, e.g. the create title,
				' then " : 2 " and SNbCreate.
				Text = STitle & " : " & CStr(nbCreate) & " " & SNbCreate
			End If
		End If
		
		' Both modes report a failed AddNew here. An unavailable range has already left through
		' Exit Sub.
		If Not OK Then
			GUI.GErrorMessage.Display(UpgradeSupport.GBasicGBGlobal_definst.GB.Error, True, "")
		End If
		
	End Sub
	
	''' <summary>
	''' Creates one article and closes. It is hidden in multi-create mode (see Load), where only
	''' cmdCreate applies.
	''' </summary>
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim Article As New GGArticle.GArticle
		
		initArticle(Article)
		Article.Code.Value = CInt(GmskCode.Text)
		
		If Article.AddNew(True) Then
			modify = False
			Me.Close()
		Else
			GUI.GErrorMessage.Display(UpgradeSupport.GBasicGBGlobal_definst.GB.Error, True, "")
		End If
	End Sub
	
	''' <summary>
	''' Writes the same form values into every article in Articles, using initArticle's check-box
	''' rules, and stops at the first failed Update. Articles updated before the failure stay
	''' updated. When nothing was modified it closes without writing.
	''' </summary>
	Private Sub cmdUpdate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUpdate.Click
		Dim Article As GGArticle.GArticle
		Dim ok As Boolean
		
		ok = True
		
		If modify Then
			For Each Article In Articles
				initArticle(Article)
				ok = Article.Update(True)
				If Not ok Then Exit For
			Next Article
		End If
		
		If ok Then
			modify = False
			Me.Close()
		Else
			GUI.GErrorMessage.Display(UpgradeSupport.GBasicGBGlobal_definst.GB.Error, True, "")
		End If
	End Sub
	
	''' <summary>
	''' Asks before discarding only when something changed and the cashier may update. Successful
	''' saves clear modify before closing, so they skip this question.
	''' </summary>
	Private Sub mdiArticle_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
		If modify And AllowUpd Then
			If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.QuestionDiscardChanges) = MsgBoxResult.No Then
				e.Cancel = True
			End If
		End If
	End Sub
	
	''' <summary>
	''' Each data-bound combo closes its connection when the form closes.
	''' </summary>
	Private Sub mdiArticle_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
		
		'Close connections ...
		GCmbType.GConnectClose()
		GCmbModel.GConnectClose()
		GCmbMarque.GConnectClose()
		GCmbSite.GConnectClose()
		GCmbSupplier.GConnectClose()
		GCmbStatus.GConnectClose()
		
	End Sub
	
	''' <summary>
	''' The plain change handlers only mark the form modified. Only fields that take part in
	''' UpdateContext's checks also re-run it.
	''' </summary>
	Private Sub GCmbMarque_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GCmbMarque.Change
		modify = True
	End Sub
	
	Private Sub GCmbModel_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GCmbModel.Change
		modify = True
	End Sub
	
	Private Sub GcmbSite_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GCmbSite.Change
		modify = True
	End Sub
	
	Private Sub GCmbStatus_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GCmbStatus.Change
		modify = True
		UpdateContext()
	End Sub
	
	Private Sub GCmbSupplier_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GCmbSupplier.Change
		modify = True
	End Sub
	
	Private Sub GcmbType_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GCmbType.Change
		modify = True
		' Changing the type can rewrite the label through UpdateDefaultLabel. That raises
		' txtLabel_TextChanged, which runs UpdateContext again with the new label.
		UpdateContext()
		UpdateDefaultLabel()
		UpdateSoleLengthAspect()
	End Sub
	
	Private Sub GmskCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GmskCode.Change
		modify = True
		UpdateContext()
		' In multi-create mode the title shows the range that the code and count describe.
		If GmskCode.Text <> "" And GCreateMulti Then
			UpdateTitleRange()
		End If
	End Sub
	
	Private Sub GmskCode_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GmskCode.Leave
		If GmskCode.Text <> "" Then
			' A code of 0 is refused by keeping focus on the field.
			If CInt(GmskCode.Text) = 0 Then
				GmskCode.Focus()
			End If
		End If
	End Sub
	
	Private Sub GMskSize_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMskSize.Change
		modify = True
	End Sub
	
	Private Sub GNumLength_Change(ByRef Text_Renamed As String, ByRef FormatText As String)
		modify = True
	End Sub
	
	''' <summary>
	''' Only the title follows the count; this handler does not set modify.
	''' </summary>
	Private Sub GNumNb_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles GNumNb.Change
		If GmskCode.Text <> "" Then
			UpdateTitleRange()
		End If
	End Sub
	
	Private Sub GNumPrice_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles GNumPrice.Change
		modify = True
	End Sub
	
	Private Sub GSoleLength_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GSoleLength.Change
		modify = True
	End Sub
	
	Private Sub mskDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskDate.Change
		modify = True
		UpdateContext()
	End Sub
	
	Private Sub txtComment_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtComment.TextChanged
		modify = True
	End Sub
	
	Private Sub txtLabel_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLabel.TextChanged
		modify = True
		UpdateContext()
	End Sub
	
	''' <summary>
	''' Applies only while the date is being written (simple mode or its check box checked). A blank
	''' mask trims to "/  /"; both that and any non-date text keep focus on the field.
	''' </summary>
	Private Sub mskDate_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskDate.Leave
		If chkMultiStorageDate.CheckState = System.Windows.Forms.CheckState.Checked Or Simple Then
			If Trim(mskDate.Text) = "/  /" Or Trim(mskDate.Text) = "" Then
				mskDate.Focus()
			Else
				If Not IsDate(mskDate.Text) Then
					mskDate.Focus()
				End If
			End If
		End If
	End Sub
	
	Private Sub mdiArticle_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim Article As GGArticle.GArticle
		Dim Ldate As New GBasic.GBDate
		
		' Order matters here: AllowUpd and Simple must be set before LoadMessage and UpdateContext
		' read them. Simple is True for zero or one article.
		myForm.Frm = Me
		myForm.CenterScreen()
		
		AllowUpd = GGlobal.UI.Cashier.Allow("SArticleUpdate")
		
		Simple = (Articles.Count < 2)
		
		nbCreate = 0
		
		'Load Messages
		LoadMessage()
		
		'Load Glist
		loadGCmbs()
		
		'Create ...
		loadGCmbType()
		
		'Init currency ...
		GNumPrice.ViewFormat = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.GetFormatCurr(True)
		' Create mode: today's date and the first free code from the last known free one are
		' proposed, and cmdCreate becomes the default button. For create-from, the fields are
		' copied from Articles item 1 while the code stays the new one.
		If GCreate Then
			lblRemain.Visible = True
			GNumNb.Visible = True
			GmskCode.Visible = True
			cmdCreate.Visible = True
			Ldate.Value = Now
			mskDate.Text = Ldate.DateFormatString
			GmskCode.Text = firstAvailableCode((GGlobal.UI.FirstAvailableArticle))
			Microsoft.VisualBasic.Compatibility.VB6.SetDefault((cmdCreate), True)
			cmdOK.Visible = Not GCreateMulti
			
			If GCreateFrom Then
				loadFields(Articles.Item(1))
			ElseIf GCreateMulti Then
				UpdateTitleRange()
			End If
		Else
			' Edit mode: one article shows its code and values, several articles show only a list
			' of their codes, and their fields start empty.
			cmdUpdate.Visible = True
			Microsoft.VisualBasic.Compatibility.VB6.SetDefault((cmdUpdate), True)
			If Simple Then
				lblArticleCode.Visible = True
				loadFields(Articles.Item(1))
				GmskCode.Text = CType(Articles.Item(1), GGArticle.GArticle).Code.Value
			Else
				lstCodes.Visible = True
				For Each Article In Articles
					lstCodes.Items.Add((Article.Code.Value))
				Next Article
			End If
		End If
		
		' This overrides the visibility set in the create branch: the count field is shown only in
		' multi-create mode.
		lblRemain.Visible = GCreateMulti
		GNumNb.Visible = GCreateMulti
		
		'MultiSimple
		loadMultiSimple()
		
		'Context
		UpdateContext()
		' Sole length visibility depends on the type just loaded, so it is computed after the
		' fields are filled.
		UpdateSoleLengthAspect()
		
		' Filling controls above fires change handlers that set modify, so it is reset last.
		modify = False
	End Sub
	
	''' <summary>
	''' Gives each list combo a query on InfoListItem for the current company and one configured
	''' list. VBtoSQLEgal supplies the rest of each condition after the column name. The bound value
	''' is the trimmed code, and the displayed text is code plus label, except for Status, which
	''' shows only the label.
	''' </summary>
	Private Sub loadGCmbs()
		Dim sSQL As String
		
		'Combos ...
		
		'Model
		sSQL = "SELECT LTRIM(rtrim(Code)) AS SCode, Code + ' ' + Label AS SLabel"
		sSQL = sSQL & " FROM InfoListItem"
		
		sSQL = sSQL & " WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
		sSQL = sSQL & " AND InfoList_Code" & UpgradeSupport.GGArticleGArticleGlobal_definst.GART.ConfModels.VBtoSQLEgal
		sSQL = sSQL & " ORDER BY Code"
		
		GCmbModel.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
		GCmbModel.SQL = sSQL
		GCmbModel.BoundColumn = "SCode"
		GCmbModel.ListField = "SLabel"
		
		'Marque
		sSQL = "SELECT LTRIM(rtrim(Code)) AS SCode, Code + ' ' + Label AS SLabel"
		sSQL = sSQL & " FROM InfoListItem"
		
		sSQL = sSQL & " WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
		sSQL = sSQL & " AND InfoList_CodE" & UpgradeSupport.GGArticleGArticleGlobal_definst.GART.ConfMarques.VBtoSQLEgal
		sSQL = sSQL & " ORDER BY Code"
		
		GCmbMarque.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
		GCmbMarque.SQL = sSQL
		GCmbMarque.BoundColumn = "SCode"
		GCmbMarque.ListField = "SLabel"
		
		'Site
		sSQL = "SELECT LTRIM(rtrim(Code)) AS SCode, Code + ' ' + Label AS SLabel"
		sSQL = sSQL & " FROM InfoListItem"
		
		sSQL = sSQL & " WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
		sSQL = sSQL & " AND InfoList_Code" & UpgradeSupport.GGArticleGArticleGlobal_definst.GART.ConfSites.VBtoSQLEgal
		sSQL = sSQL & " ORDER BY Code"
		
		GCmbSite.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
		GCmbSite.SQL = sSQL
		GCmbSite.BoundColumn = "SCode"
		GCmbSite.ListField = "SLabel"
		
		'Supplier
		sSQL = "SELECT LTRIM(rtrim(Code)) AS SCode, Code + ' ' + Label AS SLabel"
		sSQL = sSQL & " FROM InfoListItem"
		
		sSQL = sSQL & " WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
		sSQL = sSQL & " AND InfoList_Code" & UpgradeSupport.GGArticleGArticleGlobal_definst.GART.ConfSuppliers.VBtoSQLEgal
		sSQL = sSQL & " ORDER BY Code"
		
		GCmbSupplier.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
		GCmbSupplier.SQL = sSQL
		GCmbSupplier.BoundColumn = "SCode"
		GCmbSupplier.ListField = "SLabel"
		
		'Status
		sSQL = "SELECT LTRIM(rtrim(Code)) AS SCode, Label"
		sSQL = sSQL & " FROM InfoListItem"
		
		sSQL = sSQL & " WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
		sSQL = sSQL & " AND InfoList_Code" & UpgradeSupport.GGArticleGArticleGlobal_definst.GART.ConfStatus.VBtoSQLEgal
		sSQL = sSQL & " ORDER BY Code"
		
		GCmbStatus.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
		GCmbStatus.SQL = sSQL
		GCmbStatus.BoundColumn = "SCode"
		GCmbStatus.ListField = "Label"
	End Sub
	
	''' <summary>
	''' Binds the type combo to tickets of the ticket group type that belong to any group in
	''' ConfArticles. With an empty ConfArticles the combo gets no query. SCode is the trimmed
	''' ticket code followed by its min unit as text, so code "ABC" with min unit 2 gives "ABC2",
	''' and SLabel appends a space and the ticket label.
	''' </summary>
	Private Sub loadGCmbType()
		'**********
		'Purpose: Load GCmbType, the creation one
		'**********
		Dim sSQL As String
		Dim Conf As New GBasic.GBString
		
		If UpgradeSupport.GGArticleGArticleGlobal_definst.GART.ConfArticles.Count > 0 Then
			sSQL = "SELECT RTRIM(Ticket.Code) + " & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GCStr(UpgradeSupport.GDataGDGlobal_definst.GD.BaseType, "Ticket_MinUnit")
			sSQL = sSQL & " AS SCode, RTRIM(Ticket.Code) + " & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GCStr(UpgradeSupport.GDataGDGlobal_definst.GD.BaseType, "Ticket_MinUnit") & " + ' ' +  Ticket.Label AS SLabel"
			sSQL = sSQL & " FROM GroupTicket, Ticket"
			sSQL = sSQL & " WHERE GroupTicket.CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
			sSQL = sSQL & " AND GroupTicket.CompanyCode=Ticket.CompanyCode"
			sSQL = sSQL & " AND GroupTicket.Group_Type" & UpgradeSupport.GDataGDGlobal_definst.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.EGTCTicket).VBtoSQLEgal
			sSQL = sSQL & " AND Ticket.Code=GroupTicket.Ticket_Code"
			sSQL = sSQL & " AND Ticket.MinUnit=GroupTicket.Ticket_MinUnit"
			
			If UpgradeSupport.GGArticleGArticleGlobal_definst.GART.ConfArticles.Count > 0 Then
				sSQL = sSQL & " AND ("
				Dim i As Short
				' Builds an OR list, e.g. two groups give " AND (Group_Code... OR Group_Code...)".
				For i = 1 To UpgradeSupport.GGArticleGArticleGlobal_definst.GART.ConfArticles.Count
					If i > 1 Then
						sSQL = sSQL & " OR "
					End If
					sSQL = sSQL & "Group_Code" & UpgradeSupport.GGArticleGArticleGlobal_definst.GART.ConfArticles(i).VBtoSQLEgal
				Next 
				sSQL = sSQL & ")"
			End If
			
			sSQL = sSQL & " ORDER BY Ticket.Code"
			
			GCmbType.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
			GCmbType.SQL = sSQL
			GCmbType.BoundColumn = "SCode"
			GCmbType.ListField = "SLabel"
		End If
	End Sub
	
	''' <summary>
	''' Fills the controls from one article. The type text is built the same way as the type combo's
	''' SCode, code followed by min unit.
	''' </summary>
	Private Sub loadFields(ByRef Article As GGArticle.GArticle)
		'**********
		'Purpose: Load Infos Article ...
		'**********
		
		lblArticleCode.Text = Article.Code.Value
		mskDate.Text = Article.StorageDate.DateFormatString
		GCmbStatus.Text = Article.StatusCode.Value
		GCmbType.Text = Article.TicketCode.Value & CStr(Article.TicketMinUnit.Value)
		GCmbModel.Text = Article.ModelCode.Value
		GCmbMarque.Text = Article.MarqueCode.Value
		GMskSize.Text = Article.Size.Value
		GSoleLength.Text = CStr(Article.SoleLength.Value)
		GCmbSite.Text = Article.SiteCode.Value
		GCmbSupplier.Text = Article.SupplierCode.Value
		txtLabel.Text = Article.Label.Value
		txtComment.Text = Article.Comment.Value
		
		' A null price leaves the price box unchanged.
		If Not Article.Price.DoubleIsNull Then
			GNumPrice.Text = CStr(Article.Price.Value)
		End If
	End Sub
	
	''' <summary>
	''' Checks that codes start to start + count - 1 are unused for the company. Start 1000 and
	''' count 3 query Code &gt;= 1000 And Code &lt; 1003. If start + count exceeds 999999, e.g.
	''' 999998 + 5, it returns False with an empty obstacleCode. On a conflict, obstacleCode
	''' receives the code in the first returned row. A failed query shows the error and returns the
	''' Boolean default, False.
	''' </summary>
	Private Function rangeIsAvailable(ByRef obstacleCode As String) As Boolean
		'**********
		'Purpose: Return true if Range is available, see obstacleCode otherbise
		'**********
		Dim SQLQ As String
		Dim RC As Integer
		Dim RS As GBasic.GMDBResultSet = Nothing
		
		If CInt(GmskCode.Text) + CInt(GNumNb.Text) > 999999 Then
			rangeIsAvailable = False
			obstacleCode = ""
		Else
			SQLQ = "SELECT Code"
			SQLQ = SQLQ & " FROM Article"
			SQLQ = SQLQ & " WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
			SQLQ = SQLQ & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GCLng(UpgradeSupport.GGArticleGArticleGlobal_definst.GART.BaseType, "Code") & ">=" & CStr(CInt(GmskCode.Text))
			SQLQ = SQLQ & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GCLng(UpgradeSupport.GGArticleGArticleGlobal_definst.GART.BaseType, "Code") & "<" & CStr(CInt(GmskCode.Text) + CInt(GNumNb.Text))
			
			If UpgradeSupport.GGArticleGArticleGlobal_definst.GART.ExecuteQueryWithResult(SQLQ, RS, RC) Then
				rangeIsAvailable = (RC = 0)
				If RC > 0 Then
					obstacleCode = Trim(RS.rdoColumns("Code").Value)
				End If
				RS.Close()
			Else
				GUI.GErrorMessage.Display(UpgradeSupport.GGArticleGArticleGlobal_definst.GART.Error, True, "")
			End If
		End If
	End Function
	
	''' <summary>
	''' Reads the company's codes at or above start in numeric order and walks them while each
	''' equals the expected next number; the first gap is the answer. Existing 1000, 1001 and 1003
	''' from start 1000 give 1000 and 1001 as matches, then 1002 vs 1003 differs, so 1002 is
	''' returned. The result is also saved as the global first free article. A runtime error returns
	''' "".
	''' </summary>
	Private Function firstAvailableCode(ByRef start As Integer) As String
		'**********
		'Purpose: Return first available Code > 999 and >= start
		'**********
		Dim SQLQ As String
		Dim Code As Integer
		Dim RS As GBasic.GMDBResultSet = Nothing
		On Error GoTo Err_Renamed
		
		SQLQ = "SELECT " & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GCLng(UpgradeSupport.GGArticleGArticleGlobal_definst.GART.BaseType, "Code") & " AS SCode"
		SQLQ = SQLQ & " FROM Article"
		SQLQ = SQLQ & " WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
		SQLQ = SQLQ & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GCLng(UpgradeSupport.GGArticleGArticleGlobal_definst.GART.BaseType, "Code") & ">=" & CStr(start)
		' The gap walk depends on this numeric ordering; a text ordering would put "10000" before
		' "2000".
		SQLQ = SQLQ & " ORDER BY CLNG(Code)"
		
		If UpgradeSupport.GGArticleGArticleGlobal_definst.GART.ExecuteQueryWithResultNoNbr(SQLQ, RS) Then
			Code = start
			Do While Not (RS.EOF)
				If CDbl(Trim(RS.rdoColumns("SCode").Value)) <> Code Then
					Exit Do
				End If
				Code = Code + 1
				RS.MoveNext()
			Loop 
			
			' Past the six-digit limit the search starts again from code 1000.
			If Code > 999999 Then
				' A result past 999999 makes the search start again from code 1000.
				firstAvailableCode = firstAvailableCode(1000)
			Else
				firstAvailableCode = CStr(Code)
			End If
			
			GGlobal.UI.FirstAvailableArticle = CInt(firstAvailableCode)
			
			RS.Close()
		Else
			GUI.GErrorMessage.Display(UpgradeSupport.GGArticleGArticleGlobal_definst.GART.Error, True, "")
		End If
		Exit Function
Err_Renamed: 
		firstAvailableCode = ""
	End Function
	
	''' <summary>
	''' In simple mode the check boxes are hidden and every field is editable. With several articles
	''' every field starts disabled and is enabled only by ticking its check box. Text boxes use
	''' Enabled and a back colour, the custom controls use GEnabled.
	''' </summary>
	Private Sub loadMultiSimple()
		'**********
		'Purpose: Set visibility of MultiCheckBoxes, activate fields ...
		'**********
		
		chkMultiStatus.Visible = Not Simple
		chkMultiLabel.Visible = Not Simple
		chkMultiStorageDate.Visible = Not Simple
		
		chkMultiType.Visible = Not Simple
		chkMultiModel.Visible = Not Simple
		chkMultiMarque.Visible = Not Simple
		chkMultiSize.Visible = Not Simple
		chkMultiSite.Visible = Not Simple
		chkMultiSupplier.Visible = Not Simple
		chkMultiPrice.Visible = Not Simple
		chkMultiSoleLength.Visible = Not Simple
		
		chkComment.Visible = Not Simple
		
		txtLabel.Enabled = Simple
		txtLabel.BackColor = System.Drawing.ColorTranslator.FromOle(IIf(txtLabel.Enabled, System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.White), System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Control)))
		txtComment.Enabled = Simple
		txtComment.BackColor = System.Drawing.ColorTranslator.FromOle(IIf(txtComment.Enabled, System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.White), System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.Control)))
		
		mskDate.GEnabled = Simple
		GCmbStatus.GEnabled = Simple
		GCmbType.GEnabled = Simple
		GCmbModel.GEnabled = Simple
		GCmbMarque.GEnabled = Simple
		GMskSize.GEnabled = Simple
		GSoleLength.GEnabled = Simple
		GCmbSite.GEnabled = Simple
		GCmbSupplier.GEnabled = Simple
		GNumPrice.GEnabled = Simple
	End Sub
	
	''' <summary>
	''' Looks up the selected ticket, by code and min unit for the current company, in
	''' tmpGroupTicket under the ConfBoots group. The result starts True, so a failed query leaves
	''' the ticket treated as a boot.
	''' </summary>
	Private Function TypeIsBoot() As Boolean
		'**********
		'Purpose: Return true if ticket selected ins GCmbType is in Group ConfBoots
		'**********
		Dim Ticket As GBasic.GTicketCodeUsage
		Dim RC As Integer
		Dim SQLQ As String
		Dim RS As GBasic.GMDBResultSet = Nothing
		
		Ticket = New GBasic.GTicketCodeUsage(GGlobal.UI.Company.Code.Value, GCmbType.BoundText)
		
		TypeIsBoot = True
		
		SQLQ = "SELECT Group_Code"
		SQLQ = SQLQ & " FROM tmpGroupTicket"
		SQLQ = SQLQ & " WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
		SQLQ = SQLQ & " AND Ticket_Code" & (New GBasic.GBString(Ticket.Code)).VBtoSQLEgal
		SQLQ = SQLQ & " AND Ticket_MinUnit=" & CStr(Ticket.Usage)
		SQLQ = SQLQ & " AND Group_Code" & UpgradeSupport.GGArticleGArticleGlobal_definst.GART.ConfBoots.VBtoSQLEgal
		
		If UpgradeSupport.GGArticleGArticleGlobal_definst.GART.ExecuteQueryWithResult(SQLQ, RS, RC) Then
			TypeIsBoot = (RC > 0)
			RS.Close()
		End If
		
	End Function
	
	''' <summary>
	''' Sole length is shown only for a boot type. With a type selected and the type field in use
	''' (simple mode or its check box checked), sole takes TypeIsBoot's result; with no type it
	''' stays False. If sole length was ticked for a type that no longer qualifies, it is unticked
	''' and its handler run so the field is disabled and emptied. The check box itself is only shown
	''' in multi mode.
	''' </summary>
	Private Sub UpdateSoleLengthAspect()
		Dim sole As Boolean
		
		sole = (GCmbType.BoundText <> "") And (chkMultiType.CheckState = System.Windows.Forms.CheckState.Checked)
		
		If (GCmbType.BoundText <> "") And (Simple Or chkMultiType.CheckState = System.Windows.Forms.CheckState.Checked) Then
			sole = TypeIsBoot
		End If
		
		If chkMultiSoleLength.CheckState = System.Windows.Forms.CheckState.Checked And Not sole Then
			chkMultiSoleLength.CheckState = System.Windows.Forms.CheckState.Unchecked
			chkMultiSoleLength_CheckStateChanged(chkMultiSoleLength, New System.EventArgs)
		End If
		
		If Not Simple Then
			chkMultiSoleLength.Visible = sole
		End If
		
		lblSoleLength.Visible = sole
		GSoleLength.Visible = sole
	End Sub
	
	''' <summary>
	''' Only runs while the label is being written and a type is chosen.
	''' </summary>
	Private Sub UpdateDefaultLabel()
		'**********
		'Purpose: Set 'label nicely' if GCmbType changes ...
		'**********
		
		If (Simple Or chkMultiLabel.CheckState = System.Windows.Forms.CheckState.Checked) And GCmbType.BoundText <> "" Then
			' Keeps the part of defText after the bound code and one separator. With defText "ABC2
			' Boots" and BoundText "ABC2", 10 - 4 - 1 = 5 rightmost characters give "Boots".
			txtLabel.Text = Microsoft.VisualBasic.Right(GCmbType.defText, Len(GCmbType.defText) - Len(GCmbType.BoundText) - 1)
		End If
	End Sub
	
	''' <summary>
	''' Shows the first and last code of the range, e.g. start "001000" and count 3 give "[1000 -
	''' 1002]". CInt drops the leading zeros.
	''' </summary>
	Private Sub UpdateTitleRange()
		Text = STitle & " " & SRange & " [" & CStr(CInt(GmskCode.Text)) & " - " & CStr(CInt(GmskCode.Text) + CInt(GNumNb.Text) - 1) & "]"
	End Sub
End Class
