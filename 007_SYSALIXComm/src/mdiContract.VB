Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports GSafe.GSafeForm
Imports GData.GData
Imports GUI.GUIGlobal
Imports GUI.GDeclaration
Imports SYSALIXComm.GDCCOMMGlobal
Imports SYSALIXComm.GDeclaration
Imports SYSALIXComm.GCommGlobal
Imports GData.GDataGlobal
Friend Class mdiContract
	Inherits System.Windows.Forms.Form

    Private Enum ELabel
        ELTitle = 0
        ELFraId = 4
        ELlblCode = 5
        ELssTab0 = 7
        ELssTab1 = 8
        ELssTab2 = 9
        ELssTab3 = 10
        ELlblPG = 11
        ELlblPGCustomer = 14
        ELlblStartAccountingDate = 17
        ELlblPGI = 18
        ELlblPGICustomer = 21
        ELlblTG = 22
        ELlblCal = 23
        EColPCode = 24
        EColPDiscount = 25
        ELlblMTG = 26
        ELlblTurnover = 27
        ELlblDiscount = 28
        ELlblRate = 29
    End Enum

    Private Contract As GContract
    Private Cashier As GData.GCashier

    Private Modify As Boolean
    Private GCreate As Boolean
    Private AllowUpd As Boolean
    Private Title As String

    Const CPCODE As Short = 0
    Const CPDISCOUNT As Short = 1

    Private Z As New GUI.GXArray
    Private NbrP As Integer

    Private MDIKey As Integer
    Private frmList, frmMain As System.Windows.Forms.Form
    Private bComponentsLoaded As Boolean

    Private MyCompany As GData.GCompany

    Public ReadOnly Property ContractCode() As String
        Get
            If Not Contract Is Nothing Then
                Return Contract.Code.Value
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property ContractCompanyCode() As String
        Get
            If Not Contract Is Nothing Then
                Return Contract.CompanyCode.Value
            End If
            Return ""
        End Get
    End Property

    Public Sub ShowMe(ByRef pContract As GContract, ByRef frmMain As System.Windows.Forms.Form, ByRef frmList As System.Windows.Forms.Form, ByRef pCashier As GData.GCashier, ByRef GCreateFrom As Boolean, ByRef Company As GData.GCompany)

        Dim bOK As Boolean
        Dim colPriceGroupList As GBasic.GCollectionGCodeAndCompany
        Dim resPG As GBasic.GCollectionGCodeAndCompany

        Dim TempCurr As New GData.GCurrency

        Me.frmList = frmList
        Me.frmMain = frmMain
        MdiParent = frmMain

        MyCompany = Company

        'Manage Mdis by using merlin form
        MDIKey = Trim(Str(CObj(frmMain).MDIKey))
        CObj(frmMain).MDIs.Add(Me, MDIKey)
        CObj(frmMain).MDIKey = MDIKey + 1

        Contract = pContract
        Cashier = pCashier

        GCreate = ((Contract.Code.Value = "") Or GCreateFrom)
        AllowUpd = GDCCI.IsUpdateAllowed(Cashier)
        Title = GDCCI.GetContractTypeName & " - "

        bOK = True

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        GUI.GTDBGrid.SetFlatStyle(ListComm)

        '   Combo Groupe et Calendrier
        LoadComboTG()
        LoadComboCal()

        'Ajouter en creation
        If GCreate Then

            lblCodevalue.Visible = False
            Title = Title & GU.Translator.GetCleanMessage(GU.Translator.GetGlobalMessage(IIf(GCreateFrom, EGGUIDglobalMessages.GCreateFrom, EGGUIDglobalMessages.EMenuCreate))) & " "
            lblCompanyCode.Visible = False
            lblCompanyCodeValue.Visible = False
        Else

            mskCode.Visible = False
            lblCodevalue.Text = Contract.Code.Value
            mskLabel.Text = Contract.Label.Value
            mskCode.Text = Contract.Code.Value
            If bOK And MyCompany.Code.Value <> Contract.CompanyCode.Value Then

                mskLabel.GEnabled = False
                lstPG.Enabled = False
                lstPG.BackColor = System.Drawing.SystemColors.Control
                lstPGCustomer.Enabled = False
                lstPGCustomer.BackColor = System.Drawing.SystemColors.Control
                cmdAddPG.Enabled = False
                cmdDeletePG.Enabled = False

                lstPGI.Enabled = False
                lstPGI.BackColor = System.Drawing.SystemColors.Control
                lstPGICustomer.Enabled = False
                lstPGICustomer.BackColor = System.Drawing.SystemColors.Control
                cmdAddPGI.Enabled = False
                cmdDeletePGI.Enabled = False

                mskDateDeb.GEnabled = False
                GComboTG.GEnabled = False
                GComboCal.GEnabled = False
                ListComm.AllowUpdate = False
                GComboMTG.GEnabled = False
                mskTurnover.GEnabled = False
                mskDiscount.GEnabled = False

                lblCompanyCode.Visible = True
                lblCompanyCodeValue.Visible = True
                lblCompanyCodeValue.Text = Contract.CompanyCode.Value
            Else
                lblCompanyCode.Visible = False
                lblCompanyCodeValue.Visible = False
            End If
        End If

        If Contract.StartCommDate.DateFormatString() <> "" Then
            mskDateDeb.Text = Contract.StartCommDate.DateFormatString()
        End If

        GComboTG.SelectItemByCodeAndSuffix(Contract.SGroupTicket_Code.Value, Contract.SGroupTicket_CompanyCode.Value)

        GComboCal.SelectItemByCodeAndSuffix(Contract.Calendar_Code.Value, Contract.Calendar_CompanyCode.Value)

        GComboMTG.SelectItemByCodeAndSuffix(Contract.IGroupTicket_Code.Value, Contract.IGroupTicket_CompanyCode.Value)

        bOK = GD.FindCurrency(GD.MainCurrency.CompanyCode, GD.MainCurrency.Code, TempCurr)
        mskTurnover.ViewFormat = TempCurr.GetFormatCurr(True)
        If Contract.Turnover.DoubleIsNull() Then
            mskTurnover.Text = ""
        Else
            mskTurnover.Text = Contract.Turnover.Value
        End If

        If Contract.Discount.DoubleIsNull() Then
            mskDiscount.Text = ""
        Else
            mskDiscount.Text = Contract.Discount.Value
        End If

        'Load list of price groups (prov supp)
        colPriceGroupList = MakeLstPGCustomerList(ECPGType.ECPGTSale)

        LoadLstPGCustomer(colPriceGroupList, lstPGCustomer)
        LoadLstPG(colPriceGroupList, lstPG)

        'Load list of price groups (prov client)
        resPG = MakeLstPGCustomerList(ECPGType.ECPGTInvoice)

        LoadLstPGCustomer(resPG, lstPGICustomer)
        LoadLstPG(resPG, lstPGI)

        LoadLstP()

        LoadMessage()
        UpdateContext()

        Modify = False

        Me.Cursor = System.Windows.Forms.Cursors.Default

        Me.Show()
    End Sub

    Private Sub lstPGI_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstPGI.SelectedIndexChanged


        If lstPGI.SelectedIndex <> -1 Then
            cmdAddPGI.Enabled = True
            cmdAddPGI.Focus()
        End If
    End Sub

    Private Sub lstPGI_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstPGI.DoubleClick


        If lstPGI.SelectedIndex <> -1 Then
            cmdAddPGI.PerformClick()
        End If

    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        MHelp.DisplayTopic(Me.Handle.ToInt32, "GUIData_CommissionContract.htm")
    End Sub

    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        Dim bOK As Boolean
        Dim DPG As GBasic.GBDouble = New GBasic.GBDouble
        Dim CPG As GBasic.GBString = New GBasic.GBString
        Dim vPriceGroup As GData.GPriceGroup
        Dim PG As New GBasic.GBString
        Dim vPGComp As New GBasic.GBString
        Dim i As Short

        Dim PGCustom_Code As String = ""
        Dim PGCustom_CompanyCode As String = ""
        Dim Label As String = ""
        Dim aItem As GBasic.GItem = New GBasic.GItem
        bOK = True

        If Modify Then

            ListComm.Update()
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            i = GU.ExclusiveCheckList.FindSelectedItem(lstPGCustomer)

            If i >= 0 Then
                aItem = lstPGCustomer.Items(i)
                PGCustom_Code = aItem.Code
                PGCustom_CompanyCode = aItem.Suffix
            End If

            MDB.BeginTransaction()

            '-- Contract detail
            Contract.Label.Value = mskLabel.Text
            Contract.PrivilegedPriceGroup.Value = PGCustom_Code
            Contract.PriceGroup_CompanyCode.Value = PGCustom_CompanyCode
            If (Trim(mskDateDeb.Text) <> "/  /") And (Trim(mskDateDeb.Text) <> "") Then Contract.StartCommDate.Value = mskDateDeb.Text
            If GComboTG.SelectedIndex <> -1 Then
                Contract.SGroupTicket_CompanyCode.Value = GComboTG.GetSelectedSuffix
                Contract.SGroupTicket_Code.Value = GComboTG.GetSelectedCode                      ' TGCode
            Else
                Contract.SGroupTicket_CompanyCode.Value = ""
                Contract.SGroupTicket_Code.Value = ""
            End If
            If GComboCal.SelectedIndex <> -1 Then
                Contract.Calendar_CompanyCode.Value = GComboCal.GetSelectedSuffix
                Contract.Calendar_Code.Value = GComboCal.GetSelectedCode
            Else
                Contract.Calendar_CompanyCode.Value = ""
                Contract.Calendar_Code.Value = ""
            End If
            If GComboMTG.SelectedIndex <> -1 Then
                Contract.IGroupTicket_CompanyCode.Value = GComboMTG.GetSelectedSuffix
                Contract.IGroupTicket_Code.Value = GComboMTG.GetSelectedCode                      ' TGCode
            Else
                Contract.IGroupTicket_CompanyCode.Value = ""
                Contract.IGroupTicket_Code.Value = ""
            End If
            If mskTurnover.Text <> "" Then Contract.Turnover.Value = CType(mskTurnover.Text, Double) Else Contract.Turnover.SetNull()
            Contract.CurrencyCode.Value = GD.MainCurrency.Code.Value
            Contract.Currency_CompanyCode.Value = GD.MainCurrency.CompanyCode.Value
            If mskDiscount.Text <> "" Then Contract.Discount.Value = CType(mskDiscount.Text, Double) Else Contract.Discount.SetNull()
            If GCreate Then
                Contract.Code.Value = mskCode.Text
                Contract.CompanyCode.Value = MyCompany.Code.Value
                bOK = Contract.AddNew(False)
            Else
                bOK = Contract.Update(False)
            End If

            '-- Contact - Suppression commissions
            If bOK Then bOK = Contract.DeleteAllComm(False)

            '-- Contact - Ajout commissions
            If bOK Then
                For i = 0 To NbrP - 1
                    CPG.Value = Z.Value(i, CPCODE)
                    If Not IsNumeric(Z.Value(i, CPDISCOUNT)) Then
                        DPG.SetNull()
                    Else
                        DPG.Value = CType(Z.Value(i, CPDISCOUNT), Double)
                    End If
                    bOK = Contract.AddNewComm(CPG, DPG, False)
                    If Not bOK Then Exit For
                Next i
            End If

            '--- Contract - Suppression liens groupe de prix
            If bOK Then
                bOK = Contract.DeleteAllPG(False)

                '--- Contract - Ajout lien groupe de prix avec moi meme....
                If bOK Then
                    'Liste des groupes de prix fournisseur
                    For i = 0 To lstPGCustomer.Items.Count - 1

                        vPriceGroup = New GData.GPriceGroup
                        aItem = lstPGCustomer.Items(i)
                        PG.Value = aItem.Code
                        vPGComp.Value = aItem.Suffix
                        bOK = GD.FindPriceGroup(vPGComp, PG, vPriceGroup)

                        If bOK Then bOK = Contract.AddLinkPG(vPriceGroup.CompanyCode, vPriceGroup.Code, ECPGType.ECPGTSale, False)
                        If Not bOK Then Exit For
                    Next i
                    'Liste des groupes de prix client
                    For i = 0 To lstPGICustomer.Items.Count - 1
                        vPriceGroup = New GData.GPriceGroup
                        aItem = lstPGICustomer.Items(i)
                        PG.Value = aItem.Code
                        vPGComp.Value = aItem.Suffix
                        bOK = GD.FindPriceGroup(vPGComp, PG, vPriceGroup)

                        If bOK Then bOK = Contract.AddLinkPG(vPriceGroup.CompanyCode, vPriceGroup.Code, ECPGType.ECPGTInvoice, False)
                        If Not bOK Then Exit For
                    Next i
                End If
            End If

            GD.SYSALIXComm.EndTransaction(bOK)
            Me.Cursor = System.Windows.Forms.Cursors.Default

        End If

        If bOK Then
            Modify = False
            Me.Close()
        Else
            GUI.GErrorMessage.Display(GD.Error, True, "")
        End If
    End Sub

    Private Sub mdiContract_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Show a MDI Child Form

        Modify = False

        bComponentsLoaded = True
        UpdateContext()

        WindowState = System.Windows.Forms.FormWindowState.Maximized

    End Sub

    Private Sub LoadMessage()

        Me.Text = Title & Contract.Code.Value
        If Not AllowUpd Then Me.Text = Me.Text & " " & GU.Translator.GetGlobalMessage(EGGUIDglobalMessages.EReadOnly)

        fraId.Text = MMessage.FindMessage(EGDGContractMessages.EGDGCMContractMain, ELabel.ELFraId)
        lblCode.Text = GU.Translator.GetGlobalMessage(EGGUIDglobalMessages.ECode)
        lblCompanyCode.Text = GU.Translator.GetGlobalMessage(EGGUIDglobalMessages.ECompanyCode)

        lblLabel.Text = GU.Translator.GetGlobalMessage(EGGUIDglobalMessages.ELabel)

        'SSTab1
        SSTab1.TabPages(0).Text = MMessage.FindMessage(EGDGContractMessages.EGDGCMContractMain, ELabel.ELssTab0)

        lblPG.Text = MMessage.FindMessage(EGDGContractMessages.EGDGCMContractMain, ELabel.ELlblPG)
        ToolTip1.SetToolTip(cmdAddPG, GU.Translator.GetCleanMessage(GU.Translator.GetGlobalMessage(EGGUIDglobalMessages.EAdd)))
        ToolTip1.SetToolTip(cmdDeletePG, GU.Translator.GetCleanMessage(GU.Translator.GetGlobalMessage(EGGUIDglobalMessages.EDelete)))

        lblPGCustomer.Text = MMessage.FindMessage(EGDGContractMessages.EGDGCMContractMain, ELabel.ELlblPGCustomer)
        'SSTab1
        SSTab1.TabPages(1).Text = MMessage.FindMessage(EGDGContractMessages.EGDGCMContractMain, ELabel.ELssTab1)
        lblStartAccountingDate.Text = MMessage.FindMessage(EGDGContractMessages.EGDGCMContractMain, ELabel.ELlblStartAccountingDate)
        lblPGI.Text = MMessage.FindMessage(EGDGContractMessages.EGDGCMContractMain, ELabel.ELlblPGI)
        ToolTip1.SetToolTip(cmdAddPGI, GU.Translator.GetCleanMessage(GU.Translator.GetGlobalMessage(EGGUIDglobalMessages.EAdd)))
        ToolTip1.SetToolTip(cmdDeletePGI, GU.Translator.GetCleanMessage(GU.Translator.GetGlobalMessage(EGGUIDglobalMessages.EDelete)))
        lblPGISelected.Text = MMessage.FindMessage(EGDGContractMessages.EGDGCMContractMain, ELabel.ELlblPGICustomer)
        'SSTab1
        SSTab1.TabPages(2).Text = MMessage.FindMessage(EGDGContractMessages.EGDGCMContractMain, ELabel.ELssTab2)
        lblTG.Text = MMessage.FindMessage(EGDGContractMessages.EGDGCMContractMain, ELabel.ELlblTG)
        lblCal.Text = MMessage.FindMessage(EGDGContractMessages.EGDGCMContractMain, ELabel.ELlblCal)
        ListComm.Columns(0).Caption = MMessage.FindMessage(EGDGContractMessages.EGDGCMContractMain, ELabel.EColPCode)
        ListComm.Columns(1).Caption = MMessage.FindMessage(EGDGContractMessages.EGDGCMContractMain, ELabel.EColPDiscount)
        SSTab1.TabPages(3).Text = MMessage.FindMessage(EGDGContractMessages.EGDGCMContractMain, ELabel.ELssTab3)
        lblMTG.Text = MMessage.FindMessage(EGDGContractMessages.EGDGCMContractMain, ELabel.ELlblMTG)
        lblTurnover.Text = MMessage.FindMessage(EGDGContractMessages.EGDGCMContractMain, ELabel.ELlblTurnover)
        lblDiscount.Text = MMessage.FindMessage(EGDGContractMessages.EGDGCMContractMain, ELabel.ELlblDiscount)
        lblRate.Text = MMessage.FindMessage(EGDGContractMessages.EGDGCMContractMain, ELabel.ELlblRate)

        cmdHelp.Text = GU.Translator.GetGlobalMessage(EGGUIDglobalMessages.EHelp)
        cmdOK.Text = GU.Translator.GetGlobalMessage(EGGUIDglobalMessages.EOK)
        cmdCancel.Text = GU.Translator.GetGlobalMessage(EGGUIDglobalMessages.ECancel)
    End Sub

    Private Sub UpdateContext()
        Dim bAllowUpd As Boolean

        If Not bComponentsLoaded Then Exit Sub

        If GComboCal.SelectedIndex <> -1 Then
            LoadPeriod()
        Else
            Z.Redim(0, -1, 0, 1)
            ListComm.Refresh()
        End If

        bAllowUpd = AllowUpd
        bAllowUpd = bAllowUpd And GU.IsFieldValid(Trim(mskCode.Text) <> "", lblCode)
        bAllowUpd = bAllowUpd And GU.IsFieldValid(Trim(mskLabel.Text) <> "", lblLabel)

        bAllowUpd = bAllowUpd And GU.IsFieldValid(GU.IsDateFieldValid(mskDateDeb.Text) Or mskDateDeb.Text = GU.NODATE, lblStartAccountingDate)
        If Not GCreate And MyCompany.Code.Value <> Contract.CompanyCode.Value Then
            bAllowUpd = False
        End If
        cmdOK.Enabled = bAllowUpd
    End Sub

    Private Sub LoadLstP()
        Dim sSQL As String
        Dim rsInfo As GBasic.GMDBResultSet = Nothing
        Dim iLoop As Short
        Dim sCode As String
        Dim vPG As New GBasic.GBDouble
        Dim j As Integer
        Dim bOK As Boolean = True

        sSQL = "SELECT LTRIM(rtrim(PeriodType_Code)) AS CPCode,DiscountRate"
        sSQL = sSQL & " FROM ContractComm AS C"

        sSQL = sSQL & " WHERE C.CompanyCode " & Contract.CompanyCode.VBtoSQLEgal()
        sSQL = sSQL & " AND C.Contract_Code " & Contract.Code.VBtoSQLEgal()

        bOK = GD.SYSALIXComm.ExecuteQueryWithResult(sSQL, rsInfo, NbrP)

        Z.Redim(0, NbrP - 1, 0, 1)

        For iLoop = 0 To NbrP - 1

            sCode = rsInfo.rdoColumns("CPCode").Value
            Z.Value(j, CPCODE) = Trim(sCode)

            vPG.SQLToVB(rsInfo.rdoColumns("DiscountRate").Value)
            If vPG.DoubleIsNull() Then
                Z.Value(j, CPDISCOUNT) = ""
            Else
                Z.Value(j, CPDISCOUNT) = vPG.Value
            End If
            j = j + 1
            rsInfo.MoveNext()
        Next iLoop


        Z.BindToGrid(ListComm)

        ListComm.Splits(0).DisplayColumns(CPCODE).Style.BackColor = GU.GGrey
    End Sub

    Private Sub LoadPeriod()

        Dim sSQL As String
        Dim NbrR As Integer
        Dim rsInfo As GBasic.GMDBResultSet = Nothing
        Dim iLoop As Short

        Dim vCalendar As New GData.GCalendar
        Dim PriceGroupCode As New GBasic.GBString
        Dim PriceGroupCompCode As New GBasic.GBString
        Dim bOK As Boolean = True

        PriceGroupCode.Value = GComboCal.GetSelectedCode
        PriceGroupCompCode.Value = GComboCal.GetSelectedSuffix

        sSQL = "SELECT LTRIM(rtrim(Code)) AS PTCode"
        sSQL = sSQL & " FROM PeriodType AS P"

        sSQL = sSQL & " WHERE CompanyCode " & PriceGroupCompCode.VBtoSQLEgal()
        sSQL = sSQL & " AND Calendar_Type=" & CStr(GData.ECalendarType.ECT_Period)
        sSQL = sSQL & " AND Calendar_Code " & PriceGroupCode.VBtoSQLEgal()


        bOK = GD.ExecuteQueryWithResult(sSQL, rsInfo, NbrR)

        NbrP = NbrR
        Z.Redim(0, NbrP - 1, 0, 1)

        iLoop = 0
        Do While Not rsInfo.EOF
            Z.Value(iLoop, CPCODE) = CStr(rsInfo.rdoColumns("PTCode").Value)

            iLoop = iLoop + 1
            rsInfo.MoveNext()

        Loop

        Z.BindToGrid(ListComm)

        ListComm.Splits(0).DisplayColumns(CPCODE).Style.BackColor = GU.GGrey

        ListComm.Refresh()
    End Sub

    Private Function Formatlst(ByRef Code As String, ByRef Label As String) As String
        Formatlst = Microsoft.VisualBasic.Left(VB6.Format(Code, "!" & New String("@"c, 8)), 8) & Label
    End Function

    Private Sub LoadComboTG()

        Dim sSQL As String

        sSQL = "SELECT Code, CompanyCode, Label"
        sSQL = sSQL & " FROM TGroup"
        sSQL = sSQL & " WHERE CompanyCode " & MyCompany.ConfigCodeToSQLEgal(True)
        sSQL = sSQL & " AND GroupType_Code " & GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.EGTCTicket).VBtoSQLEgal()
        sSQL = sSQL & " ORDER BY Code, CompanyCode"

        GComboTG.SetItemList(GData.GGData.MakeItemList(True, MyCompany.IsOtherConfigSuppliers(), sSQL, "Code", "CompanyCode", "Label"))

        GComboMTG.SetItemList(GData.GGData.MakeItemList(True, MyCompany.IsOtherConfigSuppliers(), sSQL, "Code", "CompanyCode", "Label"))
    End Sub

    Private Sub LoadComboCal()

        Dim Typ As Short = GData.ECalendarType.ECT_Period
        Dim sSQL As String

        sSQL = "SELECT Code, CompanyCode, Label"
        sSQL = sSQL & " FROM Calendar"
        sSQL = sSQL & " WHERE CompanyCode " & MyCompany.ConfigCodeToSQLEgal(True)
        sSQL = sSQL & " AND Type=" & CStr(Typ)
        sSQL = sSQL & " ORDER BY Code, CompanyCode, Label"

        GComboCal.SetItemList(GData.GGData.MakeItemList(True, MyCompany.IsOtherConfigSuppliers(), sSQL, "Code", "CompanyCode", "Label"))
    End Sub

    Private Sub GComboCal_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboCal.Change

        Modify = True
        NbrP = 0
        Z.Redim(0, -1, 0, 1)
        ListComm.Refresh()
        UpdateContext()

    End Sub

    Private Sub GComboMTG_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboMTG.Change
        Modify = True
    End Sub

    Private Sub GComboTG_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboTG.Change
        Modify = True
    End Sub

    Private Sub ListComm_AfterColUpdate(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles ListComm.AfterColUpdate
        Dim i As Short

        Modify = True

        i = ListComm.Bookmark


        If e.ColIndex = 0 Then Z.Value(i, e.ColIndex) = ListComm.Columns(e.ColIndex).Value

        ListComm.Refresh()
    End Sub

    Private Sub ListComm_BeforeColUpdate(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.BeforeColUpdateEventArgs) Handles ListComm.BeforeColUpdate
        Dim vR As Double
        Dim sVal As String
        Dim lBook As Integer
        On Error GoTo error_handler

        If e.ColIndex = CPDISCOUNT Then
            sVal = ListComm.Columns(e.ColIndex).Value
            If sVal = "" Then Exit Sub
            If VB.Right(sVal, 1) = "%" Then

                ListComm.Columns(e.ColIndex).Value = CType(VB.Left(sVal, Len(sVal) - 1), Double)

            End If
            vR = CType(ListComm.Columns(e.ColIndex).Value, Double)

        End If

        Exit Sub

error_handler:
        lBook = ListComm.Bookmark
        ListComm.Columns(e.ColIndex).Value = e.OldValue
        Z.Value(lBook, e.ColIndex) = e.OldValue

    End Sub

    Private Sub ListComm_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Modify = True
    End Sub

    Private Sub ListComm_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Modify = True
    End Sub

    Private Sub ListComm_FormatText1(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.FormatTextEventArgs) Handles ListComm.FormatText

        If e.ColIndex = CPDISCOUNT Then
            If e.Value <> "" Then
                e.Value = VB6.Format(e.Value, "##0.00 \%")
            End If
        End If
    End Sub

    Private Sub lstPG_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstPG.SelectedIndexChanged


        If lstPG.SelectedIndex <> -1 Then
            cmdAddPG.Enabled = True
            cmdAddPG.Focus()
        End If
    End Sub

    Private Sub lstPG_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstPG.DoubleClick


        If lstPG.SelectedIndex <> -1 Then
            cmdAddPG.PerformClick()
        End If
    End Sub

    Private Sub lstPGCustomer_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstPGCustomer.SelectedIndexChanged

        If lstPGCustomer.Items.Count > 0 Then
            cmdDeletePG.Enabled = True
        End If
    End Sub

    Private Sub lstPGCustomer_ItemCheck(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ItemCheckEventArgs) Handles lstPGCustomer.ItemCheck

        Static bExecuted As Boolean = False

        If Not bExecuted Then

            Modify = True
            bExecuted = True

            GU.ExclusiveCheckList.MakeExclusiveNotMandatory(lstPGCustomer, eventArgs)

            bExecuted = False

        End If
    End Sub

    Private Sub mskCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskCode.Change
        Modify = True
        UpdateContext()
    End Sub

    Private Sub mskDateDeb_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskDateDeb.Change
        Modify = True
        UpdateContext()
    End Sub

    Private Sub mskDiscount_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles mskDiscount.Change
        Modify = True
    End Sub

    Private Sub mskLabel_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskLabel.Change
        Modify = True
        UpdateContext()
    End Sub

    Private Sub mskTurnover_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles mskTurnover.Change
        Modify = True
    End Sub

    Private Function MakeLstPGCustomerList(ByVal PGType As ECPGType) As GBasic.GCollectionGCodeAndCompany


        '---  Obtenir les codes des groupes de prix (Client + Fournisseur)
        Dim sSQL As String
        Dim rsInfo As GBasic.GMDBResultSet = Nothing

        Dim j As Integer
        Dim vPrice As New GBasic.GBString
        Dim resPG As New GBasic.GCollectionGCodeAndCompany
        Dim vPGCode As GBasic.GCodeAndCompany
        Dim bOK As Boolean

        sSQL = "SELECT LTRIM(rtrim(PriceGroup_Code)) AS PGCode,LTRIM(rtrim(PriceGroup_CompanyCode)) AS PGCompanyCode"
        sSQL = sSQL & " FROM ContractPriceGroup "

        sSQL = sSQL & " WHERE CompanyCode " & Contract.CompanyCode.VBtoSQLEgal()
        sSQL = sSQL & " AND Contract_Code " & Contract.Code.VBtoSQLEgal()
        sSQL = sSQL & " AND PGType=" & PGType

        bOK = GD.SYSALIXComm.ExecuteQueryWithResult(sSQL, rsInfo, j)

        If bOK Then
            Do While Not rsInfo.EOF
                vPGCode = New GBasic.GCodeAndCompany
                vPrice.SQLToVB(rsInfo.rdoColumns("PGCode").Value)
                vPGCode.Code = vPrice.Value
                vPrice.SQLToVB(rsInfo.rdoColumns("PGCompanyCode").Value)
                vPGCode.CompanyCode = vPrice.Value

                resPG.Add(vPGCode, Nothing, Nothing, Nothing)
                rsInfo.MoveNext()
            Loop
        End If

        Return resPG

    End Function

    Private Sub LoadLstPGCustomer(ByVal PGcol As GBasic.GCollectionGCodeAndCompany, ByRef List As System.Windows.Forms.ListBox)

        Dim sSQL As String
        Dim iLoop As Integer
        Dim ModePGCol As New GBasic.GItemList(True, True)
        Dim aItem As GBasic.GItem = New GBasic.GItem

        List.Items.Clear()

        '-- Charger l'ensemlble des groupes de prix fournisseur
        If PGcol.Count > 0 Then
            sSQL = "SELECT Code, CompanyCode, Label"
            sSQL = sSQL & " FROM PriceGroup"
            sSQL = sSQL & " WHERE CompanyCode" & MyCompany.ConfigCodeToSQLEgal(True)
            sSQL = sSQL & " AND Code " & GD.ReservedPriceGroup.VBtoSQLDiff()
            sSQL = sSQL & PGcol.MakeSQLLimitEgal("Code", "CompanyCode", False)
            sSQL = sSQL & " ORDER BY Code, CompanyCode"

            ModePGCol = GData.GGData.MakeItemList(True, MyCompany.IsOtherConfigSuppliers(), sSQL, "Code", "CompanyCode", "Label")


            'Faire apparaitre les items suivant la liste de réference
            List.Items.Clear()
            List.Items.AddRange(ModePGCol.ToArray())

            iLoop = 0
            For Each aItem In ModePGCol
                If aItem.Code = Contract.PrivilegedPriceGroup.Value And aItem.Suffix = Contract.PriceGroup_CompanyCode.Value Or List.Items.Count = 1 Then
                    If TypeOf List Is System.Windows.Forms.CheckedListBox Then lstPGCustomer.SetItemChecked(iLoop, True)
                End If
                iLoop = iLoop + 1
            Next

            If ModePGCol.Count = 0 Then cmdDeletePG.Enabled = False
        End If

    End Sub

    Private Sub LoadLstPG(ByVal PGcol As GBasic.GCollectionGCodeAndCompany, ByRef List As System.Windows.Forms.ListBox)

        Dim sSQL As String
        Dim ModePGCol As New GBasic.GItemList(True, True)

        '-- Charger l'ensemlble des groupes de prix fournisseur
        sSQL = "SELECT Code, CompanyCode, Label"
        sSQL = sSQL & " FROM PriceGroup"
        sSQL = sSQL & " WHERE CompanyCode" & MyCompany.ConfigCodeToSQLEgal(True)
        sSQL = sSQL & " AND Code " & GD.ReservedPriceGroup.VBtoSQLDiff()
        If PGcol.Count > 0 Then
            sSQL = sSQL & PGcol.MakeSQLLimitDiff("Code", "CompanyCode", False)
        End If
        sSQL = sSQL & " ORDER BY Code, CompanyCode "
        ModePGCol = GData.GGData.MakeItemList(True, MyCompany.IsOtherConfigSuppliers, sSQL, "Code", "CompanyCode", "Label")


        List.Items.AddRange(ModePGCol.ToArray())


    End Sub

    Private Sub cmdAddPG_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddPG.Click
        '------------------------------------------------------------
        ' Changer de liste les groupes de prix
        Dim itm As Integer
        Dim aItem As GBasic.GItem = New GBasic.GItem

        Modify = True

        aItem = lstPG.SelectedItem
        itm = lstPGCustomer.Items.Add(aItem)
        lstPG.Items.RemoveAt(lstPG.SelectedIndex)

        lstPG.SelectedIndex = -1
        lstPGCustomer.SelectedIndex = itm

        If lstPGCustomer.Items.Count = 1 Then lstPGCustomer.SetItemChecked(0, True)

        cmdAddPG.Enabled = False
        cmdDeletePG.Enabled = True

    End Sub

    Private Sub cmdDeletePG_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDeletePG.Click


        Dim bIsChecked As Boolean
        Dim aItem As GBasic.GItem

        On Error GoTo error_handler

        If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.EDeleteConfirm) = MsgBoxResult.Yes Then

            Modify = True

            bIsChecked = lstPGCustomer.GetItemChecked(lstPGCustomer.SelectedIndex)

            aItem = lstPGCustomer.SelectedItem
            lstPG.Items.Add(aItem)
            lstPGCustomer.Items.RemoveAt(lstPGCustomer.SelectedIndex)

            If bIsChecked And lstPGCustomer.Items.Count > 0 Then
                lstPGCustomer.SetItemChecked(0, True)
            End If

            If lstPGCustomer.Items.Count = 0 Then
                cmdDeletePG.Enabled = False
            End If
        End If

        Exit Sub

