' Edits one management model (code, label, privileged price group) and its list of age sections,
' shown as rows of a grid bound to XTab. Load reads the model and its sections, fills the grid,
' and gates buttons by the cashier's permission. Add, Update and Delete change only the in-memory
' AgeSections collection and the grid, keeping grid row i matched to collection item i+1. OK then
' writes the model and every section in one transaction, and Closing asks before discarding
' changes when the form is left through Cancel.
Option Strict Off
Option Explicit On

Imports GData
Imports GBasic

Friend Class mdiManagementModel
	Inherits System.Windows.Forms.Form
	
	'Modal dialog box
	
	Dim XTab As New GUI.GXArray
	''' <summary>
	''' Column indexes shared by XTab and List.Columns; NB_COLUMNS is the count passed to
	''' XTab.AddColumn.
	''' </summary>
	Private Const CREF As Short = 0
	Private Const CMINA As Short = 1
	Private Const CMINS As Short = 2
	Private Const CAGE As Short = 3
	Private Const CMAXS As Short = 4
	Private Const CMAXA As Short = 5
	Private Const CPRICE As Short = 6
	Private Const CCUST As Short = 7
	Private Const NB_COLUMNS As Short = 8
	''' <summary>
	''' Cashier, ManagementModel, Create and CreateFrom are read by the Load handler, so the caller
	''' must set them before the form is shown.
	''' </summary>
	Public Cashier As GData.GCashier
	Public ManagementModel As GManagementModel
	Public Create As Boolean
	Public CreateFrom As Boolean
	''' <summary>
	''' Modify marks unsaved edits; Cal marks that the close was started by Cancel, and Closing
	''' prompts only when both are set.
	''' </summary>
	Private Modify As Boolean
	Private Cal As Boolean
	Private AllowUpd As Boolean
	Private AgeLabel As String
	''' <summary>
	''' Message ids looked up under form fAgeMgr in LoadMessage.
	''' </summary>
	Private Enum ELabel
		ETitleNew = 0
		ETitle = 1
		ELfraId = 2
		ELlblCode = 3
		ELlblLabel = 4
		ELfraAge = 5
		ELcolMinAge = 6
		ELcolMinSign = 7
		ELcolMaxAge = 8
		ELcolMaxSign = 9
		ELcolPriceGroup = 10
		ELcolCustomerType = 11
		ELcmdUpdate = 12
		ELcmdDelete = 13
		ELcmdOK = 14
		ELcmdCancel = 15
		ELAgeLabel = 16
		ELcmdAdd = 17
		ELlblPriceGroup = 18
	End Enum
	
	Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click
		Dim AA As New GAgeSectionModel
		Dim X As New frmNewAgeSection
		Dim i As Integer
		
		With X
			If .ShowMe(Cashier.CompanyCode, AA, True) = System.Windows.Forms.DialogResult.OK Then
				' The new row index equals the old row count: with 3 rows, i = 3, the grid grows
				' to 4 rows and the section is appended as item 4, which FillRow(3) reads.
				i = XTab.NumberOfRows
				XTab.NumberOfRows = XTab.NumberOfRows + 1
				ManagementModel.AgeSections.Add(AA)
				FillRow(CShort(i))
				List.Refresh()
				List.Bookmark = i
				UpdateContextAS()
				Modify = True
			End If
			.Dispose()
		End With
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Cal = True
		Me.Close()
	End Sub
	
	Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
		Dim i As Integer
		
		' The grid bookmark is 0-based and AgeSections is 1-based, hence i + 1.
		i = List.Bookmark
		ManagementModel.AgeSections.Remove(i + 1)
		XTab.Delete(1, i)
		' Selection moves to the previous row, or to the new first row when row 0 was removed:
		' deleting row 2 of 4 selects row 1, deleting row 0 of 3 selects row 0.
		If i > 0 Then
			List.Bookmark = i - 1
		ElseIf XTab.NumberOfRows > 0 Then 
			List.Bookmark = 0
		End If
		List.Refresh()
		UpdateContextAS()
		Modify = True
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim A As GAgeSectionModel
		
		' Nothing was changed, so the form closes without touching the database.
		If Not Modify Then
			Me.Close()
			Return
		End If
		If Not GSTGMLI.BeginTransaction() Then
			GUI.GErrorMessage.Display(GBCard.GCardComponent.Error, True)
			Exit Sub
		End If
		
		ManagementModel.Code.Value = mskCode.Text
		ManagementModel.Label.Value = mskLabel.Text
		ManagementModel.PrivilegedPriceGroup.Value = GcboPriceGroup.BoundText
		If Create Then
			' Any failed write jumps to PB_Error, which rolls the transaction back and leaves the
			' form open.
			If Not ManagementModel.AddNew(False) Then GoTo PB_Error
		Else
			If Not ManagementModel.Update(False) Then GoTo PB_Error
			' Stored sections are all deleted and every section in the collection is inserted
			' again below, so grid adds, edits and deletes are saved by full replacement.
			If Not ManagementModel.DeleteAllAgeSectionModel(False) Then GoTo PB_Error
		End If
		
		For	Each A In ManagementModel.AgeSections 
			With A
				' Each section takes the parent's company code, card type and code before
				' insertion, which also moves sections copied in CreateFrom mode onto the new
				' code.
				.CompanyCode.Value = ManagementModel.CompanyCode.Value
				.CardType = ManagementModel.CardType
				.Code.Value = ManagementModel.Code.Value
				.PriceGroup_CompanyCode.Value = ManagementModel.CompanyCode.Value
				.CustomerType_CompanyCode.Value = ManagementModel.CompanyCode.Value
				If .AddNew(False) = False Then GoTo PB_Error
			End With
		Next A
		
		GSTGMLI.EndTransaction(True)
		Me.Close()
		Exit Sub
		
PB_Error: 
		GUI.GErrorMessage.Display(GBCard.GCardComponent.Error, True)
		GSTGMLI.EndTransaction(False)
	End Sub
	
	Private Sub cmdUpdate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUpdate.Click
		Dim i As Integer
		Dim A As New frmNewAgeSection
		
		i = List.Bookmark
		With A
			' ShowMe receives the collection item itself, and the row is redrawn from that item
			' only when the dialog returns OK.
			If .ShowMe(Cashier.CompanyCode, ManagementModel.AgeSections.Item(i + 1), False) = System.Windows.Forms.DialogResult.OK Then
				FillRow(CShort(i))
				List.Refresh()
				Modify = True
			End If
			.Dispose()
		End With
	End Sub
	
	''' <summary>
	''' Applies the permission gate after UpdateContext, which enables the same buttons without
	''' checking AllowUpd; callers run UpdateContext first so this override wins.
	''' </summary>
	Private Sub UpdateContextAS()
		cmdUpdate.Enabled = (AllowUpd) And (List.Bookmark >= 0)
		cmdDelete.Enabled = (AllowUpd) And (List.Bookmark >= 0)
		cmdAdd.Enabled = AllowUpd
	End Sub
	
	''' <summary>
	''' Copies collection item i+1 into grid row i; the age label sits between the two signs so a
	''' row reads min age, sign, label, sign, max age.
	''' </summary>
	Private Sub FillRow(ByVal i As Short)
		XTab.Value(i, CMINA) = ManagementModel.AgeSections.Item(i + 1).MinAge
		XTab.Value(i, CMINS) = Trim(ManagementModel.AgeSections.Item(i + 1).MinSign)
		XTab.Value(i, CAGE) = AgeLabel
		XTab.Value(i, CMAXS) = Trim(ManagementModel.AgeSections.Item(i + 1).MaxSign)
		XTab.Value(i, CMAXA) = ManagementModel.AgeSections.Item(i + 1).MaxAge
		XTab.Value(i, CPRICE) = ManagementModel.AgeSections.Item(i + 1).PriceGroup_Code.Value
		XTab.Value(i, CCUST) = ManagementModel.AgeSections.Item(i + 1).CustomerType_Code.Value
	End Sub
	
	Private Sub mdiManagementModel_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' Without the SEPSTGMLoyaltyCard permission the section buttons stay disabled.
		Me.AllowUpd = Cashier.Allow("SEPSTGMLoyaltyCard")
        ' InitGrid must run before LoadGrid because FillRow writes into the XTab columns and value
        ' lists created there.
        Me.LoadMessage()
        Me.LoadCombo()
		Me.InitGrid()
		
		' Editing or copying loads the existing model and its sections; a plain create starts
		' empty with only the code field shown.
		If CreateFrom Or Not Create Then
			lblCodeValue.BackColor = System.Drawing.SystemColors.Control
			' When editing, the code is shown as a read-only label so it cannot change; a copy
			' shows the editable field instead.
			lblCodeValue.Visible = Not CreateFrom
			mskCode.Visible = CreateFrom
			
			ManagementModel.GetAllAgeSection()
            Me.LoadGrid()
			' LoadMessage has already run, so a copy's title still shows the source model's code
			' while the code itself is cleared for a new entry.
			If CreateFrom Then
				ManagementModel.Code.Value = ""
			End If
			lblCodeValue.Text = ManagementModel.Code.Value
			mskCode.Text = ManagementModel.Code.Value
			mskLabel.Text = ManagementModel.Label.Value
			GcboPriceGroup.BoundText = ManagementModel.PrivilegedPriceGroup.Value
		Else
			lblCodeValue.Visible = False
			mskCode.Visible = True
		End If
		Me.UpdateContext()
		Me.UpdateContextAS()
		
		picBoy.BackColor = System.Drawing.SystemColors.Control
		
		If Create Then
			mskCode.Focus()
		Else
			mskLabel.Focus()
		End If
		' Reset after the fields are filled so any Change events raised while loading don't count
		' as user edits.
		Modify = False
		Cal = False
	End Sub
	
	Private Sub mdiManagementModel_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		Dim X As New GUI.GMessageBox
		Dim Y As Microsoft.VisualBasic.MsgBoxResult
		
		If Modify And Cal Then
			Y = GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.QuestionDiscardChanges)
			' Answering No keeps the form open and clears Cal, so a later close that isn't through
			' Cancel won't prompt again.
			If Y = MsgBoxResult.No Then
				e.Cancel = True
				Cal = False
			End If
		End If
	End Sub
	
	Private Sub LoadMessage()
		
		' A fresh model gets the "new" title; editing and copying get the plain title followed by
		' the model code.
		If Create And Not CreateFrom Then
			Me.Text = GGlobal.MMessage.FindMessage(CShort(GBasic.GDeclaration.EForm.fAgeMgr), CShort(ELabel.ETitleNew))
		Else
			Me.Text = GGlobal.MMessage.FindMessage(CShort(GBasic.GDeclaration.EForm.fAgeMgr), CShort(ELabel.ETitle)) & " " & ManagementModel.Code.Value
		End If
		fraId.Text = GGlobal.MMessage.FindMessage(CShort(GBasic.GDeclaration.EForm.fAgeMgr), CShort(ELabel.ELfraId))
		lblCode.Text = GGlobal.MMessage.FindMessage(CShort(GBasic.GDeclaration.EForm.fAgeMgr), CShort(ELabel.ELlblCode))
		lblLabel.Text = GGlobal.MMessage.FindMessage(CShort(GBasic.GDeclaration.EForm.fAgeMgr), CShort(ELabel.ELlblLabel))
		lblPriceGroup.Text = GGlobal.MMessage.FindMessage(CShort(GBasic.GDeclaration.EForm.fAgeMgr), CShort(ELabel.ELlblPriceGroup))
		fraAge.Text = GGlobal.MMessage.FindMessage(CShort(GBasic.GDeclaration.EForm.fAgeMgr), CShort(ELabel.ELfraAge))
		
		List.Columns.Item(CMINA).Caption = GGlobal.MMessage.FindMessage(CShort(GBasic.GDeclaration.EForm.fAgeMgr), CShort(ELabel.ELcolMinAge))
		List.Columns.Item(CMINS).Caption = GGlobal.MMessage.FindMessage(CShort(GBasic.GDeclaration.EForm.fAgeMgr), CShort(ELabel.ELcolMinSign))
		List.Columns.Item(CMAXA).Caption = GGlobal.MMessage.FindMessage(CShort(GBasic.GDeclaration.EForm.fAgeMgr), CShort(ELabel.ELcolMaxAge))
		List.Columns.Item(CMAXS).Caption = GGlobal.MMessage.FindMessage(CShort(GBasic.GDeclaration.EForm.fAgeMgr), CShort(ELabel.ELcolMaxSign))
		List.Columns.Item(CPRICE).Caption = GGlobal.MMessage.FindMessage(CShort(GBasic.GDeclaration.EForm.fAgeMgr), CShort(ELabel.ELcolPriceGroup))
		List.Columns.Item(CCUST).Caption = GGlobal.MMessage.FindMessage(CShort(GBasic.GDeclaration.EForm.fAgeMgr), CShort(ELabel.ELcolCustomerType))
		
		cmdAdd.Text = GGlobal.MMessage.FindMessage(CShort(GBasic.GDeclaration.EForm.fAgeMgr), CShort(ELabel.ELcmdAdd))
		cmdUpdate.Text = GGlobal.MMessage.FindMessage(CShort(GBasic.GDeclaration.EForm.fAgeMgr), CShort(ELabel.ELcmdUpdate))
		
		cmdDelete.Text = GGlobal.MMessage.FindMessage(CShort(GBasic.GDeclaration.EForm.fAgeMgr), CShort(ELabel.ELcmdDelete))
		cmdOK.Text = GGlobal.MMessage.FindMessage(CShort(GBasic.GDeclaration.EForm.fAgeMgr), CShort(ELabel.ELcmdOK))
		cmdCancel.Text = GGlobal.MMessage.FindMessage(CShort(GBasic.GDeclaration.EForm.fAgeMgr), CShort(ELabel.ELcmdCancel))
		AgeLabel = GGlobal.MMessage.FindMessage(CShort(GBasic.GDeclaration.EForm.fAgeMgr), CShort(ELabel.ELAgeLabel))
    End Sub
    Private Sub LoadCombo()
        Dim buffer As String

        ' The combo binds to the trimmed code (LCode) and lists code plus label (LLabel), filtered
        ' on the cashier's company code and ReservedPriceGroup through the VBtoSQLEgal and
        ' VBtoSQLDiff fragments.
        buffer = "SELECT LTRIM(RTRIM(Code)) AS LCode,"
        buffer = buffer & "LTRIM(RTRIM(Code))+' '+LTRIM(RTRIM(Label)) AS LLabel"
        buffer = buffer & " FROM PriceGroup"
        buffer = buffer & " WHERE CompanyCode " & Cashier.CompanyCode.VBtoSQLEgal
        buffer = buffer & " AND Code" & GDataGDGlobal_definst.GD.ReservedPriceGroup.VBtoSQLDiff
        buffer = buffer & " ORDER BY Code"

        GcboPriceGroup.DSN = GDataGDGlobal_definst.GD.DSN
        GcboPriceGroup.SQL = buffer
        GcboPriceGroup.BoundColumn = "LCode"
        GcboPriceGroup.ListField = "LLabel"

    End Sub
    ''' <summary>
    ''' Builds the XTab columns, binds them to the grid, and gives four columns translation lists so
    ''' stored codes display as text.
    ''' </summary>
    Private Sub InitGrid()
		Dim V As C1.Win.C1TrueDBGrid.ValueItem
		Dim A As GBasic.GMessage
		Dim P As GData.GPriceGroup
		Dim CT As GData.GCustomerType
		Dim Cnt As Boolean
		
		GUI.GTDBGrid.SetFlatStyle((List))
		
		A = New GBasic.GMessage
		P = New GData.GPriceGroup
		CT = New GData.GCustomerType
		
		'  Init XTab.
		'-----------------
		XTab.AddColumn(GetType(System.Object), NB_COLUMNS)
		XTab.BindToGrid(List)
		
		' Init List
		'------------
		With List.Columns.Item(CMINS).ValueItems
			.Translate = True
			' A is reused as the cursor: FindFirstMessage fills it from message group 3 and each
			' FindNextMessage advances it until it returns False; both sign columns use the same
			' list.
			Cnt = GGlobal.MMessage.FindFirstMessage(3, A)
			Do While Cnt
				V = New C1.Win.C1TrueDBGrid.ValueItem
				V.Value = A.Code
				V.DisplayValue = A.Message
				.Values.Add(V)
				Cnt = GGlobal.MMessage.FindNextMessage(A)
			Loop 
		End With
		
		With List.Columns.Item(CMAXS).ValueItems
			.Translate = True
			Cnt = GGlobal.MMessage.FindFirstMessage(3, A)
			Do While Cnt
				V = New C1.Win.C1TrueDBGrid.ValueItem
				V.Value = A.Code
				V.DisplayValue = A.Message
				.Values.Add(V)
				Cnt = GGlobal.MMessage.FindNextMessage(A)
			Loop 
		End With
		
		With List.Columns.Item(CPRICE).ValueItems
			.Translate = True
			Cnt = GDataGDGlobal_definst.GD.FindFirstPriceGroup(ManagementModel.CompanyCode, P)
			Do While Cnt
				V = New C1.Win.C1TrueDBGrid.ValueItem
				V.Value = P.Code.Value
				' The display text is the code padded by Tabul to width 6, followed by the label.
				V.DisplayValue = GBasicGBGlobal_definst.GB.Tabul(P.Code.Value, 6) & P.Label.Value
				.Values.Add(V)
				Cnt = GDataGDGlobal_definst.GD.FindNextPriceGroup(P)
			Loop 
		End With

		With List.Columns.Item(CCUST).ValueItems
			.Translate = True
			Cnt = GDataGDGlobal_definst.GD.FindFirstCustomerType(ManagementModel.CompanyCode, CT)
			Do While Cnt
				V = New C1.Win.C1TrueDBGrid.ValueItem
				V.Value = CT.Code.Value
				V.DisplayValue = GBasicGBGlobal_definst.GB.Tabul(CT.Code.Value, 6) & CT.Label.Value
				.Values.Add(V)
				Cnt = GDataGDGlobal_definst.GD.FindNextCustomerType(CT)
			Loop 
		End With
		
    End Sub
    Private Sub LoadGrid()

        ' Rows are sized first so FillRow can write rows 0 to Count - 1; an empty collection
        ' leaves the grid empty.
        XTab.NumberOfRows = ManagementModel.AgeSections.Count()
        Dim i As Integer
        For i = 1 To ManagementModel.AgeSections.Count()
            FillRow(CShort(i - 1))
        Next

    End Sub
    Private Sub UpdateContext()
		Dim ValidContext As Boolean
		
        ValidContext = True
		' OK stays disabled and the field caption turns red while the code or label is blank after
		' trimming.
		If Trim(mskCode.Text) = "" Then
			ValidContext = False
		End If
		lblCode.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(IIf(Trim(mskCode.Text) = "", System.Drawing.ColorTranslator.ToOle(Color.Red), System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.ControlText))))
		
		If Trim(mskLabel.Text) = "" Then
			ValidContext = False
		End If
		lblLabel.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(IIf(Trim(mskLabel.Text) = "", System.Drawing.ColorTranslator.ToOle(Color.Red), System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.ControlText))))
		
		cmdOK.Enabled = ValidContext
		cmdAdd.Enabled = True
		cmdUpdate.Enabled = List.Bookmark >= 0
		cmdDelete.Enabled = cmdUpdate.Enabled
	End Sub
    Private Sub GcboPriceGroup_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GcboPriceGroup.Change
        Modify = True
        UpdateContext()
        UpdateContextAS()
    End Sub
    Private Sub List_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List.DoubleClick

        ' Goes through the Update button's state, so a double-click does nothing without a
        ' selection or permission.
        If cmdUpdate.Enabled Then cmdUpdate_Click(cmdUpdate, New System.EventArgs())

    End Sub
    Private Sub List_RowColChange(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles List.RowColChange
        UpdateContextAS()
    End Sub
    Private Sub mskCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskCode.Change
        Modify = True
        UpdateContext()
        UpdateContextAS()
    End Sub

    Private Sub mskLabel_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskLabel.Change
        Modify = True
        UpdateContext()
        UpdateContextAS()
    End Sub

End Class
