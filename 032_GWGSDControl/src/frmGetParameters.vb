' Runs a modal dialog that edits a set of shared search values: Chid, SerialNum, ControlNum,
' CashdeskNum and an optional StartDate/EndDate period. ShowMe opens the form and reports whether
' it was cancelled. Load copies the current values into the fields and then sets the captions.
' Each edit of a wired field reruns UpdateContext, which checks the dates and enables OK. OK
' writes the fields back, turning the dates into minute-precision strings; Cancel or any other
' close leaves the shared values untouched.
Option Strict Off
Option Explicit On

Imports GBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Friend Class frmGetParameters
	Inherits System.Windows.Forms.Form
	'=============================================================
	' Libellés
	'=============================================================
	Private Enum ELabel
		''' <summary>
		''' Each value is a message number within MyDomain, looked up by loadMessage; renumbering
		''' one changes which text that control shows.
		''' </summary>
		ELTitle = 0
		ELlblSerialNum = 1
		ELcmdOK = 2
		ELcmdCancel = 3
		ELfraPeriod = 4
		ELlblDeb = 5
		ELlblFin = 6
		ELlblControlNum = 7
		ELlblCashdeskNum = 8
	End Enum
	'==========================================================
	' Constantes
	'==========================================================
	Private Const MyDomain As Short = 1
	'==========================================================
	' Gère la fiche
	'==========================================================
	Private MyForm As New GUI.GForm
	''' <summary>
	''' Starts True, so only the OK handler can report acceptance; closing by the window box counts
	''' as cancel.
	''' </summary>
	Private Canceled As Boolean = True
	'============================================================
	'    Spécifique SHOWME
	'============================================================
	Public Shared Function ShowMe() As Boolean
		Dim frm As New frmGetParameters
		frm.ShowDialog()
		' False only when OK was clicked. Escape reaches cmdCancel through CancelButton, and every
		' other way of closing leaves Canceled at True.
		ShowMe = frm.Canceled
		' A form shown with ShowDialog is not disposed when it closes, so it is released here
		' after Canceled has been read.
		frm.Dispose()
	End Function
	'============================================================
	'   Chargement des messages
	'============================================================
	Private Sub loadMessage()
		' Called from Load after the fields are filled, so every caption comes from the message
		' table rather than the designer.
		Text = MMessage.FindMessage(MyDomain, ELabel.ELTitle)
		lblSerialNum.Text = MMessage.FindMessage(MyDomain, ELabel.ELlblSerialNum)
		lblNumCtrl.Text = MMessage.FindMessage(MyDomain, ELabel.ELlblControlNum)
		lblCashdeskNum.Text = MMessage.FindMessage(MyDomain, ELabel.ELlblCashdeskNum)
		fraPeriod.Text = MMessage.FindMessage(MyDomain, ELabel.ELfraPeriod)
		lblDeb.Text = MMessage.FindMessage(MyDomain, ELabel.ELlblDeb)
		lblEnd.Text = MMessage.FindMessage(MyDomain, ELabel.ELlblFin)
		cmdOK.Text = MMessage.FindMessage(MyDomain, ELabel.ELcmdOK)
		cmdCancel.Text = MMessage.FindMessage(MyDomain, ELabel.ELcmdCancel)
	End Sub
	'============================================================
	'
	' Evènements de fiche
	'
	'============================================================
	'============================================================
	' Bouton d'annulation
	'============================================================
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Canceled = True
		Close()
	End Sub
	'============================================================
	' Bouton d'effacement des 2 dates
	'============================================================
	Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
		' NODATE is treated like an empty field by UpdateContext and cmdOK_Click, so clearing
		' means "no bound" on that side of the period.
		mskDateDeb.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.NODATE
		mskDateEnd.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.NODATE
	End Sub
	'============================================================
	' Bouton OK
	'============================================================
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim MaBDateD As New GBDate
		Dim MaBDateF As New GBDate
		Cursor = System.Windows.Forms.Cursors.WaitCursor
		' Cleared first so the result counts as accepted once this handler runs, before the fields
		' are copied back.
		Canceled = False
		' Both dates start null, so an empty or NODATE field leaves them null and yields "" below.
		MaBDateD.SetDateTimeNull()
		MaBDateF.SetDateTimeNull()
		If mskDateDeb.Text <> UpgradeSupport.GUIGUIGlobal_definst.GU.NODATE And mskDateDeb.Text <> "" Then
			MaBDateD.Value = CDate(mskDateDeb.Text)
		End If
		If mskDateEnd.Text <> UpgradeSupport.GUIGUIGlobal_definst.GU.NODATE And mskDateEnd.Text <> "" Then
			' Fin de journée = date de fin + 1 jour - 1 sec
			MaBDateF.Value = CDate(mskDateEnd.Text)
			MaBDateF.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 1, MaBDateF.Value)
			MaBDateF.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Second, -1, MaBDateF.Value)
		End If
		' Passage à GData
		Chid = mskChid.Text
		SerialNum = mskSerialNum.Text
		ControlNum = IIf(mskNumCtrl.Text = "", "*", mskNumCtrl.Text)
		CashdeskNum = mskCashdeskNum.Text
		If Not MaBDateD.DateIsNull() Then
			' The "hh:mm" format keeps minutes only, so any seconds in the value are dropped from
			' the stored string.
			StartDate = VB6.Format(MaBDateD.Value, "yyyy-mm-dd hh:mm")
		Else
			StartDate = ""
		End If
		If Not MaBDateF.DateIsNull() Then
			EndDate = VB6.Format(MaBDateF.Value, "yyyy-mm-dd hh:mm")
		Else
			EndDate = ""
		End If
		Cursor = System.Windows.Forms.Cursors.Default
		Close()
	End Sub
	'============================================================
	' Bouton de Période
	'============================================================
	Private Sub cmdPeriod_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPeriod.Click
		Dim MaBDateD As New GBDate
		Dim MaBDateF As New GBDate
		Dim Abort As New GBBoolean
        ' ShowPeriod fills both GBDate objects and the Abort flag it is given; the fields are
        ' overwritten only when the user did not abort.
        UpgradeSupport.GUIIxnorelGUIGlobal_definst.GUG.ShowPeriod(MaBDateD, MaBDateF, Abort)
        ' Mise à jour
        If Not Abort.Value Then
            mskDateDeb.Text = MaBDateD.DateFormatString()
            mskDateEnd.Text = MaBDateF.DateFormatString()
        End If
	End Sub
	' Fiche activée
	' ===> Activation du 1er champ de saisie
	'============================================================
	Private Sub frmGetParameters_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' Toujours
        On Error Resume Next
        ' Errors are suppressed here, so a focus failure on activation never raises.
        mskChid.Focus()
    End Sub
	' Fiche chargée
	' ===> Initialisations
	'     : Chargement de l'écran avec les valeurs courantes.
	'============================================================
	Private Sub frmGetParameters_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim MaBDateD As New GBDate
		Dim MaBDateF As New GBDate
		' Centrage de la fiche
		MyForm.Frm = Me
		' MyForm.Frm must be set before CenterScreen, which works on that form.
		MyForm.CenterScreen()
		' Initialisation
		' Chid et SerialNum
		mskChid.Text = Chid
		mskSerialNum.Text = SerialNum
		mskNumCtrl.Text = IIf(ControlNum = "*", "", ControlNum)
		mskCashdeskNum.Text = CashdeskNum
		' Période
		If StartDate <> "" Then
			' The stored strings are parsed with CDate and shown through DateFormatString, so the
			' saved time part is not edited here.
			MaBDateD.Value = CDate(StartDate)
			mskDateDeb.Text = MaBDateD.DateFormatString()
		End If
		If EndDate <> "" Then
			MaBDateF.Value = CDate(EndDate)
			mskDateEnd.Text = MaBDateF.DateFormatString()
		End If
		' Chargement des libellés
		loadMessage()
		' Run last so the label marks and the OK state match the loaded values before any typing.
		UpdateContext()
	End Sub
	'================================================================
	' Màj du contexte lié à la saisie des données
	'================================================================
	Private Sub UpdateContext()
		' Test des champs
		Dim ExitDeb As Boolean
		' An Exit flag True means the field is acceptable: empty or NODATE passes, otherwise
		' IsDateFieldValid decides; a Testable flag records that a real date was typed.
		Dim ExitFin As Boolean
		Dim DSV1 As New GBDate
		Dim DSV2 As New GBDate
		Dim SDebTestable As Boolean = False
		Dim SFinTestable As Boolean = False
		' Dates
		ExitDeb = (mskDateDeb.Text = "") Or (mskDateDeb.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.NODATE)
		If Not ExitDeb Then
			ExitDeb = UpgradeSupport.GUIGUIGlobal_definst.GU.IsDateFieldValid(mskDateDeb.Text)
			SDebTestable = True
		End If
		ExitFin = (mskDateEnd.Text = "") Or (mskDateEnd.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.NODATE)
		If Not ExitFin Then
			ExitFin = UpgradeSupport.GUIGUIGlobal_definst.GU.IsDateFieldValid(mskDateEnd.Text)
			SFinTestable = True
		End If
		' Dates cohérentes
		If ExitDeb And SDebTestable And ExitFin And SFinTestable Then
			DSV1.Value = CDate(mskDateDeb.Text)
			DSV2.Value = CDate(mskDateEnd.Text)
			If Not DSV1.IsInfOrEgalTo(DSV2) Then
				ExitDeb = False
				ExitFin = False
			End If
		End If
		' Marquage des labels
		UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(ExitDeb, lblDeb)
		UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(ExitFin, lblEnd)
		' Bouton Ok activé si champ autres que dates saisis
		cmdOK.Enabled = (ExitDeb And ExitFin) And (mskChid.Text <> "") And (mskSerialNum.Text <> "")
	End Sub
	''' <summary>
	''' Each wired field reruns UpdateContext on every change, so the OK button and label marks
	''' follow each edit.
	''' </summary>
	Private Sub mskCashdeskNum_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskCashdeskNum.Change
		UpdateContext()
	End Sub
	Private Sub mskChid_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskChid.Change
		UpdateContext()
	End Sub
	Private Sub mskDateDeb_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskDateDeb.Change
		UpdateContext()
	End Sub
	Private Sub mskDateEnd_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskDateEnd.Change
		UpdateContext()
	End Sub
	Private Sub mskSerialNum_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskSerialNum.Change
		UpdateContext()
	End Sub
End Class
