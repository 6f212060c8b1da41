' Edits one card management model in a dialog. The model has a code, a label, a swallowing-card
' flag, a contract customer, a price group, three quantity limits, and a two-column grid of
' Passage and Rate discount rows. The caller sets Cashier, ManagementModel, Create and CreateFrom
' before showing the form, since Load reads all four. Load chooses create, copy or edit layout,
' fills the combos and grid from the database, copies the model into the controls and then clears
' Modify, so only later edits count as changes. Every edit handler sets Modify and calls
' UpdateContext to re-check the required fields, and OK writes the controls back into the model
' inside one transaction.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms 'Application
Imports Microsoft.VisualBasic.Compatibility

Friend Class mdiManagementModel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Message identifiers passed to FindMessage with the EMsgManagementModel group to caption the
    ''' title, buttons, frames and labels; the numbers are ids rather than positions, so ELCancel is
    ''' 2 and ELHelp is 3 regardless of declaration order.
    ''' </summary>
    Private Enum EmdiManagementModel

        ETitle = 0
        ETitleNew = 1
        ELHelp = 3
        ELCancel = 2
        ELOK = 5
        ELFraId = 4

        ELlblCode = 6
        ELlblLabel = 7
        ElblPG = 8

        ElblMaxQuantity = 9
        ElblMinPerOperation = 10
        ElblMaxPerDay = 11
        ECheckSwallingCard = 12
        EfraValidity = 13
        EfraQuantity = 14
        ELAppend = 15
        ELDelete = 16
        ESSTabDiscount = 17
        ESSTabGeneral = 18
        ESSTabTicket = 19
        ElblValidity = 20
        EchkUnLimited = 21

        ElblCC = 22
        EfraConsumption = 23
        EoptQuantity = 24
        EoptDuration = 25

    End Enum

    'Gestion des modèles
    Public Cashier As GData.GCashier
    ''' <summary>
    ''' Model being edited; Load copies it into the controls and cmdOk copies the controls back, so
    ''' it must be set before the form loads.
    ''' </summary>
    Public ManagementModel As GManagementModel
    ''' <summary>
    ''' Create selects the code-entry layout in Load and AddNew in cmdOk; CreateFrom loads an
    ''' existing model's values but blanks its code so a new one can be typed.
    ''' </summary>
    Public Create As Boolean
    Public CreateFrom As Boolean
    Private Const CPASSAGE As Short = 0
    Private Const CRATE As Short = 1
    Private MDIKey As String
    ''' <summary>
    ''' Set by every edit handler and cleared at the end of Load; cmdOk saves only when it is true,
    ''' and Closing uses it to decide whether to ask about discarding.
    ''' </summary>
    Private Modify As Boolean
    ''' <summary>
    ''' True only after Cancel, so Closing prompts for a Cancel close but never for the close that
    ''' follows a successful OK.
    ''' </summary>
    Private Cal As Boolean
    ''' <summary>
    ''' Row count of the grid array Y, kept in step by loadGrid, cmdAppend and cmdDelete and passed
    ''' to ManagementModel.Update.
    ''' </summary>
    Private nbrp As Integer
    ''' <summary>
    ''' Backs TDBGrid1 through BindToGrid; column 0 holds Passage and column 1 Rate, for rows 0 to
    ''' nbrp - 1.
    ''' </summary>
    Private Y As New GUI.GXArray
    ''' <summary>
    ''' The four saved strings hold each combo's defText and Text as they were on focus entry, so
    ''' Change can detect a new selection and Leave can restore the last accepted text.
    ''' </summary>
    Private m_gComboCCDefTextSave As String
    Private m_gComboCCTextSave As String
    Private m_gComboPGDefTextSave As String
    Private m_gComboPGTextSave As String
    ''' <summary>
    ''' Result of Cashier.Allow("SElectronicPay"); without it OK stays disabled and Closing never
    ''' prompts.
    ''' </summary>
    Private AllowUpd As Boolean
    ''' <summary>
    ''' Set at the start of Load; handlers that exit while it is false ignore events raised while
    ''' controls are initialised before Load.
    ''' </summary>
    Private bComponentsLoaded As Boolean

    ' Handles CheckSwallingCard.CheckStateChanged
    Private Sub CheckSwallingCard_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckSwallingCard.CheckStateChanged

        If Not bComponentsLoaded Then
            Exit Sub
        End If

        Modify = True
        UpdateContext()
    End Sub

    ' Handles cmdAppend.Click
    Private Sub cmdAppend_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAppend.Click

        ' nbrp already counts the new row: the first row sizes Y to a single row, and later rows
        ' are inserted at the new last index, e.g. with 2 rows nbrp becomes 3 and Insert adds
        ' index 2.
        nbrp = nbrp + 1
        If nbrp = 1 Then
            Y.Redim(0, nbrp - 1, 0, 1)
        Else
            ' Commits a cell still being edited into Y before the array is reshaped.
            TDBGrid1.Update()
            Y.Insert(1, nbrp - 1)
        End If
        Y.Value(nbrp - 1, 0) = "0"
        Y.Value(nbrp - 1, 1) = "0"
        Modify = True
        TDBGrid1.Refresh()
        cmdDelete.Enabled = True
    End Sub

    ' Handles cmdCancel.Click
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        ' Marks a close started by Cancel so Closing may ask about discarding changes.
        Cal = True
        Me.Close()
    End Sub

    ' Handles cmdDelete.Click
    Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click

        Dim message As New GUI.GMessageBox
        Dim Idx As Short
        ' Any runtime error jumps to Trap and the handler ends without a message.
        On Error GoTo Trap

        Idx = TDBGrid1.Bookmark
        If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.EDeleteConfirm) = MsgBoxResult.Yes Then
            Idx = TDBGrid1.Bookmark
            nbrp = nbrp - 1
            ' Pending edits are committed only when rows remain after this deletion.
            If nbrp <> 0 Then TDBGrid1.Update()
            Y.Delete(1, Idx)

            ' Selection moves to the row above the deleted one, or stays at 0; e.g. deleting row 3
            ' of 5 selects row 2, and deleting row 0 keeps row 0.
            If nbrp > 0 Then
                If Idx > 0 Then
                    TDBGrid1.Bookmark = Idx - 1
                Else
                    TDBGrid1.Bookmark = 0
                End If
            End If
            TDBGrid1.Refresh()
            Modify = True
            ' With no rows left, Delete stays disabled until Append adds one.
            If nbrp = 0 Then
                cmdDelete.Enabled = False
            End If
        End If
        Exit Sub

Trap:
    End Sub

    ' Handles cmdHelp.Click
    Private Sub CmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        ' Opens this dialog's help topic, parented on the form's window handle.
        GGlobal.MHelp.DisplayTopic(Me.Handle.ToInt32, "GUICard_MMClubCard.htm")
    End Sub

    ' Handles cmdOK.Click
    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim Message As New GUI.GErrorMessage
        Dim bstring As New GBasic.GBString
        Dim CashDesk As New GData.GCashDesk
        Dim OK As Boolean

        OK = True
        ' Commits any cell still being edited so Y is current when Update receives it.
        TDBGrid1.Update()

        ' Si champ vide quantité mis à zero.

        Call ZeroQuantity()

        ' Without changes OK stays True, so the form just closes and nothing is written.
        If Modify = True Then

            ManagementModel.Code.Value = mskCode.Text
            ManagementModel.Label.Value = mskLabel.Text

            If CheckSwallingCard.CheckState = System.Windows.Forms.CheckState.Checked Then
                ManagementModel.SwallingCard.Value = True
            Else
                ManagementModel.SwallingCard.Value = False
            End If

            ManagementModel.Valid.Value = True

            ' A checked unlimited box stores 0, the value Load reads back as unlimited; otherwise
            ' the text, forced numeric by ZeroQuantity, is converted late-bound on assignment.
            If chkMaxQuantity.CheckState = System.Windows.Forms.CheckState.Checked Then
                ManagementModel.MaxQuantity = 0
            Else
                ManagementModel.MaxQuantity = mskMaxQuantity.Text
            End If

            If chkMinPerOperation.CheckState = System.Windows.Forms.CheckState.Checked Then
                ManagementModel.MinPerOperation = 0
            Else
                ManagementModel.MinPerOperation = mskMinPerOperation.Text
            End If

            If chkMaxPerDay.CheckState = System.Windows.Forms.CheckState.Checked Then
                ManagementModel.MaxPerDay = 0
            Else
                ManagementModel.MaxPerDay = mskMaxPerDay.Text
            End If

            ManagementModel.ContractCustomer_Code.Value = GComboCC.Text
            ' The price group's company is taken from the model's own company code.
            ManagementModel.PriceGroup_CompanyCode.Value = ManagementModel.CompanyCode.Value
            ManagementModel.PriceGroup_Code.Value = GComboPG.Text

            ' BeginTransaction's result gates the save, and EndTransaction receives the final OK,
            ' so a failed AddNew or Update is passed to it as False.
            OK = GDataGDGlobal_definst.GD.BeginTransaction()

            ' A new model is saved with AddNew alone; only the edit path passes the discount rows
            ' Y and their count nbrp to Update.
            If Create Then
                If OK Then
                    OK = ManagementModel.AddNew(True)
                End If
            Else

                If OK Then
                    OK = ManagementModel.Update(Y, CShort(nbrp), True)
                End If

            End If

            GDataGDGlobal_definst.GD.EndTransaction(OK)

        End If

        ' On failure the form stays open and the card component's error is shown.
        If (OK) Then
            Me.Close()
        Else
            Message.Display(GBCard.GCardComponent.Error, True, "")
        End If

    End Sub

    ' Handles mdiManagementModel.Activated
    Private Sub mdiManagementModel_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' Focus si erreur sur ON ERROR pendant l'affichage d'une MGBOX
        On Error Resume Next

        ' Errors are ignored here; focus goes to the code field for a new model, otherwise to the
        ' label, because the code is then shown read-only.
        If Create Then
            mskCode.Focus()
        Else
            mskLabel.Focus()
        End If

        ' Each activation reselects the first discount row.
        If nbrp > 0 Then
            TDBGrid1.Bookmark = 0
            TDBGrid1.Refresh()

        End If

    End Sub

    ' Handles mdiManagementModel.Load
    Private Sub mdiManagementModel_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim ToDisplay As Boolean


        ' Set first so the CheckedChanged and CheckStateChanged handlers raised by Load's own
        ' assignments run their logic; the Modify they set is cleared at the end.
        ToDisplay = True
        bComponentsLoaded = True
        GUI.GTDBGrid.SetFlatStyle(TDBGrid1)

        '----------------------------------------------------------------
        '--------------------------------------------- Mise en place GUI
        Call LoadMessage()
        ' Read before UpdateContext runs at the end of Load, which needs it to enable OK.
        AllowUpd = Cashier.Allow("SElectronicPay")

        ' LoadMessage has already captioned the page at index 1 with ESSTabDiscount; that page is
        ' removed here, so its caption must be set before this line.
        SSTab1.TabPages.RemoveAt(1)

        ' Copy and edit modes both load the existing model; only create mode starts empty.
        If CreateFrom Or Not Create Then
            '------------------------------------------------------------
            '-------------------------------------------- Mode Modification
            If CreateFrom Then
                ' Copy mode blanks the code and shows the editable mskCode instead of the
                ' read-only label, so the user types a new code.
                ManagementModel.Code.Value = ""
            End If

            lblCodeValue.BackColor = System.Drawing.SystemColors.Control
            lblCodeValue.Visible = Not CreateFrom
            mskCode.Visible = CreateFrom

            ' The combos are configured before their Text is set below; loadGrid fills the
            ' DiscountModel rows for this company, card type and code.
            Call LoadComboCC()
            Call LoadComboPG()
            Call loadGrid()

            lblCodeValue.Text = ManagementModel.Code.Value
            mskCode.Text = ManagementModel.Code.Value
            mskLabel.Text = ManagementModel.Label.Value
            If ManagementModel.SwallingCard.Value = True Then
                CheckSwallingCard.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                CheckSwallingCard.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If


            '-------------------------------------------------------------------------
            '------------------------------------------------ Combo group. tarifaire
            GComboCC.Text = Trim(ManagementModel.ContractCustomer_Code.Value)
            GComboPG.Text = Trim(ManagementModel.PriceGroup_Code.Value)

        Else

            '------------------------------------------------------------------------
            '------------------------------------------- Mode Création
            lblCodeValue.Visible = False
            mskCode.Visible = True

            Call LoadComboCC()
            Call LoadComboPG()
            ' nbrp is still 0, so the array is sized to rows 0 to -1 and the grid starts without
            ' discount rows.
            Y.Redim(0, nbrp - 1, 0, 1)
            Y.BindToGrid(TDBGrid1)

        End If

        '------------------------------------------------------------------------
        '-------------------------------------------- Type et quantité max. billets

        If ManagementModel.IsPrivilege Then
            optDuration.Checked = True
            optDuration_CheckedChanged(optDuration, New System.EventArgs())

        Else
            optQuantity.Checked = True
            optQuantity_CheckedChanged(optQuantity, New System.EventArgs())

            ' These run after optQuantity_CheckedChanged, so the model's limits override the
            ' unlimited defaults it set; 0 means unlimited and hides the text box, e.g.
            ' MaxQuantity 20 unchecks the box and shows "20".
            If ManagementModel.MaxQuantity = 0 Then
                chkMaxQuantity.CheckState = System.Windows.Forms.CheckState.Checked
                mskMaxQuantity.Visible = False
            Else
                chkMaxQuantity.CheckState = System.Windows.Forms.CheckState.Unchecked
                mskMaxQuantity.Visible = True
                mskMaxQuantity.Text = Trim(Str(ManagementModel.MaxQuantity))
            End If

            If ManagementModel.MinPerOperation = 0 Then
                chkMinPerOperation.CheckState = System.Windows.Forms.CheckState.Checked
                mskMinPerOperation.Visible = False
            Else
                chkMinPerOperation.CheckState = System.Windows.Forms.CheckState.Unchecked
                mskMinPerOperation.Visible = True
                mskMinPerOperation.Text = Trim(Str(ManagementModel.MinPerOperation))
            End If

            If ManagementModel.MaxPerDay = 0 Then
                chkMaxPerDay.CheckState = System.Windows.Forms.CheckState.Checked
                mskMaxPerDay.Visible = False
            Else
                chkMaxPerDay.CheckState = System.Windows.Forms.CheckState.Unchecked
                mskMaxPerDay.Visible = True
                mskMaxPerDay.Text = Trim(Str(ManagementModel.MaxPerDay))
            End If

        End If

        ' Modify is cleared after UpdateContext so change events raised while filling the controls
        ' are not counted as user edits.
        UpdateContext()

        picBoy.BackColor = System.Drawing.SystemColors.Control
        Modify = False
        Cal = False


    End Sub

    ' Handles mdiManagementModel.Closing
    Private Sub mdiManagementModel_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim message As New GUI.GMessageBox

        ' Prompts only for a Cancel in edit mode with changes and the update right; answering No
        ' keeps the form open and clears Cal, so a later close not started by Cancel does not
        ' prompt.
        If Modify = True And Cal = True And Create = False And AllowUpd Then

            If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.QuestionDiscardChanges) = MsgBoxResult.No Then
                e.Cancel = True
                Cal = False
            Else

            End If
        Else

        End If

    End Sub

    ' Handles mdiManagementModel.Closed
    Private Sub mdiManagementModel_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        On Error Resume Next
        ' Closes the price group combo's connection; any error is ignored.
        GComboPG.GConnectClose()
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Captions every control from the message table; when editing, the title has the model code
    ''' appended. It must run before Load removes tab page 1.
    ''' </summary>
    Private Sub LoadMessage()

        If Create Then
            Me.Text = GGlobal.MMessage.FindMessage(GBCard.EMsgCommon.EMsgManagementModel, EmdiManagementModel.ETitleNew)
        Else
            Me.Text = GGlobal.MMessage.FindMessage(GBCard.EMsgCommon.EMsgManagementModel, EmdiManagementModel.ETitle) & " " & ManagementModel.Code.Value
        End If

        cmdHelp.Text = GGlobal.MMessage.FindMessage(GBCard.EMsgCommon.EMsgManagementModel, EmdiManagementModel.ELHelp)
        cmdCancel.Text = GGlobal.MMessage.FindMessage(GBCard.EMsgCommon.EMsgManagementModel, EmdiManagementModel.ELCancel)
        cmdOK.Text = GGlobal.MMessage.FindMessage(GBCard.EMsgCommon.EMsgManagementModel, EmdiManagementModel.ELOK)
        fraId.Text = GGlobal.MMessage.FindMessage(GBCard.EMsgCommon.EMsgManagementModel, EmdiManagementModel.ELFraId)
        lblCode.Text = GGlobal.MMessage.FindMessage(GBCard.EMsgCommon.EMsgManagementModel, EmdiManagementModel.ELlblCode)
        lblLabel.Text = GGlobal.MMessage.FindMessage(GBCard.EMsgCommon.EMsgManagementModel, EmdiManagementModel.ELlblLabel)

        lblCC.Text = GGlobal.MMessage.FindMessage(GBCard.EMsgCommon.EMsgManagementModel, EmdiManagementModel.ElblCC)
        lblPG.Text = GGlobal.MMessage.FindMessage(GBCard.EMsgCommon.EMsgManagementModel, EmdiManagementModel.ElblPG)
        lblMinPerOperation.Text = GGlobal.MMessage.FindMessage(GBCard.EMsgCommon.EMsgManagementModel, EmdiManagementModel.ElblMinPerOperation)

        fraQuantity.Text = GGlobal.MMessage.FindMessage(GBCard.EMsgCommon.EMsgManagementModel, EmdiManagementModel.EfraQuantity)
        fraValidity.Text = GGlobal.MMessage.FindMessage(GBCard.EMsgCommon.EMsgManagementModel, EmdiManagementModel.EfraValidity)
        LblMaxPerDay.Text = GGlobal.MMessage.FindMessage(GBCard.EMsgCommon.EMsgManagementModel, EmdiManagementModel.ElblMaxPerDay)
        LblMaxQuantity.Text = GGlobal.MMessage.FindMessage(GBCard.EMsgCommon.EMsgManagementModel, EmdiManagementModel.ElblMaxQuantity)
        CheckSwallingCard.Text = GGlobal.MMessage.FindMessage(GBCard.EMsgCommon.EMsgManagementModel, EmdiManagementModel.ECheckSwallingCard)

        cmdAppend.Text = GGlobal.MMessage.FindMessage(GBCard.EMsgCommon.EMsgManagementModel, EmdiManagementModel.ELAppend)
        cmdDelete.Text = GGlobal.MMessage.FindMessage(GBCard.EMsgCommon.EMsgManagementModel, EmdiManagementModel.ELDelete)

        SSTab1.TabPages(0).Text = GGlobal.MMessage.FindMessage(GBCard.EMsgCommon.EMsgManagementModel, EmdiManagementModel.ESSTabGeneral)
        SSTab1.TabPages(1).Text = GGlobal.MMessage.FindMessage(GBCard.EMsgCommon.EMsgManagementModel, EmdiManagementModel.ESSTabDiscount)


        fraConsumption.Text = GGlobal.MMessage.FindMessage(GBCard.EMsgCommon.EMsgManagementModel, EmdiManagementModel.EfraConsumption)
        optQuantity.Text = GGlobal.MMessage.FindMessage(GBCard.EMsgCommon.EMsgManagementModel, EmdiManagementModel.EoptQuantity)
        optDuration.Text = GGlobal.MMessage.FindMessage(GBCard.EMsgCommon.EMsgManagementModel, EmdiManagementModel.EoptDuration)

        ' All three unlimited boxes share one caption.
        chkMaxQuantity.Text = GGlobal.MMessage.FindMessage(GBCard.EMsgCommon.EMsgManagementModel, EmdiManagementModel.EchkUnLimited)
        chkMinPerOperation.Text = GGlobal.MMessage.FindMessage(GBCard.EMsgCommon.EMsgManagementModel, EmdiManagementModel.EchkUnLimited)
        chkMaxPerDay.Text = GGlobal.MMessage.FindMessage(GBCard.EMsgCommon.EMsgManagementModel, EmdiManagementModel.EchkUnLimited)

    End Sub

    ''' <summary>
    ''' Each required value that is empty (the price group's bound value, the trimmed code, the
    ''' trimmed label) turns its label red and blocks OK, and OK is enabled only when all three are
    ''' present and AllowUpd is true; e.g. a code of spaces trims to "", so lblCode turns red and OK
    ''' is disabled. Help is enabled only when MHelp exists.
    ''' </summary>
    Private Sub UpdateContext()
        Dim Go As Boolean

        Go = True

        cmdHelp.Enabled = Not GGlobal.MHelp Is Nothing

        If GComboPG.BoundText = "" Then
            Go = False
        End If

        lblPG.ForeColor = IIf(GComboPG.BoundText = "", System.Drawing.Color.Red, System.Drawing.SystemColors.ControlText)

        If Trim(mskCode.Text) = "" Then
            Go = False
        End If

        lblCode.ForeColor = IIf(Trim(mskCode.Text) = "", System.Drawing.Color.Red, System.Drawing.SystemColors.ControlText)

        If Trim(mskLabel.Text) = "" Then
            Go = False
        End If

        lblLabel.ForeColor = IIf(Trim(mskLabel.Text) = "", System.Drawing.Color.Red, System.Drawing.SystemColors.ControlText)

        cmdOK.Enabled = Go And AllowUpd

    End Sub

    ' Handles mskCode.Change
    Private Sub mskCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskCode.Change
        Modify = True
        UpdateContext()

    End Sub

    ' Handles mskLabel.Change
    Private Sub mskLabel_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskLabel.Change
        Modify = True
        UpdateContext()
    End Sub

    ''' <summary>
    ''' Lists the company's contract customers, with the trimmed code as the bound value and code
    ''' plus name as the shown text.
    ''' </summary>
    Private Sub LoadComboCC()

        Dim SQL As String

        SQL = "SELECT ltrim(rtrim(Code)) as CCode,Code+' '+Name As CodeName"
        SQL = SQL & " FROM ContractCustomer "
        SQL = SQL & " WHERE CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
        SQL = SQL & " ORDER BY Code,Name"

        GComboCC.DSN = GDataGDGlobal_definst.GD.DSN
        GComboCC.SQL = SQL
        GComboCC.BoundColumn = "CCode"
        GComboCC.ListField = "CodeName"
    End Sub

    ''' <summary>
    ''' With no customer chosen (empty defText), lists the company's catering or gaming price
    ''' groups; otherwise GD builds the query for the chosen customer's groups. Both queries are
    ''' read through the columns CCode and CodeLabel.
    ''' </summary>
    Private Sub LoadComboPG()

        Dim SQL As String

        If GComboCC.defText = "" Then

            SQL = " SELECT ltrim(rtrim(Code)) AS CCode,Code+' '+Label AS CodeLabel"
            SQL = SQL & " FROM PriceGroup "
            SQL = SQL & " WHERE CompanyCode " & ManagementModel.CompanyCode.VBtoSQLEgal

            SQL = SQL & " AND ( type= " & GData.GPriceGroup.EType.ETypeCatering
            SQL = SQL & " OR type= " & GData.GPriceGroup.EType.ETypeGaming
            SQL = SQL & ") ORDER BY Code,Label "

        Else
            SQL = GDataGDGlobal_definst.GD.MakeReqPriceGroupOfContractCustomer(ManagementModel.CompanyCode, New GBasic.GBString(GComboCC.Text))

        End If

        GComboPG.DSN = GDataGDGlobal_definst.GD.DSN
        GComboPG.SQL = SQL
        GComboPG.BoundColumn = "CCode"
        GComboPG.ListField = "CodeLabel"

    End Sub

    ' Handles GComboCC.Enter
    Private Sub GComboCC_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboCC.Enter
        ' Values on focus entry, compared in Change and restored on Leave.
        m_gComboCCDefTextSave = GComboCC.defText
        m_gComboCCTextSave = GComboCC.Text
    End Sub

    ' Handles GComboCC.Change
    Private Sub GComboCC_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboCC.Change
        ' A changed defText means a different customer was picked, so the price group is cleared
        ' and its list is rebuilt for the new customer.
        If GComboCC.defText <> m_gComboCCDefTextSave Then

            GComboPG.Text = ""
            m_gComboCCDefTextSave = GComboCC.defText
            ' An empty defText also empties the saved text, so Leave blanks the combo instead of
            ' restoring the previous customer.
            If m_gComboCCDefTextSave = "" Then
                m_gComboCCTextSave = ""
            Else
                m_gComboCCTextSave = GComboCC.Text
            End If
            Call LoadComboPG()
            Modify = True
        End If
        UpdateContext()
    End Sub

    ' Handles GComboCC.Leave
    Private Sub GComboCC_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboCC.Leave
        ' Restores the text saved for the last accepted selection, discarding typed text that
        ' never changed defText.
        GComboCC.Text = m_gComboCCTextSave
        UpdateContext()
    End Sub

    ' Handles GComboPG.Enter
    Private Sub GComboPG_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboPG.Enter
        m_gComboPGDefTextSave = GComboPG.defText
        m_gComboPGTextSave = GComboPG.Text
    End Sub

    ' Handles GComboPG.Change
    Private Sub GComboPG_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboPG.Change
        ' Same scheme as the customer combo, but with no dependent list to reload.
        If GComboPG.defText <> m_gComboPGDefTextSave Then

            m_gComboPGDefTextSave = GComboPG.defText
            If m_gComboPGDefTextSave = "" Then
                m_gComboPGTextSave = ""
            Else
                m_gComboPGTextSave = GComboPG.Text
            End If

            Modify = True
        End If
        UpdateContext()

    End Sub

    ' Handles GComboPG.Leave
    Private Sub GComboPG_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboPG.Leave
        GComboPG.Text = m_gComboPGTextSave
        UpdateContext()
    End Sub

    ' Handles optDuration.CheckedChanged
    Private Sub optDuration_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optDuration.CheckedChanged

        If Not bComponentsLoaded Then
            Exit Sub
        End If

        ' eventSender is read late-bound for Checked, so direct calls from Load pass the option
        ' button itself.
        If eventSender.Checked Then
            ' The quantity frame is hidden first, so the CheckStateChanged handlers raised below
            ' leave text-box visibility alone; each limit is unchecked and set to 999, which cmdOk
            ' then saves.
            fraQuantity.Visible = False
            fraConsumption.Width = 537
            chkMaxQuantity.CheckState = System.Windows.Forms.CheckState.Unchecked
            mskMaxQuantity.Text = "999"
            chkMinPerOperation.CheckState = System.Windows.Forms.CheckState.Unchecked
            mskMinPerOperation.Text = "999"
            chkMaxPerDay.CheckState = System.Windows.Forms.CheckState.Unchecked
            mskMaxPerDay.Text = 999
            Modify = True
            UpdateContext()
        End If

    End Sub

    ' Handles optQuantity.CheckedChanged
    Private Sub optQuantity_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optQuantity.CheckedChanged

        If Not bComponentsLoaded Then
            Exit Sub
        End If

        If eventSender.Checked Then

            ' The frame is shown before the boxes are checked, so each CheckStateChanged handler
            ' hides its text box; the cleared texts become 0 through ZeroQuantity on OK.
            fraConsumption.Width = 153
            fraQuantity.Visible = True

            chkMaxQuantity.CheckState = System.Windows.Forms.CheckState.Checked
            mskMaxQuantity.Text = ""
            chkMinPerOperation.CheckState = System.Windows.Forms.CheckState.Checked
            mskMinPerOperation.Text = ""
            chkMaxPerDay.CheckState = System.Windows.Forms.CheckState.Checked
            mskMaxPerDay.Text = ""

            Modify = True
            UpdateContext()
        End If
    End Sub

    ' Handles mskMaxPerDay.Change
    Private Sub mskMaxPerDay_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskMaxPerDay.Change
        Modify = True
        UpdateContext()
    End Sub

    ' Handles mskMaxPerDay.Leave
    Private Sub mskMaxPerDay_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskMaxPerDay.Leave
        ' A per-day maximum above a nonzero total maximum is lowered to it, e.g. MaxQuantity 10
        ' and MaxPerDay 15 gives "10"; when MaxQuantity parses to 0, no clamp applies.
        If GBasicGBGlobal_definst.GB.StringToInteger(mskMaxPerDay.Text) > GBasicGBGlobal_definst.GB.StringToInteger(mskMaxQuantity.Text) And GBasicGBGlobal_definst.GB.StringToInteger(mskMaxQuantity.Text) <> 0 Then
            mskMaxPerDay.Text = mskMaxQuantity.Text
        End If
    End Sub

    ' Handles mskMaxQuantity.Change
    Private Sub mskMaxQuantity_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskMaxQuantity.Change
        Modify = True
        UpdateContext()
    End Sub

    ' Handles mskMaxQuantity.Leave
    Private Sub mskMaxQuantity_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskMaxQuantity.Leave

        ' Lowering the total maximum pulls both dependent limits down to it; e.g. MaxQuantity 5
        ' with MinPerOperation 8 and MaxPerDay 6 sets both to "5".
        If GBasicGBGlobal_definst.GB.StringToInteger(mskMinPerOperation.Text) > GBasicGBGlobal_definst.GB.StringToInteger(mskMaxQuantity.Text) And GBasicGBGlobal_definst.GB.StringToInteger(mskMaxQuantity.Text) <> 0 Then
            mskMinPerOperation.Text = mskMaxQuantity.Text
        End If

        If GBasicGBGlobal_definst.GB.StringToInteger(mskMaxPerDay.Text) > GBasicGBGlobal_definst.GB.StringToInteger(mskMaxQuantity.Text) And GBasicGBGlobal_definst.GB.StringToInteger(mskMaxQuantity.Text) <> 0 Then
            mskMaxPerDay.Text = mskMaxQuantity.Text
        End If

    End Sub

    ' Handles mskMinPerOperation.Change
    Private Sub mskMinPerOperation_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskMinPerOperation.Change
        Modify = True
        UpdateContext()
    End Sub

    ' Handles mskMinPerOperation.Leave
    Private Sub mskMinPerOperation_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskMinPerOperation.Leave
        ' Same clamp as the per-day limit, applied to the minimum per operation.
        If (GBasicGBGlobal_definst.GB.StringToInteger(mskMinPerOperation.Text) > GBasicGBGlobal_definst.GB.StringToInteger(mskMaxQuantity.Text)) And (GBasicGBGlobal_definst.GB.StringToInteger(mskMaxQuantity.Text) <> 0) Then
            mskMinPerOperation.Text = mskMaxQuantity.Text
        End If
    End Sub

    ''' <summary>
    ''' Reads the discount rows for this company, card type and model code, sorted by Passage; the
    ''' query call also sets nbrp, which then sizes Y before the records are walked.
    ''' </summary>
    Private Sub loadGrid()
        Dim sql As String
        Dim RSet As GBasic.GMDBResultSet
        Dim OK As Boolean
        Dim gbRate As New GBasic.GBDouble
        sql = "SELECT Passage,Rate"
        sql = sql & " FROM DiscountModel"
        sql = sql & " WHERE CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
        sql = sql & " AND CardType=" & ManagementModel.CardType
        sql = sql & " AND Code " & ManagementModel.Code.VBtoSQLEgal
        sql = sql & " ORDER BY Passage"

        OK = GGlobal.GCLUBI.ExecuteQueryWithResult(sql, RSet, nbrp)

        Y.Redim(0, nbrp - 1, 0, 1)

        Dim iRow As Integer
        Dim iPassage As Short

        ' Each pass reads one record and advances it; the number of passes comes from nbrp's
        ' bounds, not from an end-of-set test.
        For iRow = Y.LowerBound(1) To Y.UpperBound(1)


            iPassage = RSet.rdoColumns("Passage").Value

            Y.Value(iRow, 0) = iPassage

            gbRate.Value = RSet.rdoColumns("Rate").Value

            ' A null rate is stored as "" so its cell shows empty.
            If gbRate.DoubleIsNull Then
                Y.Value(iRow, 1) = ""
            Else
                Y.Value(iRow, 1) = gbRate.Value
            End If

            RSet.MoveNext()

        Next iRow


        ' Bound after filling so the grid shows the loaded rows.
        Y.BindToGrid(TDBGrid1)
        If Not RSet Is Nothing Then RSet.Close()


    End Sub


    ' Handles TDBGrid1.FormatText
    Private Sub TDBGrid1_FormatText(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.FormatTextEventArgs) Handles TDBGrid1.FormatText
        Dim Format As String
        Dim iRow As Short
        Dim sFormat As String

        ' Only the Rate column is formatted; the backslash makes % a literal, so 12.5 displays as
        ' "12.50 %" without scaling by 100.
        If eventArgs.ColIndex = 1 Then
            Format = "##0.00 \%"

            eventArgs.Value = VB6.Format(eventArgs.Value, Format)
        End If


    End Sub

    ' Handles chkMaxPerDay.CheckStateChanged
    Private Sub chkMaxPerDay_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMaxPerDay.CheckStateChanged

        If Not bComponentsLoaded Then
            Exit Sub
        End If

        ' Text-box visibility follows the box only while the quantity frame is shown, and
        ' unchecking focuses the box; Modify is set either way.
        If fraQuantity.Visible Then

            If chkMaxPerDay.CheckState = System.Windows.Forms.CheckState.Checked Then
                mskMaxPerDay.Visible = False
            Else
                mskMaxPerDay.Visible = True
                mskMaxPerDay.Focus()
            End If

        End If

        Modify = True
        UpdateContext()
    End Sub

    ' Handles chkMaxQuantity.CheckStateChanged
    Private Sub chkMaxQuantity_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMaxQuantity.CheckStateChanged

        If Not bComponentsLoaded Then
            Exit Sub
        End If

        ' Same visibility rule as the per-day limit, applied to the total maximum.
        If fraQuantity.Visible Then

            If chkMaxQuantity.CheckState = System.Windows.Forms.CheckState.Checked Then
                mskMaxQuantity.Visible = False
            Else
                mskMaxQuantity.Visible = True
                mskMaxQuantity.Focus()
            End If

        End If

        Modify = True
        UpdateContext()
    End Sub

    ' Handles chkMinPerOperation.CheckStateChanged
    Private Sub chkMinPerOperation_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMinPerOperation.CheckStateChanged

        If Not bComponentsLoaded Then
            Exit Sub
        End If

        ' Same visibility rule, applied to the minimum per operation.
        If fraQuantity.Visible Then

            If chkMinPerOperation.CheckState = System.Windows.Forms.CheckState.Checked Then
                mskMinPerOperation.Visible = False
            Else
                mskMinPerOperation.Visible = True
                mskMinPerOperation.Focus()
            End If

        End If

        Modify = True
        UpdateContext()
    End Sub

    ''' <summary>
    ''' Any non-numeric limit text, such as the empty text left by optQuantity, becomes 0, so
    ''' cmdOk's assignments to the model's limits receive a number.
    ''' </summary>
    Private Sub ZeroQuantity()

        If Not IsNumeric(mskMaxQuantity.Text) Then
            mskMaxQuantity.Text = 0
        End If

        If Not IsNumeric(mskMinPerOperation.Text) Then
            mskMinPerOperation.Text = 0
        End If

        If Not IsNumeric(mskMaxPerDay.Text) Then
            mskMaxPerDay.Text = 0
        End If

    End Sub
End Class
