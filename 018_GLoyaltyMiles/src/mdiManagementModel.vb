' Dialog form that creates, copies or edits one GManagementModel. Load fills the price-group lists
' and product combos from database queries, then copies the model into the controls. Edit handlers
' mark the form modified and re-check the required fields, and OK copies the controls back into
' the model and saves it inside a GLMiles transaction. Price groups sit in two lists: lstPG holds
' the company's groups still available and lstInPG those attached to the model. Moving an item
' between the lists changes the model's Credit_PriceGroups immediately, not on OK, and the checked
' lstInPG entry is saved as the model's Credit_BPG price group.
Option Strict Off
Option Explicit On

Imports GData.GDeclaration
Imports GUI.GDeclaration
Imports GBasic.GDeclarations
Imports GLoyaltyMiles.GGlobal


Friend Class mdiManagementModel
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Read by Load for the update permission and by cmdOpen for the company code and admin flag,
    ''' so it must be set before the form is shown.
    ''' </summary>
    Public Cashier As GData.GCashier
    ''' <summary>
    ''' Edited in place. Price-group add and remove change its Credit_PriceGroups at once, and OK
    ''' overwrites its other fields before AddNew or Update.
    ''' </summary>
    Public ManagementModel As GManagementModel

    ''' <summary>
    ''' Create chooses AddNew over Update on OK, the "new" title and focus on the code field.
    ''' CreateFrom makes Load copy the model's values but clear its code and leave the code
    ''' editable.
    ''' </summary>
    Public Create As Boolean
    Public CreateFrom As Boolean
    Dim CreateFromCode As New GBasic.GBString
    ''' <summary>
    ''' Set by every edit handler and by lstInPG check changes, and cleared at the end of Load.
    ''' While it is false, OK closes without writing anything.
    ''' </summary>
    Dim Modify As Boolean
    ''' <summary>
    ''' Set only by Cancel and cleared by OK, so the discard question in Closing appears only when
    ''' Cancel is used after a change.
    ''' </summary>
    Dim Cal As Boolean
    ''' <summary>
    ''' Result of the cashier permission check. It gates enabling of the delete and open buttons and
    ''' is passed on to the price-group definition form.
    ''' </summary>
    Dim AllowUpd As Boolean
    ''' <summary>
    ''' Stays false until the lists and combos are filled, so the checkbox handlers do nothing while
    ''' the form is still being built.
    ''' </summary>
    Dim bComponentsLoaded As Boolean

    ''' <summary>
    ''' Message ids looked up with FindMessage in the EgDefinitionModel_Standards group. EMiles is
    ''' reused for all three "miles" unit labels.
    ''' </summary>
    Private Enum ELabel
		ETitleNew = 0
		ETitle = 1
		ETabCredit = 2
		ETabDebit = 3
		EUnlimitedMin = 4
		EMiles = 5
		ELCPG = 6
		ELCLimitedPG = 7
		ELDMinUse = 8
		ELDMaxUse = 9
		ELDProducts = 10
		ELDProduct = 11
		ELCInitial = 12
		EUnlimitedMax = 13
        ElblPercent = 14
        EchkPercent = 15
	End Enum

    ''' <summary>
    ''' Cal must be set before Close so that the Closing handler knows to ask about discarding
    ''' changes.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Cal = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies every control into ManagementModel and saves it. BeginTransaction must succeed first;
    ''' a failed save shows the error, rolls back and leaves the form open. The model keeps the
    ''' copied values even after a rollback.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Cal = False
        If Not Modify Then
            Me.Close()
            Exit Sub
        Else
            ' If the transaction cannot start, the model has not yet been touched, so the handler
            ' can simply stop.
            If Not GLMiles.BeginTransaction Then
                GUI.GErrorMessage.Display(GBCard.GCardComponent.[Error], True, "")
                Exit Sub
            End If

            With ManagementModel
                .Code.Value = Me.mskCode.Text
                .Label.Value = Me.mskLabel.Text
                ' Option Strict Off converts the text implicitly. UpdateContext keeps OK disabled
                ' while this field is empty, so an empty string never reaches the conversion.
                .Credit_InitialAmount = Me.numInitialCredit.Text

                ' With no checked price group, the model's Credit_BPG values are cleared.
                Dim Index As Short = UpgradeSupport.GUIGUIGlobal_definst.GU.ExclusiveCheckList.FindSelectedItem(Me.lstInPG)
                If Index >= 0 Then
                    ' Items carry the company code in Suffix and the price-group code in Code, the
                    ' same mapping that LoadlstInPG and cmdAddPG use.
                    With CType(Me.lstInPG.Items(Index), GBasic.GItem)
                        ManagementModel.Credit_BPGCompanyCode.Value = .Suffix
                        ManagementModel.Credit_BPGCode.Value = .Code
                    End With
                Else
                    ManagementModel.Credit_BPGCompanyCode.Value = ""
                    ManagementModel.Credit_BPGCode.Value = ""
                End If

                ' A checked "unlimited" box is stored as 0, which is how Load later recognises it:
                ' Debit_MinUse 0 loads as checked with "0" in the field.
                If Me.chkMinDebit.Checked Then
                    .Debit_MinUse = 0
                Else
                    .Debit_MinUse = Me.numMinDebit.Text
                End If

                If Me.chkMaxDebit.Checked Then
                    .Debit_MaxUse = 0
                Else
                    .Debit_MaxUse = Me.numMaxDebit.Text
                End If

                ' Checked stores 100. On reload, 100 is greater than 0, so it shows as an
                ' unchecked box with "100" in the field; only values of 0 or less come back
                ' checked.
                If Me.chkPercent.Checked Then
                    .Debit_Percent = 100
                Else
                    .Debit_Percent = Me.numPercent.Text
                End If

                If Me.gComboDebitProducts.SelectedIndex <> -1 Then
                    .Debit_TGroupCompanyCode.Value = Me.gComboDebitProducts.GetSelectedSuffix
                    .Debit_TGroupCode.Value = Me.gComboDebitProducts.GetSelectedCode
                    ' The group type is the same discount group type that LoadCombo uses to filter
                    ' TGroup, so the stored type always matches the combo's source.
                    .Debit_TGroupType.Value = UpgradeSupport.GDataGDGlobal_definst.GD.GetGroupTypeCode(EGroupTypeCode.ETGroupDiscountING).Value
                Else
                    .Debit_TGroupCompanyCode.Value = ""
                    .Debit_TGroupCode.Value = ""
                    .Debit_TGroupType.Value = ""
                End If

                If Me.gComboDebitProduct.SelectedIndex <> -1 Then
                    ' The selected ticket's suffix and code are split by GTicketCodeUsage into
                    ' company code, ticket code and usage, and the usage is stored as the minimum
                    ' unit.
                    Dim TicketCodeUsage As New GBasic.GTicketCodeUsage(Me.gComboDebitProduct.GetSelectedSuffix, _
                                                                       Me.gComboDebitProduct.GetSelectedCode)

                    .Debit_TicketCompanyCode.Value = TicketCodeUsage.CompanyCode
                    .Debit_TicketCode.Value = TicketCodeUsage.Code
                    .Debit_TicketMinUnit = TicketCodeUsage.Usage

                Else
                    .Debit_TicketCompanyCode.Value = ""
                    .Debit_TicketCode.Value = ""
                    .Debit_TicketMinUnit = 0
                End If

            End With

            ' With CreateFrom but not Create, the copy goes through Update rather than AddNew.
            If Create Then
                If Not ManagementModel.AddNew(False) Then
                    GoTo L1
                End If
            Else
                If Not ManagementModel.Update(False) Then
                    GoTo L1
                End If
            End If

            ' Commit and close only on success. Cal is already false, so Closing will not prompt.
            GLMiles.EndTransaction(True)
            Me.Close()
            Exit Sub

