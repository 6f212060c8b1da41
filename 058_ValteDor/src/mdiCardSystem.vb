Option Strict Off
Option Explicit On
Imports GSale
Imports GCard
Imports GGCardSystem
Imports GData
Imports GSafe
Imports C1.Win.C1TrueDBGrid
Imports GUI
Imports GBCard
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Friend Class mdiCardSystem
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Set at the start of Load. Until then, the label, default card type and client id handlers
	''' ignore events, so setting up controls in InitializeComponent does not mark the form
	''' modified.
	''' </summary>
	Private bComponentsLoaded As Boolean

    ''' <summary>
    ''' Must be assigned before the form is shown. Load, ResizeFrame and the list queries all read
    ''' it without a Nothing check.
    ''' </summary>
    Public CardSystem As GCardSystem
	Private modify As Boolean
	Private AllowUpd As Boolean
    Private title As String
	''' <summary>
	''' Values are message numbers in group 3 of FindMessage. The explicit 5 means number 4 is never
	''' asked for, and the later members continue from 6, so inserting a member before
	''' ElblPrintingFormatCode shifts every later caption.
	''' </summary>
	Private Enum EmdiCardGroup
		ETitle = 0
		EfraId
		ElblLabel
		ElblViewSupportCode
		ElblPrintingFormatCode = 5
		ElblCardTypes
		ECCardTypeName
		ECDefaultMMCode
		ElblDefaultCardType
		ElblDefaultEndValidity
		EchkWriteClientId
		ECLayoutCode
    End Enum
	'Collection
	Private Const CCARDTYPE As Short = 0
	Private Const CCARDTYPENAME As Short = 1
	Private Const CDEFAULTMMCODE As Short = 2
	Private Const CLAYOUTCODE As Short = 3
	Private Const NBCOL As Short = 4
	''' <summary>
	''' One row per card type shown in the grid, with NBCOL columns. It is bound to TDBGrid1, so
	''' grid edits land here and cmdOk_Click reads them back.
	''' </summary>
	Private X As GXArray
	''' <summary>
	''' Number of rows in X, and the loop bound used when saving.
	''' </summary>
	Private NbCardTypes As Integer
	
	Private Sub LoadMessage()
		title = GGlobal.MMessage.FindMessage(3, EmdiCardGroup.ETitle)
		TDBGrid1.Columns(CCARDTYPENAME).Caption = GGlobal.MMessage.FindMessage(3, EmdiCardGroup.ECCardTypeName)
		TDBGrid1.Columns(CDEFAULTMMCODE).Caption = GGlobal.MMessage.FindMessage(3, EmdiCardGroup.ECDefaultMMCode)
		TDBGrid1.Columns(CLAYOUTCODE).Caption = GGlobal.MMessage.FindMessage(3, EmdiCardGroup.ECLayoutCode)
		
		
		fraId.Text = GGlobal.MMessage.FindMessage(3, EmdiCardGroup.EfraId)
		lblCardTypes.Text = GGlobal.MMessage.FindMessage(3, EmdiCardGroup.ElblCardTypes)
		lblLabel.Text = GGlobal.MMessage.FindMessage(3, EmdiCardGroup.ElblLabel)
		lblViewSupportCode.Text = GGlobal.MMessage.FindMessage(3, EmdiCardGroup.ElblViewSupportCode)
		lblPrintingFormatCode.Text = GGlobal.MMessage.FindMessage(3, EmdiCardGroup.ElblPrintingFormatCode)
		lblDefaultCardType.Text = GGlobal.MMessage.FindMessage(3, EmdiCardGroup.ElblDefaultCardType)
		lblDefaultEndValidity.Text = GGlobal.MMessage.FindMessage(3, EmdiCardGroup.ElblDefaultEndValidity)
		chkWriteClientId.Text = GGlobal.MMessage.FindMessage(3, EmdiCardGroup.EchkWriteClientId)
		
		cmdOK.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
		cmdClose.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EClose)
	End Sub
	
	
	Private Sub mdiCardSystem_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.bComponentsLoaded = True
		GUI.GTDBGrid.SetFlatStyle(TDBGrid1)
		AllowUpd = True
        ' The combos get their DSN and SQL before BoundText is assigned below, so the bound code
        ' can be matched against the list.
        LoadGcmbSupportCode()
        LoadGcmbPrintingFormatCode()

        ' Also fills cboDefaultCardType and selects the saved default, so it must run before the
        ' other fields are loaded.
        LoadGrid()
		txtLabel.Text = CardSystem.Label.Value
		GcmbViewSupportCode.BoundText = CardSystem.ViewSupportCode.Value
        GcmbPrintingFormatCode.BoundText = CardSystem.PrintingFormatCode.Value
        'UPGRADE_WARNING: Couldn't resolve default property of object CardSystem.DefaultEndValidity.DateIsNull(). Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If CardSystem.DefaultEndValidity.DateIsNull Then
			'UPGRADE_WARNING: Couldn't resolve default property of object GU.NODATE. Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mskDefaultEndValidity.Text = GUIGUIGlobal_definst.GU.NODATE
		Else
			mskDefaultEndValidity.Text = CardSystem.DefaultEndValidity.DateFormatString
		End If
		chkWriteClientId.CheckState = IIf(CardSystem.WriteClientId.Value, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
		
		ResizeFrame()
		' Must run before UpdateContext, which builds the window text from title.
		LoadMessage()
		UpdateContext()
		' The change handlers fired while the fields were filled. Clearing the flag here keeps a
		' close without edits from asking to save.
		modify = False
	End Sub
	
	''' <summary>
	''' Shrinks the dialog for sections that are hidden. A non-loyalty system loses 100 pixels. A
	''' loyalty system that is not a numbering key card loses 20 for the hidden checkbox. A loyalty
	''' numbering key card keeps its full height. For example, with 100 removed, the buttons move
	''' from top 411 to 311.
	''' </summary>
	Private Sub ResizeFrame()
		Dim DeltaH As Integer
		Dim LoyaltyCard As Boolean
		
		'Save min size
		Me.MinimumSize = New System.Drawing.Size(0, 0)
		
		' Top/Left anchors keep the grid and loyalty panel fixed while the height changes. The
		' buttons are moved by hand instead. The minimum size is cleared first so the form can go
		' below its designer minimum of 536x479.
		fraLoyalty.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left
		TDBGrid1.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left
		cmdOK.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left
		cmdClose.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left
		
		' Size of frame
		LoyaltyCard = (CardSystem.GetJob = ECardSystemJob.ECSJLoyalty)
		fraLoyalty.Visible = LoyaltyCard
		'UPGRADE_WARNING: Couldn't resolve default property of object CardSystem.IsNumberingKeyCard(). Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		chkWriteClientId.Visible = CardSystem.IsNumberingKeyCard
		' DeltaH stays 0 unless one of these cases applies.
		If Not LoyaltyCard Then
			DeltaH = 100
		Else
			'UPGRADE_WARNING: Couldn't resolve default property of object CardSystem.IsNumberingKeyCard(). Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If Not CardSystem.IsNumberingKeyCard Then
				DeltaH = 20
			End If
		End If
		
		Me.Height = Me.Height - DeltaH
		cmdOK.Top = cmdOK.Top - DeltaH
		cmdClose.Top = cmdClose.Top - DeltaH
		'Set form min size
		Me.MinimumSize = Me.Size
		
        'Anchor
        fraLoyalty.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        ' Normal anchors are restored only after the shrink, so later resizing stretches the grid
        ' and keeps the buttons at the bottom right.
        TDBGrid1.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        cmdOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        cmdClose.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
    End Sub
	
	Private Sub mdiCardSystem_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim Response As Short
        ' Answering No cancels the close. Any other answer lets the form close; this handler
        ' itself saves nothing.
        If (modify And AllowUpd) Then
            'Save before leave ?
            'UPGRADE_WARNING: Couldn't resolve default property of object GMessageBox.Display(). Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            Response = GMessageBox.Display(ETypeMessageBox.QuestionDiscardChanges)
            If Response = MsgBoxResult.No Then
                e.Cancel = True
            Else
            End If
        Else
        End If
    End Sub
	
	Private Sub mdiCardSystem_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
		' A failure closing one combo connection does not stop the other from being closed.
		On Error Resume Next
		'UPGRADE_WARNING: Couldn't resolve default property of object GcmbViewSupportCode.GConnectClose(). Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        GcmbViewSupportCode.GConnectClose()
		'UPGRADE_WARNING: Couldn't resolve default property of object GcmbPrintingFormatCode.GConnectClose(). Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		GcmbPrintingFormatCode.GConnectClose()
	End Sub
	
	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		Close()
	End Sub
	
	Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim Ok As Boolean
		Dim CardType As ECardType
		Dim MMCode As GBasic.GBString
		Dim LayoutCode As GBasic.GBString
		Dim CIndex As Short
		MMCode = New GBasic.GBString
		LayoutCode = New GBasic.GBString
		
		Cursor = System.Windows.Forms.Cursors.WaitCursor
		' Commits a cell still being edited into X before the loop below reads X.
		TDBGrid1.Update()
		
		
		CardSystem.Label.Value = txtLabel.Text
		'UPGRADE_WARNING: Couldn't resolve default property of object GcmbViewSupportCode.BoundText. Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		CardSystem.ViewSupportCode.Value = GcmbViewSupportCode.BoundText
		'UPGRADE_WARNING: Couldn't resolve default property of object GcmbPrintingFormatCode.BoundText. Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		CardSystem.PrintingFormatCode.Value = GcmbPrintingFormatCode.BoundText
		' 0 means no default card type. It matches the blank first item, whose ItemData is 0.
		CardSystem.DefaultCardType = 0
		With cboDefaultCardType
			If .SelectedIndex >= 0 Then
                CardSystem.DefaultCardType = VB6.GetItemData(cboDefaultCardType, .SelectedIndex)
			End If
		End With
		CardSystem.WriteClientId.Value = (chkWriteClientId.CheckState = System.Windows.Forms.CheckState.Checked)
		'UPGRADE_WARNING: Couldn't resolve default property of object mskDefaultEndValidity. Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		'UPGRADE_WARNING: Couldn't resolve default property of object GU.NODATE. Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If mskDefaultEndValidity.Text = GUIGUIGlobal_definst.GU.NODATE Or mskDefaultEndValidity.Text = "" Then
			CardSystem.DefaultEndValidity.SetDateTimeNull()
		Else
			' CDate parses using the current culture. The mask only guarantees the ##/##/####
			' shape.
			CardSystem.DefaultEndValidity.Value = CDate(mskDefaultEndValidity.Text)
		End If
		
		'Transaction
		GGCardSystemGCSGlobal_definst.GGCS.BeginTransaction()
		Ok = CardSystem.Update(False)
		Dim CCTypeI As ECardType
		' Stops at the first card type that fails. The error is then shown from GGCS.Error.
		For CIndex = 0 To NbCardTypes - 1
            ' Trimmed because grid and list values may carry padding. Empty strings reach
            ' UpdateCardTypeInfos as they are.
            MMCode.Value = Trim(X.Value(CIndex, CDEFAULTMMCODE))
            LayoutCode.Value = Trim(X.Value(CIndex, CLAYOUTCODE))
            CCTypeI = X.Value(CIndex, CCARDTYPE)
            Ok = Ok AndAlso GGCardSystemGCSGlobal_definst.GGCS.UpdateCardTypeInfos(CardSystem, CCTypeI, MMCode, LayoutCode, False)
			If Not Ok Then
				Exit For
			End If
		Next CIndex
		
        GGCardSystemGCSGlobal_definst.GGCS.EndTransaction(Ok)
		Cursor = System.Windows.Forms.Cursors.Default
		If Not Ok Then
			'UPGRADE_WARNING: Couldn't resolve default property of object GErrorMessage.Display(). Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            GErrorMessage.Display(GGCardSystemGCSGlobal_definst.GGCS.Error, True, "")
		Else
			' Cleared before Close so the Closing handler does not prompt after a successful save.
			modify = False
			Close()
		End If
	End Sub
	
	'UPGRADE_WARNING: Event TDBGrid1.ButtonClick may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub TDBGrid1_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.ColEventArgs) Handles TDBGrid1.ButtonClick
		' The drop-down lists are rebuilt on every button click, because the management models
		' depend on the current row's card type.
		LoadComboInGrid()
	End Sub
	
	'UPGRADE_WARNING: Event TDBGrid1.ColEdit may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub TDBGrid1_ColEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.ColEventArgs) Handles TDBGrid1.ColEdit
		' Grid edits mark the form modified but do not call UpdateContext, since no grid value
		' takes part in enabling OK.
		modify = True
	End Sub
	
	'UPGRADE_WARNING: Event txtLabel.TextChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub txtLabel_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLabel.TextChanged
		If Not Me.bComponentsLoaded Then
			Exit Sub
		End If
		modify = True
		UpdateContext()
	End Sub
	
	'UPGRADE_WARNING: Event GcmbViewSupportCode.Change may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub GcmbViewSupportCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GcmbViewSupportCode.Change
		modify = True
		UpdateContext()
	End Sub
	
	'UPGRADE_WARNING: Event GcmbPrintingFormatCode.Change may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub GcmbPrintingFormatCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GcmbPrintingFormatCode.Change
		modify = True
		UpdateContext()
	End Sub
	
	'UPGRADE_WARNING: Event cboDefaultCardType.SelectedIndexChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub cboDefaultCardType_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDefaultCardType.SelectedIndexChanged
		If Not Me.bComponentsLoaded Then
			Exit Sub
		End If
		modify = True
	End Sub
	
	'UPGRADE_WARNING: Event mskDefaultEndValidity.Change may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub mskDefaultEndValidity_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskDefaultEndValidity.Change
		modify = True
		UpdateContext()
	End Sub
	
	'UPGRADE_WARNING: Event chkWriteClientId.CheckStateChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub chkWriteClientId_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkWriteClientId.CheckStateChanged
		If Not Me.bComponentsLoaded Then
			Exit Sub
		End If
		modify = True
	End Sub
	
	''' <summary>
	''' OK is enabled only when three things hold: the end date is valid or NODATE, the label is not
	''' empty, and a view support code is chosen. The printing format may stay empty.
	''' </summary>
	Private Sub UpdateContext()
		Dim Ok As Boolean
		
		Ok = True
		'UPGRADE_WARNING: Couldn't resolve default property of object GU.IsFieldValid(). Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		'UPGRADE_WARNING: Couldn't resolve default property of object GU.IsDateFieldValid(). Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		'UPGRADE_WARNING: Couldn't resolve default property of object GU.NODATE. Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		Ok = Ok And GUIGUIGlobal_definst.GU.IsFieldValid(GUIGUIGlobal_definst.GU.IsDateFieldValid(mskDefaultEndValidity.Text) Or mskDefaultEndValidity.Text = GUIGUIGlobal_definst.GU.NODATE, lblDefaultEndValidity)
		'UPGRADE_WARNING: Couldn't resolve default property of object GU.IsFieldValid(). Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		Ok = Ok And GUIGUIGlobal_definst.GU.IsFieldValid(txtLabel.Text <> "", lblLabel)
		'UPGRADE_WARNING: Couldn't resolve default property of object GU.IsFieldValid(). Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		'UPGRADE_WARNING: Couldn't resolve default property of object GcmbViewSupportCode.BoundText. Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		Ok = Ok And GUIGUIGlobal_definst.GU.IsFieldValid(GcmbViewSupportCode.BoundText <> "", lblViewSupportCode)

        cmdOK.Enabled = Ok
		Me.Text = title & " - " & txtLabel.Text
	End Sub
	
	''' <summary>
	''' The code is trimmed in the bound column so it matches the trimmed codes assigned to
	''' BoundText. VBtoSQLEgal supplies the rest of the condition after the column name.
	''' </summary>
	Private Sub LoadGcmbPrintingFormatCode()
		Dim SQL As String
		
		SQL = "SELECT LTrim(RTrim(Code)) AS " & "PFCode" & ","
		SQL = SQL & "LTrim(RTrim(Code))" & "+" & "' '" & "+LTrim(RTrim(Label)) AS " & "CodeLabel"
		SQL = SQL & " FROM PrintingFormat"
		SQL = SQL & " WHERE CompanyCode" & CardSystem.CompanyCode.VBtoSQLEgal
		SQL = SQL & " ORDER BY Code"
        'UPGRADE_WARNING: Couldn't resolve default property of object GcmbPrintingFormatCode.DSN. Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		GcmbPrintingFormatCode.DSN = GDataGDGlobal_definst.GD.DSN
        'UPGRADE_WARNING: Couldn't resolve default property of object GcmbPrintingFormatCode.SQL. Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        GcmbPrintingFormatCode.SQL = SQL
		'UPGRADE_WARNING: Couldn't resolve default property of object GcmbPrintingFormatCode.BoundColumn. Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		GcmbPrintingFormatCode.BoundColumn = "PFCode"
		'UPGRADE_WARNING: Couldn't resolve default property of object GcmbPrintingFormatCode.ListField. Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		GcmbPrintingFormatCode.ListField = "CodeLabel"
	End Sub
	
	''' <summary>
	''' Unlike the printing format list, the display text here joins Code and Label untrimmed.
	''' </summary>
	Private Sub LoadGcmbSupportCode()
		Dim SQL As String
		
		SQL = "SELECT " & "Ltrim(rtrim(Code)) as CCode" & ","
		SQL = SQL & " " & "Code" & " + ' ' + " & "Label" & " as CLabel"
		SQL = SQL & " FROM Support"
        'UPGRADE_WARNING: Couldn't resolve default property of object CardSystem.CompanyCode.VBtoSQLEgal(). Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQL = SQL & " WHERE CompanyCode" & CardSystem.CompanyCode.VBtoSQLEgal
		SQL = SQL & " ORDER BY " & "Code" & "," & "Label"
        'UPGRADE_WARNING: Couldn't resolve default property of object GcmbViewSupportCode.DSN. Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        GcmbViewSupportCode.DSN = GDataGDGlobal_definst.GD.DSN
        'UPGRADE_WARNING: Couldn't resolve default property of object GcmbViewSupportCode.SQL. Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        GcmbViewSupportCode.SQL = SQL
		'UPGRADE_WARNING: Couldn't resolve default property of object GcmbViewSupportCode.BoundColumn. Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        GcmbViewSupportCode.BoundColumn = "CCode"
		'UPGRADE_WARNING: Couldn't resolve default property of object GcmbViewSupportCode.ListField. Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        GcmbViewSupportCode.ListField = "CLabel"

    End Sub
	
	''' <summary>
	''' Rebuilds X and the default card type list from the card components. Purchase invoice
	''' components are left out of both. If GetAllCardComponents fails, the grid is empty and the
	''' combo holds only the blank item.
	''' </summary>
	Private Sub LoadGrid()
		Dim MMCode As GBasic.GBString
		Dim LayoutId As GBasic.GBString
		Dim Ok As Boolean
		Dim ItemX As Integer
		
		Dim CompoList As GBCard.GCollectionCardComponent
		Dim Cpt As GBCard.GCardComponent
		
		'Array
		MMCode = New GBasic.GBString
		LayoutId = New GBasic.GBString
		CompoList = Nothing
		
		NbCardTypes = 0
		X = New GXArray()
        X.AddColumn(GetType(Object), NBCOL)
		
        ' The blank item lets the user choose no default; its ItemData 0 is what gets saved.
        ItemX = cboDefaultCardType.Items.Add("")
		VB6.SetItemData(cboDefaultCardType, ItemX, 0)
		
		'Filling from the company card system class
		Ok = GCardGCGlobal_definst.GC.GetAllCardComponents(CardSystem.Code, CompoList)
		If Ok Then
          For Each Cpt In CompoList
                If Cpt.GetCardType <> ECardType.CTPurchaseInvoice Then
                    'Information
                    Ok = CardSystem.FindCardTypeInfos(Cpt.GetCardType, MMCode, LayoutId)
                    
					'Array
					NbCardTypes = NbCardTypes + 1
					' X grows one row at a time, so row NbCardTypes - 1 is the row just added.
					X.NumberOfRows = NbCardTypes
					X.Value(NbCardTypes - 1, CCARDTYPE) = Cpt.GetCardType
					X.Value(NbCardTypes - 1, CCARDTYPENAME) = Cpt.GetCardTypeName()
					X.Value(NbCardTypes - 1, CDEFAULTMMCODE) = MMCode.Value
					X.Value(NbCardTypes - 1, CLAYOUTCODE) = LayoutId.Value
					
                    With cboDefaultCardType
                        ItemX = .Items.Add(Cpt.GetCardTypeName)
                        VB6.SetItemData(cboDefaultCardType, ItemX, Cpt.GetCardType())
                        ' If no component matches the saved default, nothing is selected here.
                        ' Saving then stores 0 unless the user picks one.
                        If Cpt.GetCardType = CardSystem.DefaultCardType Then
                            .SelectedIndex = ItemX
						End If
					End With
				End If
			Next Cpt
		End If
        'UPGRADE_WARNING: Couldn't resolve default property of object X.BindToGrid(). Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		X.BindToGrid(TDBGrid1)
		TDBGrid1.Refresh()
	End Sub
	
	''' <summary>
	''' The grid has sorting and filtering turned off, so its Bookmark is used directly as the row
	''' index into X.
	''' </summary>
	Private Sub LoadComboInGrid()
		Dim CardType As ECardType
		Dim SQL As String
		Dim Cpt As GCardComponent
		Dim VItem As C1.Win.C1TrueDBGrid.ValueItem
		Dim Ok As Boolean
		Dim Index As Short
		Dim ExecSQLCompo As GBasic.GMDBResultSet
		Dim NbLigneAff As Integer
		VItem = New C1.Win.C1TrueDBGrid.ValueItem()
		
		ExecSQLCompo = Nothing
		
		'CurrentLigne
		Index = TDBGrid1.Bookmark
		
		'Which cardType ?
		CardType = X.Value(Index, CCARDTYPE)
		Cpt = GCardGCGlobal_definst.GC.GetCardComponent(CardType)
		
		If Not Cpt Is Nothing Then
			'Layout
			SQL = "SELECT LTRIM(rtrim(Code)) AS CCode,Label"
			SQL = SQL & " FROM ManagementModel"
			SQL = SQL & " WHERE CompanyCode" & CardSystem.CompanyCode.VBtoSQLEgal
			' CardType goes into the SQL as its numeric value.
			SQL = SQL & " AND CardType=" & CStr(CardType)
			SQL = SQL & " ORDER BY " & "Code"
            'UPGRADE_WARNING: Couldn't resolve default property of object Cpt.ExecuteQueryWithResult(). Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            Ok = Cpt.ExecuteQueryWithResult(SQL, ExecSQLCompo, NbLigneAff)
			If Ok Then
				' A blank first entry lets the user clear the management model. Value holds the
				' code stored in X, and DisplayValue is what the drop-down shows.
				With TDBGrid1.Columns(CDEFAULTMMCODE).ValueItems
					.Values.Clear()
					.Presentation = C1.Win.C1TrueDBGrid.PresentationEnum.ComboBox
					VItem = New C1.Win.C1TrueDBGrid.ValueItem
					VItem.Value = ""
					VItem.DisplayValue = ""
					.Values.Add(VItem)
					Do While Not ExecSQLCompo.EOF
						VItem = New C1.Win.C1TrueDBGrid.ValueItem
						'Remplit le combo
						VItem.Value = CStr(ExecSQLCompo.rdoColumns("CCode").Value)
                        'UPGRADE_WARNING: Couldn't resolve default property of object ExecSQLCompo.rdoColumns(). Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        'UPGRADE_WARNING: Couldn't resolve default property of object GBasic.GBTabul(). Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        VItem.DisplayValue = GBasicGBGlobal_definst.GB.Tabul(CStr(ExecSQLCompo.rdoColumns("CCode").Value), 5) & ExecSQLCompo.rdoColumns("Label").Value
						.Values.Add(VItem)
						ExecSQLCompo.MoveNext()
					Loop 
				End With
            End If
			' Closed before the variable is reused for the printing format query.
			If Not ExecSQLCompo Is Nothing Then
				ExecSQLCompo.Close()
				ExecSQLCompo = Nothing
			End If
			
            'Printing Format
            SQL = "SELECT LTRIM(RTRIM(Code)) AS PFCode, LTRIM(RTRIM(Label)) AS CodeLabel"
			SQL = SQL & " FROM PrintingFormat"
            SQL = SQL & " WHERE CompanyCode" & CardSystem.CompanyCode.VBtoSQLEgal
		SQL = SQL & " ORDER BY " & "Code"
            Ok = GDataGDGlobal_definst.GD.ExecuteQueryWithResult(SQL, ExecSQLCompo, NbLigneAff)
			If Ok Then
				With TDBGrid1.Columns(CLAYOUTCODE).ValueItems
					.Values.Clear()
					.Presentation = C1.Win.C1TrueDBGrid.PresentationEnum.ComboBox
					VItem = New C1.Win.C1TrueDBGrid.ValueItem
					VItem.Value = ""
					VItem.DisplayValue = ""
					.Values.Add(VItem)
					Do While Not ExecSQLCompo.EOF
						VItem = New C1.Win.C1TrueDBGrid.ValueItem
						'Remplit le combo
						VItem.Value = CStr(ExecSQLCompo.rdoColumns("PFCode").Value)
                        'UPGRADE_WARNING: Couldn't resolve default property of object ExecSQLCompo.rdoColumns(). Click for more: 'ms-help://MS.VSCC.3.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        VItem.DisplayValue = GBasicGBGlobal_definst.GB.Tabul(CStr(ExecSQLCompo.rdoColumns("PFCode").Value), 5) & ExecSQLCompo.rdoColumns("CodeLabel").Value
						.Values.Add(VItem)
						ExecSQLCompo.MoveNext()
					Loop 
				End With
            End If
        End If

        ' Releases the second result set. The variable is still Nothing when no component was
        ' found.
        If Not ExecSQLCompo Is Nothing Then
            ExecSQLCompo.Close()
        End If

    End Sub
End Class