error_handler:

        '-- Ne rien faire
    End Sub

    Private Sub cmdAddPGI_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddPGI.Click
        '------------------------------------------------------------
        ' Changer de liste les groupes de prix
        Dim itm As Integer
        Dim aItem As GBasic.GItem = New GBasic.GItem

        Modify = True

        aItem = lstPGI.SelectedItem

        itm = lstPGICustomer.Items.Add(aItem)


        lstPGI.Items.RemoveAt(lstPGI.SelectedIndex)

        lstPGI.SelectedIndex = -1
        lstPGICustomer.SelectedIndex = itm

        If lstPGICustomer.Items.Count = 1 Then lstPGICustomer.SetSelected(0, True)

        cmdAddPGI.Enabled = False
        cmdDeletePGI.Enabled = True
    End Sub

    Private Sub cmdDeletePGI_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDeletePGI.Click


        Dim bIsChecked As Boolean
        Dim aItem As GBasic.GItem = New GBasic.GItem

        On Error GoTo error_handler

        If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.EDeleteConfirm) = MsgBoxResult.Yes Then

            Modify = True

            bIsChecked = lstPGICustomer.GetSelected(lstPGICustomer.SelectedIndex)

            aItem = lstPGICustomer.SelectedItem
            lstPGI.Items.Add(aItem)
            lstPGICustomer.Items.RemoveAt(lstPGICustomer.SelectedIndex)
            If bIsChecked And lstPGICustomer.Items.Count > 0 Then
                lstPGICustomer.SetSelected(0, True)
            End If
            If lstPGICustomer.Items.Count = 0 Then
                cmdDeletePGI.Enabled = False
            End If
        End If
        Exit Sub

error_handler:

        '-- Ne rien faire
    End Sub

    Private Sub mdiContract_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        If Modify And AllowUpd Then
            If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.QuestionDiscardChanges) = MsgBoxResult.No Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        'Manage Mdi form by using merlin form
        If Not frmMain Is Nothing Then
            CObj(frmMain).MDIs.Remove(CStr(MDIKey))

            If Not CObj(frmMain).IsOpen(Me.GetType()) And Not frmList Is Nothing Then
                Me.Hide()
                frmList.ShowDialog()

            End If
        End If
    End Sub
End Class
