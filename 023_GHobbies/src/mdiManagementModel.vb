' A Windows Forms dialog that creates or edits one management model: a code, a label, a price
' group, three ticket codes chosen from database-filled combos, two minimum amounts and a
' sale-amount flag. The caller sets Create, CreateFrom, ManagementModel and Cashier before showing
' it. Load copies the model into the controls, and each change handler sets Modify and calls
' UpdateContext, which enables OK only when every field is valid. OK writes the controls back into
' the model and saves it inside a transaction. Closing through Cancel after edits asks before
' discarding them.
Imports GXCombo
Imports GXNumeric
Imports GXMask
Friend Class mdiManagementModel
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Message ids passed with group 5 to FindMessage in LoadMessage, so renumbering a member
    ''' changes which text its control shows.
    ''' </summary>
    Public Enum EmdiManagementModel
        ELblFrameCode = 1
        ELblCode = 2
        ElblLabel = 3
        ELblGroup = 4
        ELblCreate = 5
        ELblReload = 6
        ELblSale = 7
        EFrameInfo = 8
        ELblCreateMin = 9
        ELblReloadMin = 10
        EUnlimited = 11
        EchkSaleAmount = 12
        EcmdOK = 13
        EcmdCancel = 14
        EcmdHelp = 15
        EModelMulti = 16
    End Enum

    ''' <summary>
    ''' Chooses AddNew over Update in CmdOk_Click, and takes the code from mskCode instead of
    ''' lblCodeValue.
    ''' </summary>
    Public Create As Boolean
    ''' <summary>
    ''' When set, Load keeps the model's other values but blanks its code and shows the editable
    ''' code box, so a new code must be typed.
    ''' </summary>
    Public CreateFrom As Boolean
    ''' <summary>
    ''' Must be set before Load in every mode, because LoadCombo filters by its CompanyCode even for
    ''' a plain create.
    ''' </summary>
    Public ManagementModel As GManagementModel
    ''' <summary>
    ''' Its "SElectronicPay" permission sets AllowUpd, which gates both the OK button and the
    ''' discard prompt.
    ''' </summary>
    Public Cashier As GData.GCashier = New GData.GCashier()

    ''' <summary>
    ''' Set by every change handler, then cleared at the end of Load so that the values Load fills
    ''' in do not count as user edits.
    ''' </summary>
    Private Modify As Boolean
    ''' <summary>
    ''' True only while a close was started by the Cancel button, so closing from the title bar
    ''' never prompts.
    ''' </summary>
    Private bCancel As Boolean
    Private AllowUpd As Boolean
    ''' <summary>
    ''' Set at the start of Load; before that the checkbox handler ignores state changes.
    ''' </summary>
    Private bComponentsLoaded As Boolean

    Private Sub chkSaleAmount_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSaleAmount.CheckStateChanged
        ' Unlike the other handlers it skips UpdateContext, since the checkbox takes no part in
        ' validation.
        If bComponentsLoaded = False Then Exit Sub
        Modify = True
    End Sub

    Private Sub CmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        bCancel = True
        Me.Close()
    End Sub
    Private Sub CmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click

        GGlobal.MHelp.DisplayTopic(Me.Handle.ToInt32, "GUICard_MMMultiActivityCard.htm")

    End Sub

    ''' <summary>
    ''' When Modify is False, bOK stays True and the form closes without saving anything.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        Dim ErrorMessage As GUI.GErrorMessage = New GUI.GErrorMessage
        Dim GBool As GBasic.GBBoolean = New GBasic.GBBoolean
        Dim bOK As Boolean
        Dim DCreate As GBasic.GBDouble = New GBasic.GBDouble
        Dim DReload As GBasic.GBDouble = New GBasic.GBDouble

        bOK = True
        If Modify Then
            ' Turns non-numeric amounts into 0 before they are assigned to the GBDouble values
            ' below.
            Me.ZeroQuantity()
            If Create Then
                ManagementModel.Code.Value = mskCode.Text
            Else
                ManagementModel.Code.Value = lblCodeValue.Text
            End If

            ManagementModel.Label.Value = mskLabel.Text
            ManagementModel.PriceGroupCode.Value = GComboGroup.Text
            GBool.Value = (chkSaleAmount.CheckState = CheckState.Checked)
            ManagementModel.CanChangeSaleAmount = GBool

            ManagementModel.CTicketCode.Value = GComboCreate.Text
            ManagementModel.RTicketCode.Value = GComboReload.Text
            ManagementModel.DTicketCode.Value = GComboSale.Text
            DCreate.Value = mskCreate.Text
            DReload.Value = mskReload.Text
            ManagementModel.CMinAmount = DCreate
            ManagementModel.RMinAmount = DReload

            ' Save runs only if the transaction began, and EndTransaction always receives the
            ' final result, including when beginning failed.
            bOK = GDataGDGlobal_definst.GD.BeginTransaction
            If Create Then
                If bOK Then bOK = ManagementModel.AddNew(True)
            Else
                If bOK Then bOK = ManagementModel.Update(True)
            End If
            GDataGDGlobal_definst.GD.EndTransaction(bOK)
        End If

        ' On failure the form stays open so the entries can be corrected.
        If bOK Then
            Me.Close()
        Else
            GUI.GErrorMessage.Display(GBCard.GCardComponent.Error, True, "")
        End If

    End Sub
    ''' <summary>
    ''' For example, an empty mskCreate becomes "0"; a value such as "12.5" is left unchanged.
    ''' </summary>
    Private Sub ZeroQuantity()
        If Not IsNumeric(mskCreate.Text) Then mskCreate.Text = 0
        If Not IsNumeric(mskReload.Text) Then mskReload.Text = 0
    End Sub
    ''' <summary>
    ''' LoadCombo runs before any combo Text is set, UpdateContext runs after all values are filled,
    ''' and Modify is reset last so the filling is not seen as a change.
    ''' </summary>
    Private Sub mdiManagementModel_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        bComponentsLoaded = True
        AllowUpd = Cashier.Allow("SElectronicPay")
        mskCreate.ViewFormat = GDataGDGlobal_definst.GD.MainCurrency.GetFormatCurr(True)
        mskReload.ViewFormat = GDataGDGlobal_definst.GD.MainCurrency.GetFormatCurr(True)

        ' Editing or copying fills the controls from the model; a plain create leaves them empty
        ' and shows the code box.
        If CreateFrom Or Not Create Then

            If CreateFrom Then ManagementModel.Code.Value = ""
            lblCodeValue.BackColor = System.Drawing.SystemColors.Control
            lblCodeValue.Visible = Not CreateFrom
            mskCode.Visible = CreateFrom
            Me.LoadCombo()
            mskCode.Text = ManagementModel.Code.Value
            lblCodeValue.Text = ManagementModel.Code.Value
            mskLabel.Text = ManagementModel.Label.Value
            ' Codes are trimmed to match the combo bound columns, which LoadCombo trims in SQL
            ' with ltrim(rtrim(...)).
            GComboGroup.Text = Trim(ManagementModel.PriceGroupCode.Value)
            GComboCreate.Text = Trim(ManagementModel.CTicketCode.Value)
            GComboReload.Text = Trim(ManagementModel.RTicketCode.Value)
            GComboSale.Text = Trim(ManagementModel.DTicketCode.Value)
            mskCreate.Text = ManagementModel.CMinAmount.Value
            mskReload.Text = ManagementModel.RMinAmount.Value
            chkSaleAmount.CheckState = IIf(ManagementModel.CanChangeSaleAmount.Value, CheckState.Checked, CheckState.Unchecked)
        Else
            Me.LoadCombo()
            mskCode.Visible = True
            lblCodeValue.Visible = False
        End If
        Me.LoadMessage()
        Me.UpdateContext()
        bCancel = False
        Modify = False
    End Sub
    Private Sub LoadMessage()

        FrameCode.Text = GGlobal.MMessage.FindMessage(5, EmdiManagementModel.ELblFrameCode)
        LblCode.Text = GGlobal.MMessage.FindMessage(5, EmdiManagementModel.ELblCode)
        LblLabel.Text = GGlobal.MMessage.FindMessage(5, EmdiManagementModel.ElblLabel)
        LblGroup.Text = GGlobal.MMessage.FindMessage(5, EmdiManagementModel.ELblGroup)
        LblCreate.Text = GGlobal.MMessage.FindMessage(5, EmdiManagementModel.ELblCreate)
        LblReload.Text = GGlobal.MMessage.FindMessage(5, EmdiManagementModel.ELblReload)
        LblSale.Text = GGlobal.MMessage.FindMessage(5, EmdiManagementModel.ELblSale)
        FrameInfo.Text = GGlobal.MMessage.FindMessage(5, EmdiManagementModel.EFrameInfo)
        LblCreateMin.Text = GGlobal.MMessage.FindMessage(5, EmdiManagementModel.ELblCreateMin)
        LblReloadMin.Text = GGlobal.MMessage.FindMessage(5, EmdiManagementModel.ELblReloadMin)
        chkSaleAmount.Text = GGlobal.MMessage.FindMessage(5, EmdiManagementModel.EchkSaleAmount)
        cmdOK.Text = GGlobal.MMessage.FindMessage(5, EmdiManagementModel.EcmdOK)
        cmdCancel.Text = GGlobal.MMessage.FindMessage(5, EmdiManagementModel.EcmdCancel)
        cmdHelp.Text = GGlobal.MMessage.FindMessage(5, EmdiManagementModel.EcmdHelp)
        Me.Text = GGlobal.MMessage.FindMessage(5, EmdiManagementModel.EModelMulti)
        ' When editing, the code is appended to the title, for example "<title> - A1".
        If Create = False Then Me.Text = Me.Text + " - " + ManagementModel.Code.Value
    End Sub
    ''' <summary>
    ''' Binds each combo to a trimmed code column and a display column, filtered by the model's
    ''' company. The VBtoSQLEgal fragment is appended directly after the column name.
    ''' </summary>
    Private Sub LoadCombo()

        Dim Sql As String
        Sql = "SELECT ltrim(rtrim(Code)) as CCode,Code+' '+Label As CodeName"
        Sql = Sql & " FROM PriceGroup"
        Sql = Sql & " WHERE CompanyCode " & ManagementModel.CompanyCode.VBtoSQLEgal
        Sql = Sql & " ORDER BY Code,Label"
        GComboGroup.DSN = GDataGDGlobal_definst.GD.DSN
        GComboGroup.SQL = Sql
        GComboGroup.BoundColumn = "CCode"
        GComboGroup.ListField = "CodeName"

        ' The ticket bound value is the trimmed Ticket_Code followed by Ticket_usage, converted to
        ' text for the database type. The same query feeds all three ticket combos.
        Sql = "SELECT ltrim(rtrim(Ticket_Code)) + " & GBasicGBGlobal_definst.GB.SQLConverter.GCStr(GDataGDGlobal_definst.GD.BaseType, "Ticket_usage")
        Sql = Sql & " as CCode,Ticket_Label As Tlabel"
        Sql = Sql & " FROM TmpAllTicket "
        Sql = Sql & " WHERE Ticket_CompanyCode " & ManagementModel.CompanyCode.VBtoSQLEgal
        Sql = Sql & " ORDER BY Ticket_Code, Ticket_usage,Ticket_Label"

        GComboCreate.DSN = GDataGDGlobal_definst.GD.DSN
        GComboCreate.SQL = Sql
        GComboCreate.BoundColumn = "CCode"
        GComboCreate.ListField = "Tlabel"

        GComboReload.DSN = GDataGDGlobal_definst.GD.DSN
        GComboReload.SQL = Sql
        GComboReload.BoundColumn = "CCode"
        GComboReload.ListField = "Tlabel"

        GComboSale.DSN = GDataGDGlobal_definst.GD.DSN
        GComboSale.SQL = Sql
        GComboSale.BoundColumn = "CCode"
        GComboSale.ListField = "Tlabel"

    End Sub

    Private Sub mdiManagementModel_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim SMessageBox As GUI.GMessageBox = New GUI.GMessageBox

        ' Prompts only when an existing record was edited, the close came from Cancel, and the
        ' cashier may update. Answering No keeps the form open and clears bCancel.
        If Modify And bCancel And Not Create And AllowUpd Then
            If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.QuestionDiscardChanges) = MsgBoxResult.No Then
                e.Cancel = True
                bCancel = False
            End If
        Else
        End If

    End Sub

    Private Sub mdiManagementModel_Closed(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
        ' Lets each GConnectClose run even if an earlier one raises an error.
        On Error Resume Next

        GComboCreate.GConnectClose()       'close all DataBind

        GComboGroup.GConnectClose()
        GComboReload.GConnectClose()
        GComboSale.GConnectClose()

    End Sub

    ''' <summary>
    ''' VB's And does not short-circuit, so IsFieldValid is called for every field with its label
    ''' even after one fails. The code check reads mskCode, which Load also fills when editing.
    ''' </summary>
    Private Sub UpdateContext()

        Dim valmaxiteme As Boolean
        valmaxiteme = True
        valmaxiteme = GUIGUIGlobal_definst.GU.IsFieldValid(Trim(mskCode.Text) <> "", LblCode)
        valmaxiteme = valmaxiteme And GUIGUIGlobal_definst.GU.IsFieldValid(Trim(mskLabel.Text) <> "", LblLabel)
        valmaxiteme = valmaxiteme And GUIGUIGlobal_definst.GU.IsFieldValid(GComboCreate.BoundText <> "", LblCreate)
        valmaxiteme = valmaxiteme And GUIGUIGlobal_definst.GU.IsFieldValid(GComboGroup.BoundText <> "", LblGroup)
        valmaxiteme = valmaxiteme And GUIGUIGlobal_definst.GU.IsFieldValid(GComboReload.BoundText <> "", LblReload)
        valmaxiteme = valmaxiteme And GUIGUIGlobal_definst.GU.IsFieldValid(GComboSale.BoundText <> "", LblSale)
        valmaxiteme = valmaxiteme And GUIGUIGlobal_definst.GU.IsFieldValid(IsNumeric(mskCreate.Text), LblCreateMin)
        valmaxiteme = valmaxiteme And GUIGUIGlobal_definst.GU.IsFieldValid(IsNumeric(mskReload.Text), LblReloadMin)
        cmdOK.Enabled = (valmaxiteme And AllowUpd)

    End Sub
    ''' <summary>
    ''' All the change handlers follow the same pattern: mark the form modified and re-run
    ''' validation so the OK button tracks the current entries.
    ''' </summary>
    Private Sub GComboCreate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboCreate.Change

        Modify = True
        Me.UpdateContext()

    End Sub
    Private Sub GComboGroup_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboGroup.Change

        Modify = True
        Me.UpdateContext()

    End Sub
    Private Sub GComboReload_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboReload.Change

        Modify = True
        Me.UpdateContext()

    End Sub

    Private Sub GComboSale_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboSale.Change

        Modify = True
        Me.UpdateContext()

    End Sub
    Private Sub mskCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskCode.Change
        Modify = True
        Me.UpdateContext()


    End Sub
    Private Sub mskLabel_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskLabel.Change
        Modify = True
        Me.UpdateContext()
    End Sub


    ''' <summary>
    ''' The numeric boxes raise a GNumeric-specific change event but are handled like the others.
    ''' </summary>
    Private Sub mskCreate_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles mskCreate.Change

        Modify = True
        Me.UpdateContext()

    End Sub

    Private Sub mskReload_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles mskReload.Change

        Modify = True
        Me.UpdateContext()

    End Sub

End Class
