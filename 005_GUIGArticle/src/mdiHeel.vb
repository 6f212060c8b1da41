' Dialog that creates or edits a heel record identified by company, binding code and sole length.
' Before showing it, the caller sets GCreate, GCreateFrom, BindingCode, Solelength and
' BindingLabel. Load then picks the mode: create shows an editable binding combo and sole length,
' and create-from also copies an existing heel into them; edit loads the heel and shows its key as
' read-only labels. Each change event sets modify and re-runs UpdateContext, which gates the
' create or update button. Closing can be cancelled when there are unsaved changes, and Closed
' releases the combo connection and the objects.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Class mdiHeel
	Inherits System.Windows.Forms.Form

	Public BindingLabel As String

	Private Enum EmdiHeel
		ETitle
		EtitleCreate
		EtitleCreateFrom
		EcmdCreate
		EcmdUpdate
		EcmdCancel
		ElblBindings
		ElblSoleLength
		ElblHeelCode
	End Enum

	Public BindingCode As New GBasic.GBString
	Public Solelength As New GBasic.GBInteger

	Public GCreate As Boolean
	Public GCreateFrom As Boolean

	Private AllowUpd As Boolean

	Private myForm As New GUI.GForm
	Private Heel As New GGArticle.GHeel

	Private modify As Boolean

	'UPGRADE_NOTE: DefInstance a été mis à niveau. Cliquez ici pour en savoir plus. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A4B15CC4-6CB3-47D5-8C54-D04FDF8834C9"'
	Private Shared m_vb6FormDefInstance As mdiHeel
	Private Shared m_InitializingDefInstance As Boolean

	''' <summary>
	''' The first instance becomes the shared default instance only while the initializing flag is
	''' set or when this form's type is the entry point's declaring type; any reflection failure is
	''' swallowed.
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
	''' The title depends on the mode: message 0 plus the key when editing, message 1 for a blank
	''' create, and message 2 plus the key for create-from, e.g. binding "B1" and length 240 give
	''' "&lt;msg 2&gt; B1 240".
	''' </summary>
	Private Sub LoadMessage()

		If GCreate Then
			If GCreateFrom Then
				Me.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiHeel, 2) & " " & BindingCode.Value & " " & Solelength.Value
			Else
				Me.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiHeel, 1)
			End If

		Else
			Me.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiHeel, 0) & " - " & BindingCode.Value & " " & Solelength.Value

		End If

		Me.cmdCreate.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiHeel, 3)
		Me.cmdUpdate.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiHeel, 4)
		Me.cmdCancel.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiHeel, 5)

		Me.lblBindings.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiHeel, 6)
		Me.lblHeelCode.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiHeel, 8)

		Me.lblSoleLength.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADmdiHeel, 7)

	End Sub

	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()

	End Sub

	Private Sub cmdCreate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCreate.Click

		Call initHeel()
		If Heel.AddNew(True) Then

			' Clearing modify before Close keeps the Closing handler from asking to discard
			' changes that were just saved.
			modify = False
			Me.Close()
		Else
			GUI.GErrorMessage.Display(GGArticleGArticleGlobal_definst.GART.Error, True, "")
		End If

	End Sub

	Private Sub cmdUpdate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUpdate.Click

		Dim OK As Boolean

		OK = True
		' Only HeelCode is written back because the key fields cannot be edited in this mode; if
		' nothing changed, the form closes without calling Update.
		If modify Then

			Heel.HeelCode.Value = GmskHeelCode.Text
			OK = Heel.Update(True)

		End If

		If OK Then
			modify = False
			Me.Close()
		Else
			GUI.GErrorMessage.Display(GGArticleGArticleGlobal_definst.GART.Error, True, "")
		End If

	End Sub

	Private Sub mdiHeel_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		' Frm must be assigned before CenterScreen, which acts on that form.
		myForm.Frm = Me
		myForm.CenterScreen()

		Call LoadMessage()

		If GCreate Then

			VB6.SetDefault(cmdCreate, True)

			cmdCreate.Visible = True

			GSoleLength.Visible = True

			GCmbBindings.Visible = True

			' The combo's data source is configured before loadHeel sets its BoundText in
			' create-from mode.
			Call loadGCmbBindings()

			If GCreateFrom Then

				loadHeel()

			End If

		Else

			Call loadHeel()

			VB6.SetDefault(cmdUpdate, True)

			cmdUpdate.Visible = True

			lblSoleLengthCode.Visible = True
			lblBindingsCode.Visible = True

		End If

		AllowUpd = GGlobal.UI.Cashier.Allow("SArticleUpdate")

		' Reset after loading, so values filled in by loadHeel are not counted as user edits.
		modify = False
		UpdateContext()

	End Sub

	Private Sub mdiHeel_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

		' Without update rights the form closes without asking; answering No cancels the close.
		If modify And AllowUpd Then

			If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.QuestionDiscardChanges) = MsgBoxResult.No Then
				e.Cancel = True
			End If

		End If

	End Sub

	Private Sub mdiHeel_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed

		GCmbBindings.GConnectClose()

		Heel = Nothing
		BindingCode = Nothing
		Solelength = Nothing
		myForm.Frm = Nothing

	End Sub

	Private Sub GCmbBindings_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GCmbBindings.Change

		modify = True

		UpdateContext()

	End Sub

	Private Sub GMskHeelCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GmskHeelCode.Change

		modify = True

		UpdateContext()

	End Sub

	Private Sub GSoleLength_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GSoleLength.Change

		modify = True
		UpdateContext()

	End Sub

	Private Sub UpdateContext()

		Dim valid As Boolean

		' VB's And evaluates both sides, so IsFieldValid is called for every field, even after an
		' earlier one fails or when AllowUpd is False.
		valid = AllowUpd

		If GCreate Then

			valid = valid And GUIGUIGlobal_definst.GU.IsFieldValid(Trim(GSoleLength.Text) <> "", lblSoleLength)

			valid = valid And GUIGUIGlobal_definst.GU.IsFieldValid(Trim(GCmbBindings.BoundText) <> "", lblBindings)

			valid = valid And GUIGUIGlobal_definst.GU.IsFieldValid(Trim(GmskHeelCode.Text) <> "", lblHeelCode)

			cmdCreate.Enabled = valid

		Else

			valid = valid And GUIGUIGlobal_definst.GU.IsFieldValid(Trim(GmskHeelCode.Text) <> "", lblHeelCode)

			cmdUpdate.Enabled = valid

		End If

	End Sub

	Private Sub loadHeel()

		' If no heel matches, the controls keep their current contents.
		If Heel.Find((GGlobal.UI.Company.Code), BindingCode, Solelength) Then

			If Not GCreate Then

				' Edit mode shows the key as labels, while create-from copies it into the editable
				' controls; the heel code is filled in both cases.
				lblBindingsCode.Text = BindingLabel & " (" & Heel.BindingCode.Value & ")"
				lblSoleLengthCode.Text = Heel.SoleLength.Value

			End If

			If GCreateFrom Then

				GCmbBindings.BoundText = Heel.BindingCode.Value
				GSoleLength.Text = Heel.SoleLength.Value

			End If

			GmskHeelCode.Text = Heel.HeelCode.Value

		End If

	End Sub

	Private Sub initHeel()

		' Copies the current company and the control values into Heel just before AddNew.
		Heel.CompanyCode.Value = GGlobal.UI.Company.Code.Value

		Heel.BindingCode.Value = GCmbBindings.BoundText

		Heel.SoleLength.Value = GSoleLength.Text

		Heel.HeelCode.Value = GmskHeelCode.Text

	End Sub

	Private Sub loadGCmbBindings()
		Dim mySQL As String

		' The combo stores the trimmed code and displays "code label", limited to the current
		' company and to the list named by ConfBindings. Each VBtoSQLEgal result is appended right
		' after its column name, so it supplies the comparison itself.
		mySQL = "SELECT LTRIM(rtrim(Code)) AS SCode, Code + ' ' + Label AS SLabel"
		mySQL = mySQL & " FROM InfoListItem"
		mySQL = mySQL & " WHERE CompanyCode" & (GGlobal.UI.Company.Code.VBtoSQLEgal)
		mySQL = mySQL & " AND InfoList_Code" & (GGArticleGArticleGlobal_definst.GART.ConfBindings.VBtoSQLEgal)
		mySQL = mySQL & " ORDER BY Code"

		GCmbBindings.DSN = GDataGDGlobal_definst.GD.DSN
		GCmbBindings.SQL = mySQL
		GCmbBindings.BoundColumn = "SCode"
		GCmbBindings.ListField = "SLabel"

	End Sub
End Class