' Shared failure path for AddNew and Update: show the component error and roll back, keeping the
' dialog open for correction.
L1:
            GUI.GErrorMessage.Display(GBCard.GCardComponent.[Error], True, "")
            GLMiles.EndTransaction(False)
        End If
    End Sub

    ''' <summary>
    ''' Builds the form in a fixed order: permission, price-group lists, texts, combos, then control
    ''' values, and finally clears Modify and Cal.
    ''' </summary>
    Private Sub mdiManagementModel_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim PGContractList As String

        AllowUpd = Cashier.Allow("SEPLoyaltyMilesCard")
        ' The list of attached price-group codes is built once and used by both list loaders, one
        ' to exclude those codes and the other to include only them.
        PGContractList = MakelstInPGList()
        LoadLstPG(PGContractList)
        LoadlstInPG(PGContractList)
        ' Runs before the copy branch below clears the code, so a CreateFrom title still shows the
        ' source model's code.
        LoadMessage()

        LoadCombo()

        ' Set before the checkboxes are assigned below, so their CheckedChanged handlers run and
        ' hide or show the numeric fields to match the loaded values.
        bComponentsLoaded = True

        ' Edit and copy modes both load the stored values. Only edit mode shows the code as a
        ' read-only label instead of the editable mask.
        If CreateFrom Or Not Create Then
            Me.lblCodeValue.BackColor = System.Drawing.SystemColors.Control
            Me.lblCodeValue.Visible = Not CreateFrom
            Me.mskCode.Visible = CreateFrom
            If CreateFrom Then
                ' A copy must receive a new code, so the source code is cleared before it is shown
                ' in the controls.
                ManagementModel.Code.Value = ""
            End If
            Me.lblCodeValue.Text = ManagementModel.Code.Value
            Me.mskCode.Text = ManagementModel.Code.Value
            Me.mskLabel.Text = ManagementModel.Label.Value
            Me.numInitialCredit.Text = ManagementModel.Credit_InitialAmount
            ' The If that follows sets the checkbox again from the same value; values of 0 or less
            ' show "0" and "unlimited".
            Me.chkMinDebit.Checked = (ManagementModel.Debit_MinUse = 0)
            If ManagementModel.Debit_MinUse > 0 Then
                Me.numMinDebit.Text = ManagementModel.Debit_MinUse
                Me.chkMinDebit.Checked = False
            Else
                Me.numMinDebit.Text = "0"
                Me.chkMinDebit.Checked = True
            End If
            If ManagementModel.Debit_MaxUse > 0 Then
                Me.numMaxDebit.Text = ManagementModel.Debit_MaxUse
                Me.chkMaxDebit.Checked = False
            Else
                Me.numMaxDebit.Text = "0"
                Me.chkMaxDebit.Checked = True
            End If
            ' A percentage of 0 or less is shown as the checked box with "100" in the hidden
            ' field, matching what OK stores when the box is checked.
            If ManagementModel.Debit_Percent > 0 Then
                Me.numPercent.Text = ManagementModel.Debit_Percent
                Me.chkPercent.Checked = False
            Else
                Me.numPercent.Text = "100"
                Me.chkPercent.Checked = True
            End If

            ' The stored group is matched by both code and company code, because TGroup rows are
            ' listed per company.
            Me.gComboDebitProducts.SelectItemByCodeAndSuffix(ManagementModel.Debit_TGroupCode.Value, _
                                                             ManagementModel.Debit_TGroupCompanyCode.Value)

            ' The text is the trimmed ticket code followed directly by the minimum unit; for
            ' example, code "T1" with unit 2 gives "T12".
            Me.gComboDebitProduct.Text = Trim(ManagementModel.Debit_TicketCode.Value) & Trim(ManagementModel.Debit_TicketMinUnit)

        Else
            ' A new model starts with the numeric fields at zero; the checkboxes keep their
            ' designer state.
            Me.lblCodeValue.Visible = False
            Me.mskCode.Visible = True
            Me.numInitialCredit.Text = "0"
            Me.numMinDebit.Text = "0"
            Me.numMaxDebit.Text = "0"
        End If

        ' Overrides whatever LoadlstInPG enabled, so these buttons only become available once the
        ' user selects an item.
        Me.cmdAddPG.Enabled = False
        Me.cmdDeletePG.Enabled = False
        Me.cmdOpen.Enabled = False

        ' Sets OK's initial enabled state from the loaded values.
        UpdateContext()

        Me.picBoy.BackColor = System.Drawing.SystemColors.Control

        If Create Then
            Me.mskCode.Focus()
        Else
            Me.mskLabel.Focus()
        End If
        ' Assigning control values above raises the change and item-check handlers, which set
        ' Modify, so both flags are reset here to reflect an unmodified form.
        Modify = False
        Cal = False

    End Sub

    ''' <summary>
    ''' Asks the user to confirm discarding changes only when the form was modified and closed
    ''' through Cancel; answering No cancels the close.
    ''' </summary>
    Private Sub mdiManagementModel_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Modify And Cal Then
            Dim eBoxType As ETypeMessageBox = ETypeMessageBox.QuestionDiscardChanges
            If GUI.GMessageBox.Display(eBoxType) = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Errors during disposal are ignored so that closing can always complete.
    ''' </summary>
    Private Sub mdiManagementModel_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        On Error Resume Next
        gComboDebitProducts.Dispose()
        gComboDebitProduct.Dispose()
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Sets the title and all captions. Model-specific texts come from the module message table
    ''' through ELabel ids, and generic ones from the global translator.
    ''' </summary>
    Private Sub LoadMessage()

        If Create And Not CreateFrom Then
            Me.Text = GGlobal.MMessage.FindMessage(eMileDefinitionModels.EgDefinitionModel_Standards, ELabel.ETitleNew)
        Else
            Me.Text = GGlobal.MMessage.FindMessage(eMileDefinitionModels.EgDefinitionModel_Standards, ELabel.ETitle) _
                      & " " & ManagementModel.Code.Value
        End If
        Me.fraId.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(EGGUIDglobalMessages.EIdentification)
        Me.lblCode.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(EGGUIDglobalMessages.ECode)
        Me.lblLabel.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(EGGUIDglobalMessages.ELabel)
        Me.cmdOK.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(EGGUIDglobalMessages.EOK)
        Me.cmdCancel.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(EGGUIDglobalMessages.ECancel)
        Me.TabPageCredit.Text = GGlobal.MMessage.FindMessage(eMileDefinitionModels.EgDefinitionModel_Standards, ELabel.ETabCredit)
        Me.TabPageDebit.Text = GGlobal.MMessage.FindMessage(eMileDefinitionModels.EgDefinitionModel_Standards, ELabel.ETabDebit)
        Me.lblInitialCredit.Text = GGlobal.MMessage.FindMessage(eMileDefinitionModels.EgDefinitionModel_Standards, ELabel.ELCInitial)
        Me.lblInitialCreditMiles.Text = GGlobal.MMessage.FindMessage(eMileDefinitionModels.EgDefinitionModel_Standards, ELabel.EMiles)

        Me.lblPG.Text = GGlobal.MMessage.FindMessage(eMileDefinitionModels.EgDefinitionModel_Standards, ELabel.ELCPG)
        Me.lblInPG.Text = GGlobal.MMessage.FindMessage(eMileDefinitionModels.EgDefinitionModel_Standards, ELabel.ELCLimitedPG)
        Me.ToolTip1.SetToolTip(Me.cmdAddPG, UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(EGGUIDglobalMessages.EAdd)))
        Me.ToolTip1.SetToolTip(Me.cmdDeletePG, UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(EGGUIDglobalMessages.EDelete)))
        Me.cmdOpen.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(EGGUIDglobalMessages.EOpen)
        Me.lblMinDebit.Text = GGlobal.MMessage.FindMessage(eMileDefinitionModels.EgDefinitionModel_Standards, ELabel.ELDMinUse)
        Me.chkMinDebit.Text = GGlobal.MMessage.FindMessage(eMileDefinitionModels.EgDefinitionModel_Standards, ELabel.EUnlimitedMin)
        Me.lblMinDebitMiles.Text = GGlobal.MMessage.FindMessage(eMileDefinitionModels.EgDefinitionModel_Standards, ELabel.EMiles)
        Me.lblMaxDebit.Text = GGlobal.MMessage.FindMessage(eMileDefinitionModels.EgDefinitionModel_Standards, ELabel.ELDMaxUse)

        Me.chkMaxDebit.Text = GGlobal.MMessage.FindMessage(eMileDefinitionModels.EgDefinitionModel_Standards, ELabel.EUnlimitedMax)
        Me.lblMaxDebitMiles.Text = GGlobal.MMessage.FindMessage(eMileDefinitionModels.EgDefinitionModel_Standards, ELabel.EMiles)
        Me.lblDebitProducts.Text = GGlobal.MMessage.FindMessage(eMileDefinitionModels.EgDefinitionModel_Standards, ELabel.ELDProducts)
        Me.lblDebitProduct.Text = GGlobal.MMessage.FindMessage(eMileDefinitionModels.EgDefinitionModel_Standards, ELabel.ELDProduct)
        Me.lblPercent.Text = GGlobal.MMessage.FindMessage(eMileDefinitionModels.EgDefinitionModel_Standards, ELabel.ElblPercent)
        Me.chkPercent.Text = GGlobal.MMessage.FindMessage(eMileDefinitionModels.EgDefinitionModel_Standards, ELabel.EchkPercent)
    End Sub

    ''' <summary>
    ''' Fills the two debit combos from queries restricted to the model's company: discount product
    ''' groups from TGroup, and sales tickets from Ticket.
    ''' </summary>
    Private Sub LoadCombo()
        Dim SelectSQL As String

        SelectSQL = "SELECT Code,Label,CompanyCode"
        SelectSQL = SelectSQL & " FROM TGroup"
        SelectSQL = SelectSQL & " WHERE CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
        SelectSQL = SelectSQL & " AND GroupType_Code" & UpgradeSupport.GDataGDGlobal_definst.GD.GetGroupTypeCode(EGroupTypeCode.ETGroupDiscountING).VBtoSQLEgal
        SelectSQL = SelectSQL & " ORDER BY Code,CompanyCode,Label"

        gComboDebitProducts.SetItemList(GData.GGData.MakeItemList(True, False, SelectSQL, "Code", "CompanyCode", "Label"))

        SelectSQL = "SELECT Code,MinUnit,MaxUnit,Label,CompanyCode"
        SelectSQL = SelectSQL & " FROM Ticket "
        SelectSQL = SelectSQL & " WHERE CompanyCode " & ManagementModel.CompanyCode.VBtoSQLEgal
        SelectSQL = SelectSQL & " AND Type= " & EGTicketType.ESalesTicket
        ' Tickets are ordered by code concatenated with MinUnit, converted to a string by GCStr
        ' for the current database type.
        SelectSQL = SelectSQL & " ORDER BY Code +" & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GCStr(UpgradeSupport.GDataGDGlobal_definst.GD.BaseType, "MinUnit") & " , CompanyCode "


        gComboDebitProduct.SetItemList(GData.GTicket.MakeItemList(True, False, SelectSQL, "Code", "CompanyCode", "Label", "MinUnit", "MaxUnit"))


    End Sub


    ''' <summary>
    ''' Enables OK only when code, label and initial credit are non-empty and a debit ticket is
    ''' selected. VB's And does not short-circuit, so IsFieldValid runs for all four fields every
    ''' time.
    ''' </summary>
    Private Sub UpdateContext()
        Dim Valid As Boolean
        Valid = True
        Valid = Valid And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(Me.mskCode.Text <> "", Me.lblCode)
        Valid = Valid And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(Me.mskLabel.Text <> "", Me.lblLabel)
        Valid = Valid And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(Me.numInitialCredit.Text <> "", Me.lblInitialCredit)

        Valid = Valid And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(Me.gComboDebitProduct.SelectedIndex <> -1, Me.lblDebitProduct)
        Me.cmdOK.Enabled = Valid

    End Sub

    ''' <summary>
    ''' Lists the company's price groups that are not reserved and not already attached. With an
    ''' empty contract list, every non-reserved group of the company is listed.
    ''' </summary>
    Private Sub LoadLstPG(ByVal PGContractList As String)
        Dim SelectSQL As String
        Dim ItemList As New GBasic.GItemList(True, True)

        SelectSQL = "SELECT ltrim(rtrim(Code)) AS PGCode, ltrim(rtrim(CompanyCode)) AS PGCompanyCode, ltrim(rtrim(Label)) AS PGLabel"
        SelectSQL = SelectSQL & " FROM PriceGroup"
        SelectSQL = SelectSQL & " WHERE CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
        SelectSQL = SelectSQL & " AND Code" & UpgradeSupport.GDataGDGlobal_definst.GD.ReservedPriceGroup.VBtoSQLDiff
        If PGContractList <> "" Then
            SelectSQL = SelectSQL & " AND Code NOT IN (" & PGContractList & ")"
        End If

        ' Columns are trimmed in SQL so that the codes compare cleanly with the model's values
        ' later.
        ItemList = GData.GGData.MakeItemList(True, False, SelectSQL, "PGCode", "PGCompanyCode", "PGLabel")

        Me.lstPG.Items.Clear()
        Me.lstPG.Items.AddRange(ItemList.ToArray)

    End Sub

    ''' <summary>
    ''' Lists the attached price groups and checks the one matching the model's Credit_BPG. When no
    ''' groups are attached, it only clears the list.
    ''' </summary>
    Private Sub LoadlstInPG(ByRef PGContractList As String)
        Dim SelectSQL As String
        Dim ItemList As New GBasic.GItemList(True, True)
        Dim GI As GBasic.GItem
        Dim Index As Integer

        Me.lstInPG.Items.Clear()

        If PGContractList = "" Then
            Exit Sub
        End If

        SelectSQL = "SELECT ltrim(rtrim(Code)) AS PGCode, ltrim(rtrim(CompanyCode)) AS PGCompanyCode, ltrim(rtrim(Label)) AS PGLabel"
        SelectSQL = SelectSQL & " FROM PriceGroup"
        SelectSQL = SelectSQL & " WHERE CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
        SelectSQL = SelectSQL & " AND Code " & UpgradeSupport.GDataGDGlobal_definst.GD.ReservedPriceGroup.VBtoSQLDiff
        SelectSQL = SelectSQL & " AND Code IN (" & PGContractList & ")"
        SelectSQL = SelectSQL & " ORDER BY Code ASC"

        ItemList = GData.GGData.MakeItemList(True, False, SelectSQL, "PGCode", "PGCompanyCode", "PGLabel")

        Me.lstInPG.Items.Clear()
        Me.lstInPG.Items.AddRange(ItemList.ToArray)
        If ItemList.Count > 0 Then
            Index = 0
            For Each GI In ItemList
                ' The matching code and company entry is checked. When the list holds exactly one
                ' item, that item is checked even if it does not match; with items A and B and
                ' Credit_BPG B, index 1 is checked.
                If (GI.Code = ManagementModel.Credit_BPGCode.Value _
                    AndAlso GI.Suffix = ManagementModel.Credit_BPGCompanyCode.Value) _
                    OrElse Me.lstInPG.Items.Count = 1 Then

                    Me.lstInPG.SetItemChecked(Index, True)
                    Exit For
                End If
                Index = Index + 1
            Next GI
        End If

        ' Load disables these buttons again right after this call.
        Me.cmdDeletePG.Enabled = (ItemList.Count > 0)
        Me.cmdOpen.Enabled = Me.lstInPG.Items.Count > 0 And Me.lstInPG.SelectedItem IsNot Nothing


    End Sub
    ''' <summary>
    ''' Builds the comma-separated SQL literal list of the codes in the model's Credit_PriceGroups.
    ''' It returns an empty string for a new model, since only edit and copy modes read the
    ''' collection.
    ''' </summary>
    Private Function MakelstInPGList() As String
        Dim PGContractList As String = String.Empty
        Dim PG As GContractPriceGroup
        Dim GCPGs As GContractPriceGroups

        If CreateFrom Or Not Create Then
            GCPGs = ManagementModel.Credit_PriceGroups
            For Each PG In GCPGs
                If Not String.IsNullOrEmpty(PGContractList) Then
                    PGContractList = PGContractList & ","
                End If
                ' Each code is rendered by VBtoSQL, and a comma is placed only between entries;
                ' two groups give "<first>,<second>" with no trailing comma.
                PGContractList = PGContractList & PG.Code.VBtoSQL
            Next
        End If

        MakelstInPGList = PGContractList


    End Function

    ''' <summary>
    ''' This and the other change handlers below follow one pattern: mark the form modified and
    ''' recompute whether OK is enabled.
    ''' </summary>
    Private Sub mskCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskCode.Change
        Modify = True
        UpdateContext()
    End Sub

    Private Sub mskLabel_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskLabel.Change
        Modify = True
        UpdateContext()
    End Sub

    Private Sub numInitialCredit_Change(ByVal Sender As System.Object, ByVal e As GXNumeric.GNumeric.ChangeEventArgs) Handles numInitialCredit.Change
        Modify = True
        UpdateContext()
    End Sub

    Private Sub gComboCalendar_Change(ByVal Sender As System.Object, ByVal e As System.EventArgs)
        Modify = True
        UpdateContext()
    End Sub

    ''' <summary>
    ''' Moves the selected group from lstPG to lstInPG and adds a matching GContractPriceGroup to
    ''' the model. It relies on lstPG having a selection, which is the only state in which it is
    ''' enabled.
    ''' </summary>
    Private Sub cmdAddPG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddPG.Click
        Dim GI As GBasic.GItem
        Dim ContractPriceGroup As GContractPriceGroup

        Modify = True
        GI = Me.lstPG.Items(Me.lstPG.SelectedIndex)
        Me.lstPG.Items.RemoveAt(Me.lstPG.SelectedIndex)
        Me.lstPG.SelectedIndex = -1

        Me.lstInPG.SelectedIndex = Me.lstInPG.Items.Add(GI)

        ContractPriceGroup = New GContractPriceGroup()
        With ContractPriceGroup
            .CompanyCode.Value = GI.Suffix
            .Code.Value = GI.Code
        End With
        ' The collection is keyed by code alone; the delete handler and cmdOpen look entries up by
        ' that same code.
        ManagementModel.Credit_PriceGroups.Add(ContractPriceGroup, ContractPriceGroup.Code.Value)

        ' A first attached group is checked automatically, so the model always gets a Credit_BPG
        ' when one group exists.
        If Me.lstInPG.Items.Count = 1 Then
            Me.lstInPG.SetItemChecked(0, True)
        End If

        Me.cmdAddPG.Enabled = False
        ' The new entry is selected in lstInPG, so deleting and opening it follow the cashier
        ' permission.
        Me.cmdDeletePG.Enabled = AllowUpd
        Me.cmdOpen.Enabled = AllowUpd
        UpdateContext()

    End Sub

    ''' <summary>
    ''' After confirmation, moves the selected group back to lstPG and removes it from the model by
    ''' code. If the removed entry was the checked one, the first remaining entry is checked
    ''' instead.
    ''' </summary>
    Private Sub cmdDeletePG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeletePG.Click
        Dim GI As GBasic.GItem
        Dim Checked As Boolean
        ' Any runtime error in this handler jumps to L0, and the handler ends without a message.
        On Error GoTo L0
        Dim eBoxType As ETypeMessageBox = ETypeMessageBox.EDeleteConfirm

        If GUI.GMessageBox.Display(eBoxType) = MsgBoxResult.Yes Then
            Modify = True

            ' The checked state must be read before RemoveAt, since the item is gone afterwards.
            Checked = Me.lstInPG.GetItemChecked(Me.lstInPG.SelectedIndex)
            GI = Me.lstInPG.Items(Me.lstInPG.SelectedIndex)
            Me.lstInPG.Items.RemoveAt(Me.lstInPG.SelectedIndex)
            Me.lstInPG.SelectedIndex = -1

            Me.lstPG.SelectedIndex = Me.lstPG.Items.Add(GI)

            ManagementModel.Credit_PriceGroups.Remove(GI.Code)

            If Checked And Me.lstInPG.Items.Count > 0 Then
                Me.lstInPG.SetItemChecked(0, True)
            End If

            Me.cmdDeletePG.Enabled = False
            Me.cmdOpen.Enabled = False
            UpdateContext()
        End If
L0:

    End Sub

    ''' <summary>
    ''' Any selection in the available list enables Add and moves focus to it.
    ''' </summary>
    Private Sub lstPG_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstPG.SelectedIndexChanged
        If Me.lstPG.SelectedIndex <> -1 Then
            Me.cmdAddPG.Enabled = True
            Me.cmdAddPG.Focus()
        End If
    End Sub

    Private Sub lstPG_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstPG.DoubleClick
        If Me.lstPG.SelectedIndex <> -1 Then
            Me.cmdAddPG.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Delete and Open are enabled only when the cashier has the update permission.
    ''' </summary>
    Private Sub lstInPG_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstInPG.SelectedIndexChanged
        If (Me.lstInPG.SelectedIndex <> -1) AndAlso AllowUpd Then
            Me.cmdDeletePG.Enabled = True
            Me.cmdOpen.Enabled = True
            Me.cmdOpen.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Any check change in lstInPG marks the form modified and lets MakeExclusive adjust the other
    ''' entries.
    ''' </summary>
    Private Sub lstInPG_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstInPG.ItemCheck
        ' Static keeps the flag across calls. It is cleared while MakeExclusive runs, so any
        ' ItemCheck raised by its own changes is ignored instead of recursing.
        Static bLock As Boolean = True

        If bLock Then
            Modify = True
            bLock = False
            UpgradeSupport.GUIGUIGlobal_definst.GU.ExclusiveCheckList.MakeExclusive(Me.lstInPG, e)
            bLock = True
        End If
    End Sub

    ''' <summary>
    ''' Checked means unlimited: the amount field and its unit label are hidden, and OK stores 0.
    ''' </summary>
    Private Sub chkMinDebit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMinDebit.CheckedChanged
        If bComponentsLoaded Then
            If chkMinDebit.Checked Then
                Me.numMinDebit.Visible = False
                Me.lblMinDebitMiles.Visible = False
            Else
                Me.numMinDebit.Visible = True
                Me.lblMinDebitMiles.Visible = True
                Me.numMinDebit.Focus()
            End If
            Modify = True
            UpdateContext()
        End If
    End Sub
    ''' <summary>
    ''' An emptied field is reset to "0" so that OK always has a number to convert.
    ''' </summary>
    Private Sub numMinDebit_Change(ByVal Sender As System.Object, ByVal e As GXNumeric.GNumeric.ChangeEventArgs) Handles numMinDebit.Change
        If Me.numMinDebit.Text = "" Then
            Me.numMinDebit.Text = "0"
        End If
        Modify = True
        UpdateContext()
    End Sub

    Private Sub chkMaxDebit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMaxDebit.CheckedChanged
        If bComponentsLoaded Then
            If chkMaxDebit.Checked Then
                Me.numMaxDebit.Visible = False
                Me.lblMaxDebitMiles.Visible = False
            Else
                Me.numMaxDebit.Visible = True
                Me.lblMaxDebitMiles.Visible = True
                Me.numMaxDebit.Focus()
            End If
            Modify = True
            UpdateContext()
        End If
    End Sub
    Private Sub numMaxDebit_Change(ByVal Sender As System.Object, ByVal e As GXNumeric.GNumeric.ChangeEventArgs) Handles numMaxDebit.Change
        If Me.numMaxDebit.Text = "" Then
            Me.numMaxDebit.Text = "0"
        End If
        Modify = True
        UpdateContext()
    End Sub

    ''' <summary>
    ''' Both the text change and the selection change of the product-group combo count as edits.
    ''' </summary>
    Private Sub gComboDebitProducts_Change(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles gComboDebitProducts.Change, gComboDebitProducts.SelectedItemChanged
        Modify = True
        UpdateContext()
    End Sub

    Private Sub gComboDebitProduct_Change(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles gComboDebitProduct.Click, gComboDebitProduct.SelectedItemChanged
        Modify = True
        UpdateContext()
    End Sub


    ''' <summary>
    ''' Double-click opens a group only when Open is enabled, that is, when an item is selected and
    ''' the cashier has the update permission.
    ''' </summary>
    Private Sub lstInPG_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstInPG.DoubleClick
        If Me.cmdOpen.Enabled Then
            Me.cmdOpen_Click(Me.cmdOpen, New System.EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Opens the definition form for the selected attached group, passing whether that group is the
    ''' checked Credit_BPG entry. An OK result from that form marks this one modified.
    ''' </summary>
    Private Sub cmdOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpen.Click
        Dim CurrentItem As GBasic.GItem
        Dim ContractPriceGroup As GContractPriceGroup

        CurrentItem = Me.lstInPG.SelectedItem

        Me.Cursor = Cursors.WaitCursor

        Dim frmPG As New frmMilesDefinition

        ' The contract price group is looked up by code, the same key that cmdAddPG used when
        ' adding it.
        ContractPriceGroup = ManagementModel.Credit_PriceGroups.Item(CurrentItem.Code)
        Dim IsThereADefinitionModel As Boolean
        Dim Index As Short

        IsThereADefinitionModel = False
        ' The definition flag is true only when the checked entry has the same company and code as
        ' the group being opened.
        Index = UpgradeSupport.GUIGUIGlobal_definst.GU.ExclusiveCheckList.FindSelectedItem(Me.lstInPG)
        If Index >= 0 Then
            With DirectCast(Me.lstInPG.Items(Index), GBasic.GItem)
                IsThereADefinitionModel = (.Suffix = ContractPriceGroup.CompanyCode.Value _
                AndAlso .Code = ContractPriceGroup.Code.Value)
            End With
        End If

        If frmPG.ShowMe(Cashier.CompanyCode, ContractPriceGroup, IsThereADefinitionModel, False, AllowUpd, Cashier.IsAdmin) = Windows.Forms.DialogResult.OK Then
            Modify = True
        End If
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Checked hides the percentage field, and OK then stores 100.
    ''' </summary>
    Private Sub chkPercent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPercent.CheckedChanged

        If bComponentsLoaded Then
            If chkPercent.Checked Then
                Me.numPercent.Visible = False
                Me.lblUnit.Visible = False
            Else
                Me.numPercent.Visible = True
                Me.lblUnit.Visible = True
                Me.numPercent.Focus()
            End If
            Modify = True
            UpdateContext()
        End If
    End Sub


    ''' <summary>
    ''' An emptied percentage falls back to "100", the value used when the box is checked.
    ''' </summary>
    Private Sub numPercent_Change(ByVal Sender As System.Object, ByVal e As GXNumeric.GNumeric.ChangeEventArgs) Handles numPercent.Change
        If Me.numPercent.Text = "" Then
            Me.numPercent.Text = "100"
        End If
        Modify = True
        UpdateContext()
    End Sub

End Class
