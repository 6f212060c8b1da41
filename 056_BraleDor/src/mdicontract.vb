' Shows one contract record as an MDI child window where it can be created or edited. ShowMe must
' run first: it registers the window with the main form, fills the ticket and price-group combos
' from SQL, copies the contract into the controls, translates captions and decides whether OK is
' enabled. Every control change sets Modify and re-runs UpdateContext. cmdOk writes the controls
' back into the contract inside a database transaction, adding or updating it depending on
' GCreate. On closing, the window may ask to discard unsaved edits, then leaves the main form's
' MDIs collection and may reopen the list form modally.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class mdiContract
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Message numbers passed to FindMessage with EMData in LoadMessage to get the data-module
	''' captions.
	''' </summary>
	Private Enum ELabel
		ELlblSalePG = 8
		ELssTab0 = 9
		ELssTab1 = 10
		ELlblNbOfDay = 11
		ELlblTicket = 12
		ELchkSixDays = 13
	End Enum
	
	Private contract As GContract
	Private Cashier As GData.GCashier
	
	''' <summary>
	''' Set by every Change handler and cleared after loading and after a successful save; it
	''' decides whether OK writes anything and whether Closing asks to discard changes.
	''' </summary>
	Private Modify As Boolean
	''' <summary>
	''' True when the contract code is empty or the caller forces creation; it selects AddNew over
	''' Update and decides which identification controls are shown.
	''' </summary>
	Private GCreate As Boolean
	''' <summary>
	''' False disables OK through UpdateContext, appends the read-only text to the caption, and
	''' skips the discard prompt on closing.
	''' </summary>
	Private AllowUpd As Boolean
	
	Private Const TAB_SALE As Short = 0
	Private Const TAB_INVOICE As Short = 1
	
	Private Title As String
	
    ''' <summary>
    ''' Key under which this window is stored in the main form's MDIs collection; Closing removes it
    ''' with the same key as a string.
    ''' </summary>
    Private MDIKey As Integer
    Private frmList As System.Windows.Forms.Form
	Private frmMain As System.Windows.Forms.Form
    Private MyCompany As GData.GCompany

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub mdiContract_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Modify = False
        WindowState = System.Windows.Forms.FormWindowState.Maximized
    End Sub

    ''' <summary>
    ''' Returns an empty string before ShowMe has assigned a contract.
    ''' </summary>
    Public ReadOnly Property ContractCode() As String
        Get
            If Not contract Is Nothing Then
                Return contract.Code.Value
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property ContractCompanyCode() As String
        Get
            If Not contract Is Nothing Then
                Return contract.CompanyCode.Value
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' Order matters: both combos are loaded before their items are selected, and Modify is reset
    ''' after the controls are filled, since setting control text raises the Change handlers that
    ''' set it.
    ''' </summary>
    Public Sub ShowMe(ByRef pContract As GContract, ByRef frmMain As System.Windows.Forms.Form, ByRef frmList As System.Windows.Forms.Form, ByRef pCashier As GData.GCashier, ByRef GCreateFrom As Boolean, ByRef Company As GData.GCompany)

        Me.frmList = frmList
		Me.frmMain = frmMain

        '-> Specify MDI form.
		Me.MdiParent = frmMain

		Me.MyCompany = Company

        '-> Manage MDIKey.
		Me.MDIKey = Trim(Str(CObj(frmMain).MDIKey))
		CObj(frmMain).MDIs.Add(Me, Me.MDIKey)
		CObj(frmMain).MDIKey = Me.MDIKey + 1

		Me.contract = pContract
		Me.Cashier = pCashier
		' Or evaluates both sides, so GCreateFrom is read even when the code is empty.
		Me.GCreate = (Me.contract.Code.Value = "") Or GCreateFrom
		Me.AllowUpd = GGlobal.GDCBDI.IsUpdateAllowed(Me.Cashier)
		
		Me.Title = GGlobal.GDCBDI.GetContractTypeName & " - "
		
		' CompanyMatch is never changed here, so the test below depends only on the company
		' comparison.
		Dim CompanyMatch As Boolean
		CompanyMatch = True
		
		'----------------------------------------------------------------
		' Call load procedure to fill up the associed comboBox
		' GComboTicket ...
		'----------------------------------------------------------------

		Call LoadTicket()
		'----------------------------------------------------------------
		'    Load group pricing which correspond to the new contract
		'----------------------------------------------------------------
		Call LoadComboSPG()
		
		If GCreate Then
            '----
            Me.lblCodevalue.Visible = False
            ' GCreateFrom picks which translated message ends the title: code not affected or code
            ' affected.
            Me.Title = Me.Title & UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(VB.IIf(GCreateFrom, GUI.GDeclaration.EGGUIDglobalMessages.EDGlblCodeNotAffected, GUI.GDeclaration.EGGUIDglobalMessages.EDGlblCodeAffected))) & " "
            '----
            Me.lblCompanyCode.Visible = False
            Me.lblCompanyCodeValue.Visible = False
            '----

        Else
            Me.mskCode.Visible = False
            Me.lblCodevalue.Text = Me.contract.Code.Value

            Me.mskLabel.Text = Me.contract.Label.Value
            Me.mskCode.Text = Me.contract.Code.Value
            ' A contract owned by a company other than the current one gets every edit control
            ' disabled and shows its owner's code; UpdateContext keeps OK disabled for it too.
            If CompanyMatch And Me.MyCompany.Code.Value <> Me.contract.CompanyCode.Value Then
                Me.mskLabel.GEnabled = False
                Me.GComboSPG.GEnabled = False
                Me.GMskNbDay.GEnabled = False
                Me.GComboTicket.GEnabled = False
                Me.chkSixDays.Enabled = False

                Me.lblCompanyCode.Visible = True
                Me.lblCompanyCodeValue.Visible = True
                Me.lblCompanyCodeValue.Text = Me.contract.CompanyCode.Value
            Else
                Me.lblCompanyCode.Visible = False
                Me.lblCompanyCodeValue.Visible = False
            End If
        End If
		
		Me.GMskNbDay.Text = CStr(Me.contract.NumberOfDay)
		Me.chkSixDays.CheckState = VB.IIf(Me.contract.SixDays.Value, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
		' Combo items are found by code plus company code as suffix.
		Me.GComboSPG.SelectItemByCodeAndSuffix(Me.contract.PriceGroup_Code.Value, Me.contract.PriceGroup_CompanyCode.Value)
		If Me.contract.Ticket_Code.Value <> "" Then
			' Ticket items are keyed by ticket code followed by minimum unit, so code "T" with
			' minimum unit 3 is looked up as "T3"; Trim removes the leading space Str adds to
			' positive numbers.
			Me.GComboTicket.SelectItemByCodeAndSuffix(Me.contract.Ticket_Code.Value & Trim(Str(Me.contract.Ticket_minunit.Value)), Me.contract.Ticket_CompanyCode.Value)
		End If
		
		'----------------------------------------------------------------
		' Display messages according to user's language
		'----------------------------------------------------------------
		
		Call LoadMessage()
		' Computes the initial OK state from the values just loaded.
		Call UpdateContext()
		Me.Modify = False
		
        Me.Show()
		
	End Sub

	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub

	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
		Call GGlobal.MHelp.DisplayTopic(Me.Handle.ToInt32, "GUIData_ContractBeddayhtm.htm")
	End Sub

	''' <summary>
	''' When nothing was modified, Success stays True and the window just closes. On a failed save,
	''' EndTransaction receives False and the data layer's error is shown with the window left open.
	''' </summary>
	Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim Success As Boolean
		Dim CodeList As GBasic.GItemList
		Dim Item As GBasic.GItem
		Dim Ticket As GBasic.GTicketCodeUsage
		
		Success = True
		
		Dim N1 As New GBasic.GBDouble
		Dim N2 As New GBasic.GBDouble
		Dim S1 As New GBasic.GBString
		Dim S2 As New GBasic.GBString
		Dim S3 As New GBasic.GBString
		Dim S4 As New GBasic.GBString
		
		If Modify Then
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            Call GGlobal.MDB.BeginTransaction()

            '-> Unknown Informations.
			Me.contract.Label.Value = Me.mskLabel.Text
			' CShort rounds a fractional entry, so "2.5" is stored as 2; UpdateContext only checks
			' IsNumeric before OK can be pressed.
			Me.contract.NumberOfDay = CShort(Me.GMskNbDay.Text)
			Me.contract.SixDays.Value = Me.chkSixDays.CheckState = System.Windows.Forms.CheckState.Checked
			
			
			'----------------------------------------------------------------
			'    Contract's contribution group
			'----------------------------------------------------------------
			
			'----------------------------------------------------------------
			'    Active GComboTicket selected item
			'----------------------------------------------------------------
			If Not (Me.GComboTicket.SelectedIndex = -1) Then
				' Built from the selected company suffix and the combined code-plus-minimum-unit
				' key, it yields the company code, ticket code and usage stored below.
				Ticket = New GBasic.GTicketCodeUsage(Me.GComboTicket.GetSelectedSuffix, Me.GComboTicket.GetSelectedCode)
				Me.contract.Ticket_CompanyCode.Value = Ticket.CompanyCode
				Me.contract.Ticket_Code.Value = Ticket.Code
				Me.contract.Ticket_minunit.Value = Ticket.Usage
			Else
				Me.contract.Ticket_CompanyCode.Value = ""
				Me.contract.Ticket_Code.Value = ""
				Me.contract.Ticket_minunit.Value = 0
			End If
			' Unlike the ticket, an empty price-group selection leaves the contract's current
			' price group unchanged.
			If Not (Me.GComboSPG.SelectedIndex = -1) Then
				Me.contract.PriceGroup_CompanyCode.Value = Me.GComboSPG.GetSelectedSuffix()
				Me.contract.PriceGroup_Code.Value = Me.GComboSPG.GetSelectedCode()
			End If
			' Code and company are written only on creation; an existing contract keeps its own.
			If GCreate Then
                '-> Informations not updatables on contract's XC page.
				Me.contract.Code.Value = Me.mskCode.Text
				Me.contract.CompanyCode.Value = MyCompany.Code.Value

                Success = Me.contract.AddNew(False)
			Else
                Success = Me.contract.Update(False)
			End If

            Call GGlobal.MDB.EndTransaction(Success)

            'UPGRADE_ISSUE: El puntero del mouse no se restituyó correctamente. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
            Me.Cursor = System.Windows.Forms.Cursors.Default
		End If
		
		If Success Then
			' Cleared before Close so the Closing handler does not ask to discard changes.
			Me.Modify = False
			Me.Close()
		Else
			Call GUI.GErrorMessage.Display(UpgradeSupport.GDataGDGlobal_definst.GD.Error, True, "")
		End If
		
	End Sub

	Private Sub LoadMessage()
		' Title comes from ShowMe; for a new contract the code is empty, so the caption is the
		' title alone.
		Me.Text = Me.Title & Me.contract.Code.Value
		If Not Me.AllowUpd Then
            Me.Text = Me.Text & " " & UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EReadOnly)
		End If
		Me.cmdHelp.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EHelp)
		Me.cmdOK.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
		Me.cmdCancel.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)
		Me.fraId.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EIdentification)
		Me.lblLabel.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ELabel)
		Me.lblCode.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECode)
        Me.lblCompanyCode.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECompanyCode)
		Me.lblSalePG.Text = GGlobal.MMessage.FindMessage(GData.GDeclaration.EMDBFunction.EMData, ELabel.ELlblSalePG)
		Me.SSTab1.TabPages.Item(0).Text = GGlobal.MMessage.FindMessage(GData.GDeclaration.EMDBFunction.EMData, ELabel.ELssTab0)
		Me.SSTab1.TabPages.Item(1).Text = GGlobal.MMessage.FindMessage(GData.GDeclaration.EMDBFunction.EMData, ELabel.ELssTab1)
		Me.lblNbOfDay.Text = GGlobal.MMessage.FindMessage(GData.GDeclaration.EMDBFunction.EMData, ELabel.ELlblNbOfDay)
		Me.lblTicket.Text = GGlobal.MMessage.FindMessage(GData.GDeclaration.EMDBFunction.EMData, ELabel.ELlblTicket)
		Me.chkSixDays.Text = GGlobal.MMessage.FindMessage(GData.GDeclaration.EMDBFunction.EMData, ELabel.ELchkSixDays)
	End Sub
	
	''' <summary>
	''' OK is enabled only when updates are allowed, the label and code are not blank, the day count
	''' is numeric, and the contract is new or belongs to the current company. And, not AndAlso, is
	''' used, so every IsFieldValid call is made even after an earlier check fails.
	''' </summary>
	Private Sub UpdateContext()
		Dim Success As Boolean
		Success = Me.AllowUpd
		Success = Success And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(Trim(Me.mskLabel.Text) <> "", Me.lblLabel)
		' mskCode is hidden for existing contracts but holds their code from ShowMe, so this check
		' still passes for them.
		Success = Success And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(Trim(Me.mskCode.Text) <> "", Me.lblCode)
		Success = Success And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(VB.IsNumeric(Me.GMskNbDay.Text), Me.lblNbOfDay)
		If Not Me.GCreate And Not (Me.MyCompany.Code.Value = Me.contract.CompanyCode.Value) Then
			Success = False
		End If
		Me.cmdOK.Enabled = Success
	End Sub
	
	''' <summary>
	''' Each Change handler marks the form modified and re-evaluates whether OK may be pressed.
	''' </summary>
	Private Sub GComboSPG_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboSPG.Change
		Me.Modify = True
		Call UpdateContext()
	End Sub
	
	Private Sub chkSixDays_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSixDays.CheckStateChanged
		Me.Modify = True
		Call UpdateContext()
	End Sub
	
	Private Sub GMskNbDay_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMskNbDay.Change
		Me.Modify = True
		Call UpdateContext()
	End Sub
	
	Private Sub GComboTicket_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboTicket.Change
		Me.Modify = True
		Call UpdateContext()
	End Sub
	
	Private Sub mskCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskCode.Change
		Me.Modify = True
		Call UpdateContext()
	End Sub
	
	Private Sub mskLabel_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskLabel.Change
		Me.Modify = True
		Call UpdateContext()
	End Sub


    ''' <summary>
    ''' Lists price groups allowed for the current company configuration, excluding the reserved
    ''' group; both company objects supply the comparison operator and operand text that follow each
    ''' column name.
    ''' </summary>
    Private Sub LoadComboSPG()
        Dim Sql As String

        '----------------------------------------------------------------
        '    Retreive contract's group of sale pricings
        '---------------------------------------------------------------------------------
        Sql = "SELECT" & " Code, CompanyCode, Label "

        Sql = Sql & " FROM PriceGroup"

        Sql = Sql & " WHERE CompanyCode " & MyCompany.ConfigCodeToSQLEgal(True)
        Sql = Sql & " AND Code " & UpgradeSupport.GDataGDGlobal_definst.GD.ReservedPriceGroup.VBtoSQLDiff

        Sql = Sql & " ORDER BY Code, CompanyCode "

        ' Code, CompanyCode and Label become each item's code, suffix and displayed text.
        Me.GComboSPG.SetItemList(GData.GGData.MakeItemList(True, MyCompany.IsOtherConfigSuppliers, Sql, "Code", "CompanyCode", "Label"))

    End Sub

    Private Sub LoadTicket()

        Dim Sql As String

        Sql = "SELECT Code,MinUnit,MaxUnit,Label,CompanyCode"

        Sql = Sql & " FROM Ticket "

        Sql = Sql & " WHERE CompanyCode " & MyCompany.ConfigCodeToSQLEgal(True)
        ' Only day-type tickets are offered.
        Sql = Sql & " AND Type= " & CStr(GData.GDeclaration.ETicketType.ETicketDay)

        ' Sorting by code concatenated with MinUnit converted to text matches the
        ' code-plus-minimum-unit key used when selecting a ticket.
        Sql = Sql & " ORDER BY Code +" & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GCStr(UpgradeSupport.GDataGDGlobal_definst.GD.BaseType, "MinUnit") & " , CompanyCode "

        Me.GComboTicket.SetItemList(GData.GTicket.MakeItemList(True, MyCompany.IsOtherConfigSuppliers, Sql, "Code", "CompanyCode", "Label", "MinUnit", "MaxUnit"))

    End Sub

    ''' <summary>
    ''' The prompt appears only for unsaved edits on an updatable contract; answering No cancels the
    ''' close and keeps the window registered.
    ''' </summary>
    Private Sub mdiContract_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        If Me.Modify And Me.AllowUpd Then
            If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.QuestionDiscardChanges) = MsgBoxResult.No Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        If Not (Me.frmMain Is Nothing) Then
            CObj(Me.frmMain).MDIs.Remove(CStr(Me.MDIKey))
            ' Checked after this window is removed from MDIs, so the list form is reopened modally
            ' only when no other window of this type remains open.
            If Not CObj(Me.frmMain).IsOpen(Me.GetType) And Not (Me.frmList Is Nothing) Then
                Me.Hide()
                Call Me.frmList.ShowDialog()
            End If
        End If

    End Sub
End Class
