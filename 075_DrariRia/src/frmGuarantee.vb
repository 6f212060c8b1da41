' Lets the user record, edit or return one guarantee for the current client. The caller sets
' GReturn and Guarantees before showing the form. On load, GReturn decides which set of controls
' is visible: editable inputs or read-only labels. Load then sets up the payment-type query,
' copies the first guarantee into the controls and loads the captions. OK adds or updates that
' guarantee, and the return button deletes it; each button closes the form. Closing drops the
' collection and closes the combo's connection.
Option Strict Off
Option Explicit On
Friend Class frmGuarantee
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' True shows the guarantee as read-only labels with only the return button; False shows the
	''' editable inputs and OK. Read in Load, so it must be set before the form is shown.
	''' </summary>
	Public GReturn As Boolean
	''' <summary>
	''' Only Item(1) is ever read, updated or deleted. An empty collection makes OK create a new
	''' guarantee.
	''' </summary>
	Public Guarantees As GCollectionGGuarantee

	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Close()
	End Sub

	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim vbGuarantee As GGuarantee
		' Count picks between a new record and the first existing one; the same test below picks
		' add or update, so both must stay in step.
		If Guarantees.Count = 0 Then
			vbGuarantee = New GGuarantee
		Else
			vbGuarantee = Guarantees.Item(1)
		End If
		vbGuarantee.CompanyCode.Value = GGlobal.GRentI.CompanyCode.Value
		vbGuarantee.ClientCode.Value = UpgradeSupport.GGCLientGGCGlobal_definst.GGC.Client.Code.Value
		' CDbl raises an exception if the amount text cannot be converted to a number.
		vbGuarantee.Amount.Value = CDbl(GnumGarantee.Text)
		vbGuarantee.PaymentTypeCode.Value = GcmbPaymentType.BoundText
		vbGuarantee.Comment.Value = txtComment.Text
		If Guarantees.Count = 0 Then
			GGlobal.MGuarantee.AddNewGuarantee(vbGuarantee, True)
		Else
			GGlobal.MGuarantee.UpdateGuarantee(vbGuarantee, True)
		End If
		Close()
	End Sub

	Private Sub cmdReturnGuarantee_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReturnGuarantee.Click
		If Guarantees.Count > 0 Then
			GGlobal.MGuarantee.DeleteGuarantee(Guarantees.Item(1), True)
		End If
		Close()
	End Sub

	Private Sub frmGuarantee_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		GnumGarantee.Visible = Not GReturn
		GcmbPaymentType.Visible = Not GReturn
		txtComment.Visible = Not GReturn
		lblGuaranteeValue.Visible = GReturn
		lblPaymentTypeValue.Visible = GReturn
		lblCommentValue.Visible = GReturn
		cmdOK.Visible = Not GReturn
		cmdReturnGuarantee.Visible = GReturn
		GnumGarantee.ViewFormat = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.GetFormatCurr(True)
		loadGcmbPaymentType()
		loadGarantee()
		loadMessage()
	End Sub

	Private Sub frmGuarantee_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
		Guarantees = Nothing
		GcmbPaymentType.GConnectClose()
	End Sub

	Private Sub loadGarantee()
		' Both the inputs and the labels are filled, so either mode shows the stored values.
		If Guarantees.Count > 0 Then
			GcmbPaymentType.BoundText = Guarantees.Item(1).PaymentTypeCode.Value
			GnumGarantee.Text = CStr(Guarantees.Item(1).Amount.Value)
			txtComment.Text = Guarantees.Item(1).Comment.Value
			lblPaymentTypeValue.Text = GcmbPaymentType.defText

			lblGuaranteeValue.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(CStr(Guarantees.Item(1).Amount.Value))
			lblCommentValue.Text = Guarantees.Item(1).Comment.Value
		End If
	End Sub

	Private Sub loadGcmbPaymentType()
		Dim vsql As String
		Dim vbBoolean As GBasic.GBBoolean
		vbBoolean = New GBasic.GBBoolean
		vbBoolean.Value = True
		' The trimmed code is the bound value, and the "code label" text is what the list shows.
		vsql = "SELECT ltrim(rtrim(Code)) as SCode, Code + ' ' + Label as SLabel"
		vsql = vsql & " FROM PaymentType"
		' The filter value is GD.BaseType converted by VBtoSQL.
		vsql = vsql & " WHERE PrincipalCurrency=" & vbBoolean.VBtoSQL(UpgradeSupport.GDataGDGlobal_definst.GD.BaseType)
		vsql = vsql & " ORDER BY Code"
		GcmbPaymentType.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
		GcmbPaymentType.SQL = vsql
		GcmbPaymentType.BoundColumn = "SCode"
		GcmbPaymentType.ListField = "SLabel"
	End Sub

	Private Sub loadMessage()
		If GReturn Then
			' Message group 9 holds this form's texts; each EfrmGuarantee member selects one
			' entry.
			Text = GGlobal.MMessage.FindMessage(9, EfrmGuarantee.ETitleReturn)
		Else
			Text = GGlobal.MMessage.FindMessage(9, EfrmGuarantee.ETitle)
		End If
		cmdOK.Text = GGlobal.MMessage.FindMessage(9, EfrmGuarantee.EcmdOK)
		cmdCancel.Text = GGlobal.MMessage.FindMessage(9, EfrmGuarantee.EcmdCancel)
		lblGuarantee.Text = GGlobal.MMessage.FindMessage(9, EfrmGuarantee.ElblGarantee)
		lblPaymentType.Text = GGlobal.MMessage.FindMessage(9, EfrmGuarantee.ElblPaymentType)
		cmdReturnGuarantee.Text = GGlobal.MMessage.FindMessage(9, EfrmGuarantee.EcmdReturnGuarantee)
		lblComment.Text = GGlobal.MMessage.FindMessage(9, EfrmGuarantee.ElblComment)
	End Sub
	Private Enum EfrmGuarantee
		ETitle = 0
		EcmdOK = 1
		EcmdCancel = 2
		ElblPaymentType = 3
		ElblGarantee = 4
		ETitleReturn = 5
		EcmdReturnGuarantee = 6
		ElblComment = 7
	End Enum
End Class
