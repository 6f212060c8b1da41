' Fills the global configuration form from stored settings when it loads. The load handler copies
' scalar settings into text boxes and unpacks several integer bit masks into check boxes, one bit
' per box. It unchecks and disables the tax-related boxes whenever the company does not use tax.
' When the cashier may manage dunning letters, InitLists first derives Lang2Activated from the
' contract customers' nationalities. That flag then decides which letter template paths are shown
' and whether CheckIfModelAreCopied also fills a Lang2 folder. LoadMessage then sets every
' caption, the dunning tab is dropped if not allowed, and frmLoaded turns true only at the very
' end.
Option Strict Off
Option Explicit On
Imports GBasic.GGBasic
Imports GUI.GDeclaration

Partial Friend Class frmGlobalConfig
    Inherits System.Windows.Forms.Form

    Private Sub frmGlobalConfig_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim mOpening As New GBasic.GBString
        Dim mClosing As New GBasic.GBString
        Dim actif As Boolean
        Dim index As Short
        ' frmLoaded stays False while the controls are being filled and is set back to True only
        ' after UpdateContext's inputs are ready, near the end of this handler.
        frmLoaded = False

        actif = True

        ' AllowUpd holds the result of the cashier's "SFConfigUpd" permission, read once at load.
        AllowUpd = GGlobal.UI.Cashier.Allow("SFConfigUpd")

        index = 0
        ' The wait cursor set here is restored to the default near the end of the handler, after
        ' all grids and combos are loaded.
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        'le nom de la boite sera le titre de la fiche
        'le caption
        MyForm.Frm = Me
        MyForm.CenterScreen()

        '--------------------------------------------------------------------------------------------
        'Listes

        GUI.GTDBGrid.SetFlatStyle(ListIC)
        GUI.GTDBGrid.SetFlatStyle(ListPay)
        GUI.GTDBGrid.SetFlatStyle(ListStart)
        ' The cumul combo gets its language, database and domain here, before its BoundText is
        ' assigned from IRollup further down, so the bound value is resolved against a configured
        ' combo.
        GEComboCumul.Language = GBasic.GBasicGlobal.GB.Language
        GEComboCumul.DatabaseName = GGlobal.UI.MDataBaseName
        GEComboCumul.Domain = CStr(GData.GDeclaration.EGDataDomainItem.GExecCode)
        ' The logo name comes from the UI globals, while the logo image itself is read from the
        ' configuration's Logo stream below.
        mskLogo.Text = GGlobal.UI.PictureName
        '--------------------------------------------------------------------------------------------
        'Facture
        'Marge bottom

        If GI.IConfig.BottomMargin = 0 Then GI.IConfig.BottomMargin = 35
        ' A stored bottom margin of 0 is treated as unset, so 35 is written back into the
        ' configuration before it is displayed; any nonzero value is shown unchanged.
        MskMargin.Text = GI.IConfig.BottomMargin.ToString
        '------------------------------------------------------------------------------------------------------------------------
        'Porté du mail

        'properties DATA.GCredit.MailBody and DATA.GCredit.MailFrom are now variablestring
        'so then no more in database

        txtMailBody.Text = GI.IConfig.MailBody.Value
        txtMailFrom.Text = GI.IConfig.MailFrom.Value
        '-----------------------------------------------------------------------------------------------------------------------
        'Facture - Montant négatif

        optShowNegativeAmount.Checked = GI.IConfig.ShowNegativeAmount.Value
        ' The two option buttons mirror one boolean: exactly one of them is checked, negative when
        ' ShowNegativeAmount is True and positive otherwise.
        optShowPositiveAmount.Checked = Not GI.IConfig.ShowNegativeAmount.Value
        '--------------------------------------------------------------------------------------------
        'Redescription
        '-Informations Comp

        If (GI.IConfig.ICompanyPresentation And 1) = 1 Then
            ' ICompanyPresentation is a bit mask with one bit per company field: 1 name, 2
            ' reference, 4 activity code, 8 legal status, 16 capital, 32 address, 64 account and
            ' 128 tax ID. For example, a value of 37 (32+4+1) checks name, activity code and
            ' address and leaves the others unchecked.
            chkICName.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkICName.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If (GI.IConfig.ICompanyPresentation And 2) = 2 Then
            chkICRef.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkICRef.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If (GI.IConfig.ICompanyPresentation And 4) = 4 Then
            chkICActivityCode.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkICActivityCode.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If (GI.IConfig.ICompanyPresentation And 8) = 8 Then
            chkICLegalStatus.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkICLegalStatus.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If (GI.IConfig.ICompanyPresentation And 16) = 16 Then
            chkICCapital.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkICCapital.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If (GI.IConfig.ICompanyPresentation And 32) = 32 Then
            chkICCoord.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkICCoord.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If (GI.IConfig.ICompanyPresentation And 64) = 64 Then
            chkICAccount.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkICAccount.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If GGlobal.UI.Company.UseTax.Value = True Then
            ' Bit 128 is only honoured when the company uses tax; otherwise the tax ID box is
            ' forced unchecked and disabled whatever the stored mask holds.
            If (GI.IConfig.ICompanyPresentation And 128) = 128 Then
                chkICTaxID.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                chkICTaxID.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
        Else
            chkICTaxID.CheckState = System.Windows.Forms.CheckState.Unchecked
            chkICTaxID.Enabled = False
        End If

        '-Informations Contrat

        If (GI.IConfig.IContractCustomerPresentation And 8) = 8 Then
            ' IContractCustomerPresentation uses its own bit order: 1 reference, 2 activity code,
            ' 4 legal status, 8 date of pay, 16 date of pay type, 32 billing period, 64 payment
            ' type, 128 payment limit and 256 tax ID. For example, 264 (256+8) checks date of pay,
            ' and tax ID only when the company uses tax.
            chkICCDateOfPay.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkICCDateOfPay.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If (GI.IConfig.IContractCustomerPresentation And 1) = 1 Then
            chkICCRef.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkICCRef.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        If (GI.IConfig.IContractCustomerPresentation And 2) = 2 Then
            chkICCActivityCode.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkICCActivityCode.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If (GI.IConfig.IContractCustomerPresentation And 4) = 4 Then
            chkICCLegalStatus.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkICCLegalStatus.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If (GI.IConfig.IContractCustomerPresentation And 16) = 16 Then
            chkICCDateOfPayType.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkICCDateOfPayType.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If (GI.IConfig.IContractCustomerPresentation And 32) = 32 Then
            chkICCBillingPeriod.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkICCBillingPeriod.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If (GI.IConfig.IContractCustomerPresentation And 64) = 64 Then
            chkICCPaymentType.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkICCPaymentType.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If


        If (GI.IConfig.IContractCustomerPresentation And 128) = 128 Then
            chkICCLimitOfPayment.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkICCLimitOfPayment.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If GGlobal.UI.Company.UseTax.Value = True Then
            ' As for the company block, bit 256 is read only under UseTax; without tax the box is
            ' cleared and disabled.
            If (GI.IConfig.IContractCustomerPresentation And 256) = 256 Then
                chkICCTaxID.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                chkICCTaxID.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
        Else
            chkICCTaxID.CheckState = System.Windows.Forms.CheckState.Unchecked
            chkICCTaxID.Enabled = False
        End If

        '-Décompte
        If GI.IConfig.IDetailPresentation = GI.MInvoice1 Then OptVoucher.Checked = True
        ' IDetailPresentation is compared with three values in turn; if it matches none of them,
        ' none of these option buttons is set here and they keep whatever state they already had.
        If GI.IConfig.IDetailPresentation = GI.MInvoice2 Then optDate.Checked = True
        If GI.IConfig.IDetailPresentation = GI.MInvoice3 Then optRef.Checked = True

        ' The model label and combo are hidden on every load, whatever the configuration holds.
        lblModel.Visible = False
        GEComboModel.Visible = False
        ' The combo is bound to the stored rollup level through BoundText, so the combo's own
        ' bound column decides which entry is shown.
        GEComboCumul.BoundText = GI.IConfig.IRollup

        If GI.IConfig.ITotalsCarryOver.Value Then
            chkTTCarryOver.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkTTCarryOver.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        If GI.IConfig.IMoreInfo.Value Then
            chkMoreInfo.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkMoreInfo.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If


        ' NullInvoice is a bit mask read with IIf: 1 marks free, 4 marks cancel and 2 marks
        ' sale/pay. For example, 5 (4+1) checks free and cancel and leaves sale/pay unchecked.
        chkNullInvoiceFree.CheckState = IIf((GI.IConfig.NullInvoice And 1) = 1, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
        chkNullInvoiceCancel.CheckState = IIf((GI.IConfig.NullInvoice And 4) = 4, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
        chkNullInvoiceSalePay.CheckState = IIf((GI.IConfig.NullInvoice And 2) = 2, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)

        '19/10/2004: ability to disable field for taxe management
        If GGlobal.UI.Company.UseTax.Value = True Then
            ' Cash-basis tax can only be shown as enabled when the company uses tax; otherwise it
            ' is cleared and disabled.
            If GI.IConfig.TaxCashing.Value = True Then
                chkTaxCashing.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                chkTaxCashing.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
        Else
            chkTaxCashing.CheckState = System.Windows.Forms.CheckState.Unchecked
            chkTaxCashing.Enabled = False
        End If

        '-Totaux

        If (GI.IConfig.ITotalsPresentation And 1) = 1 Then
            ' ITotalsPresentation bit 1 drives the totals box unconditionally, while bits 4 (tax)
            ' and 2 (excluding tax) are read only when the company uses tax.
            chkPTotals.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkPTotals.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        '27/09/2004 : ability to disable  field for taxe management
        If GGlobal.UI.Company.UseTax.Value = True Then
            ' Without tax the tax total box is unchecked and disabled, ignoring bit 4.
            If (GI.IConfig.ITotalsPresentation And 4) = 4 Then
                chkTax.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                chkTax.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
        Else
            chkTax.CheckState = System.Windows.Forms.CheckState.Unchecked
            chkTax.Enabled = False
        End If

        If GGlobal.UI.Company.UseTax.Value = True Then
            ' Likewise bit 2 only applies under UseTax; otherwise the box is cleared and disabled.
            If (GI.IConfig.ITotalsPresentation And 2) = 2 Then
                chkHT.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                chkHT.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
        Else
            chkHT.CheckState = System.Windows.Forms.CheckState.Unchecked
            chkHT.Enabled = False
        End If

        'Code et numerotation

        mskCodeFac.Text = Mid(GI.IConfig.IInvoiceCode.Value, 1, 2)
        mskCodeReg.Text = Mid(GI.IConfig.IPaymentCode.Value, 1, 2)
        mskCreditCode.Text = Mid(GI.IConfig.ICreditCode.Value, 1, 2)
        mskNumFac.Text = Mid(GI.IConfig.IInvoiceCode.Value, 3)
        mskNumReg.Text = Mid(GI.IConfig.IPaymentCode.Value, 3)
        mskCreditNum.Text = Mid(GI.IConfig.ICreditCode.Value, 3)
        mskLegalCom.Text = GI.IConfig.IComment.Value


        ' The duplicate mark text is shown as stored, with no splitting or default.
        mskDuplicate.Text = GI.IConfig.Duplicate.Value


        ' The picture box is only replaced when a logo stream is present; with no stream it keeps
        ' its current image.
        If GI.IConfig.Logo IsNot Nothing Then
            picLogo.Image = StreamToImage(GI.IConfig.Logo)
        End If

        'if configuration not loaded GI.IConfig.Logo is nothing and is not a reason to not load all configuration


        '19/03/2010
        If GGlobal.UI.Cashier.Allow("SFDunningLetter") Then

            ' DunningAllowed is read again after LoadMessage to decide whether the dunning letter
            ' tab is removed.
            DunningAllowed = True

            ' InitLists must run first because it sets Lang2Activated, which both the language 2
            ' lookup below and CheckIfModelAreCopied read.
            InitLists()

            ' Template 1 is the only letter config whose directory is displayed, filling txtRoot;
            ' it is used only when Find succeeds and the file exists on disk. Otherwise the model
            ' .dot files are copied into the template folder instead.
            Dim letterInfo As New GInvoicing.GletterConfig
            '2013/04/19
            If letterInfo.Find(1, New GBasic.GBString("")) AndAlso System.IO.File.Exists(letterInfo.TemplatePath.Value) Then
                txtRoot.Text = System.IO.Path.GetDirectoryName(letterInfo.TemplatePath.Value)
                txtTemplate1.Text = System.IO.Path.GetFileName(letterInfo.TemplatePath.Value)
            Else
                'copy model document if path are file
                CheckIfModelAreCopied()
            End If

            letterInfo = New GInvoicing.GletterConfig
            ' Templates 2 and 3 fill only their file name boxes; their directories are not
            ' displayed, unlike template 1.
            If letterInfo.Find(2, New GBasic.GBString("")) AndAlso System.IO.File.Exists(letterInfo.TemplatePath.Value) Then
                txtTemplate2.Text = System.IO.Path.GetFileName(letterInfo.TemplatePath.Value)
            End If
            letterInfo = New GInvoicing.GletterConfig
            If letterInfo.Find(3, New GBasic.GBString("")) AndAlso System.IO.File.Exists(letterInfo.TemplatePath.Value) Then
                txtTemplate3.Text = System.IO.Path.GetFileName(letterInfo.TemplatePath.Value)
            End If

            'show path of lang2 if activated
            If Lang2Activated Then
                ' The second language is looked up as template 1 under the "_LG2_" key, and only
                ' its directory is shown in txtSub2.
                letterInfo = New GInvoicing.GletterConfig
                If letterInfo.Find(1, New GBasic.GBString("_LG2_")) AndAlso System.IO.File.Exists(letterInfo.TemplatePath.Value) Then
                    txtSub2.Text = System.IO.Path.GetDirectoryName(letterInfo.TemplatePath.Value)
                End If
            End If
        Else
            DunningAllowed = False
        End If

        ' The store folder text is shown only when invoice storing is on; otherwise the box is
        ' emptied even if a folder is stored.
        chkStoreInvoice.Checked = GI.IConfig.StoreInvoice.Value
        If GI.IConfig.StoreInvoice.Value Then
            txtStoreFolder.Text = GI.IConfig.StoreFolder.Value
        Else
            txtStoreFolder.Text = String.Empty
        End If

        ' The combos and grids are loaded after the scalar settings, with the payment rule, start
        ' date and information grids filled in that order.
        LoadComboAccount()
        ' affectation des valeur dans la ligne combo
        LoadComboCashDeskModel()
        ' affectation des valeur dans la ligne combo
        LoadPrintersCombo()
        '--------------------------------------------------------------------------------------------
        'Chargement de la grille de régles de payement
        LoadListPay()

        LoadListStart()

        LoadListIC()

        '----------------------------------------------------------------------------------------
        LoadMessage()

        ' LoadMessage addresses tab pages by index up to 8, so the dunning tab is removed only
        ' after it has run; removing it first would shift or shrink the indices it relies on.
        If DunningAllowed = False Then
            SSTabFAC.TabPages.Remove(_SSTabFAC_TabPage8)
        End If

        '---------------------------------------------------------------------------------------------------------------------------
        'recuperer l'utisateur

        If GGlobal.UI.User.Value <> "" Then mskUser.Text = GGlobal.UI.User.Value

        cal = False

        'suppression des superpositions de lignes sur ListStart
        ListStart.RowHeight = 0
        ListPay.RowHeight = 0

        Me.Cursor = System.Windows.Forms.Cursors.Default
        ' Modify is cleared after every control has been filled, so any change recorded while
        ' filling is discarded before the user starts editing.
        Modify = False


        frmLoaded = True

        ' The current size becomes the minimum, so the form cannot be shrunk below the size it has
        ' after centring.
        Me.MinimumSize = Me.Size


        ' UpdateContext runs last, after frmLoaded is True and all controls hold their loaded
        ' values.
        UpdateContext()

    End Sub

    ''' <summary>
    ''' Collects the distinct, non-empty nationalities of the company's contract customers. If there
    ''' are none, the second language controls are disabled and Lang2Activated is False. Otherwise,
    ''' for nationalities "A", "A", "B" and "", the set is {A, B}. With a letter language defined
    ''' only for A, A's NAT info item goes to lstIn and B's to lstOut.
    ''' </summary>
    Private Sub InitLists()
        ' The dictionary is used as a set: key and value are always the same nationality string.
        Dim dicoLangInGcreditCust As New Dictionary(Of String, String)

        Dim listGConreactCust As New List(Of GData.GContractCustomer)

        ' When the lookup fails or returns no customers, the dictionary stays empty and the second
        ' language is switched off below.
        Dim isOK As Boolean = GData.GDataGlobal.GD.FindAllContractCustomer(GGlobal.UI.Company.Code, listGConreactCust)

        If isOK AndAlso listGConreactCust IsNot Nothing AndAlso listGConreactCust.Count > 0 Then
            For Each cont As GData.GContractCustomer In listGConreactCust
                If Not String.IsNullOrEmpty(cont.Nationality.Value) Then
                    ' The ContainsKey test is needed because Dictionary.Add throws on a duplicate
                    ' key, and many customers share a nationality.
                    If Not dicoLangInGcreditCust.ContainsKey(cont.Nationality.Value) Then
                        dicoLangInGcreditCust.Add(cont.Nationality.Value, cont.Nationality.Value)
                    End If
                End If
            Next
        End If

        If dicoLangInGcreditCust.Count = 0 Then
            'no language in Gcredit customer disable the field and do mot treat lang 2
            lstIn.Enabled = False
            lstOut.Enabled = False
            cmdAdd.Enabled = False
            cmdDel.Enabled = False
            txtSub2.Enabled = False
            cmdSub2.Enabled = False
            Lang2Activated = False
        Else
            ' Lang2Activated becomes True as soon as at least one customer nationality exists,
            ' even if none of them has a letter language yet.
            Lang2Activated = True
            'load language not activated for letter use in combo  out
            'load language activated for letter use in combo in
            Dim dicoLangletter As Dictionary(Of String, GInvoicing.GLanguage) = GInvoicing.GInvoicingGlobal.GI.GetAllLanguage(GGlobal.UI.Company.Code)

            If dicoLangInGcreditCust IsNot Nothing AndAlso dicoLangInGcreditCust.Count > 0 Then
                For Each lang As String In dicoLangInGcreditCust.Values
                    Dim natinfoList As New GData.GInfoListItem

                    GData.GDataGlobal.GD.FindInfoListItem(GGlobal.UI.Company.Code, New GBasic.GBString("NAT"), New GBasic.GBString(lang), natinfoList)

                    ' If GetAllLanguage returns Nothing, every nationality is placed in lstOut.
                    If dicoLangletter IsNot Nothing AndAlso dicoLangletter.ContainsKey(lang) Then
                        lstIn.Items.Add(New GBasic.GItem(natinfoList.Code.Value, natinfoList.CompanyCode.Value, natinfoList.Label.Value))
                    Else
                        lstOut.Items.Add(New GBasic.GItem(natinfoList.Code.Value, natinfoList.CompanyCode.Value, natinfoList.Label.Value))
                    End If
                Next
            End If
        End If

    End Sub
    ''' <summary>
    ''' Checks if model are copied
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckIfModelAreCopied()
        ' lang2Folder stays empty unless Lang2Activated is True, and it is only used under that
        ' same flag.
        Dim lang2Folder As String = String.Empty

        ' The template folder is txtRoot or, when that is empty, the default path, and it is
        ' created if missing before any copy.
        If Not System.IO.Directory.Exists(GetGPathTemplateFolder()) Then
            System.IO.Directory.CreateDirectory(GetGPathTemplateFolder())
        End If

        'Add lang2 only if activated
        If Lang2Activated Then
            lang2Folder = System.IO.Path.Combine(GetGPathTemplateFolder(), "Lang2")
            If Not System.IO.Directory.Exists(lang2Folder) Then
                System.IO.Directory.CreateDirectory(lang2Folder)
            End If
        End If

        ' The model files are listed from the model letter folder; Directory.GetFiles throws if
        ' that folder does not exist, and a three-character "*.dot" pattern also matches longer
        ' extensions that start with .dot.
        Dim filePaths As String() = GetGPathTemplateFiles()

        For Each filePath As String In filePaths

            'copy modele document
            Dim fileName As String = (New System.IO.FileInfo(filePath)).Name
            ' When CopyFile returns False the method exits at once, so files after that one are
            ' not copied to either folder, while earlier copies stay in place.
            If Not GBasic.GBasicGlobal.GB.CopyFile(filePath, System.IO.Path.Combine(GetGPathTemplateFolder(), fileName), False) Then
                Exit Sub
            End If

            If Lang2Activated Then
                ' Each model file is copied to the language 2 folder right after the main folder,
                ' so a failure here also stops the main copy of the remaining files.
                If Not GBasic.GBasicGlobal.GB.CopyFile(filePath, System.IO.Path.Combine(lang2Folder, fileName), False) Then
                    Exit Sub
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The result depends on txtRoot at call time: its text wins, and only an empty box falls back
    ''' to GCurrentPath combined with ROOTDIR.
    ''' </summary>
    Private Function GetGPathTemplateFolder() As String
        If String.IsNullOrEmpty(txtRoot.Text) Then Return System.IO.Path.Combine(GBasic.GBasicGlobal.GB.GCurrentPath, ROOTDIR)
        Return txtRoot.Text
    End Function
    Private Function GetModelTemplateFolder() As String
        ' The model templates always come from "Model\Letter" under G7Path, independent of
        ' txtRoot.
        Return System.IO.Path.Combine(GBasic.GBasicGlobal.GB.G7Path, "Model\Letter")
    End Function
    ''' <summary>
    ''' Gets path of *.dot from model folder
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetGPathTemplateFiles() As String()
        ' Only files matching "*.dot" in the model folder are returned, as full paths.
        Dim folder As String = GetModelTemplateFolder()
        Return System.IO.Directory.GetFiles(folder, "*.dot")
    End Function

    Private Sub LoadMessage()
        Dim res As Boolean
        Dim TInfoList As New GData.GInfoList
        ' Sets the form caption and every label from message group 3 or the global translator, so
        ' captions follow the current language rather than the designer text.
        Text = GGlobal.MMessage.FindMessage(3, 0) ''Configuration globale de l'application


        ' Sheet General Information
        cmdCancel.Text = GUI.GUIGlobal.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)
        cmdOK.Text = GUI.GUIGlobal.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
        cmdHelp.Text = GUI.GUIGlobal.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EHelp)
        cmdSearch.Text = "..."
        lblLogo.Text = GGlobal.MMessage.FindMessage(3, 3)
        dt = GGlobal.MMessage.FindMessage(3, 5) & " ..."


        'Sheet Billing
        SSTabFAC.TabPages.Item(0).Text = GGlobal.MMessage.FindMessage(3, 47)  ''Paramètres Factures
        ' Tab pages are captioned by index, including page 8, which is why the dunning tab must
        ' still exist while this runs.
        SSTabFAC.TabPages.Item(1).Text = GGlobal.MMessage.FindMessage(3, 48)  ''Paramètres Règlement - Avoir
        SSTabFAC.TabPages.Item(2).Text = GGlobal.MMessage.FindMessage(3, 49)  ''Paiements
        SSTabFAC.TabPages.Item(3).Text = GGlobal.MMessage.FindMessage(3, 50)  ''Démarrages
        SSTabFAC.TabPages.Item(4).Text = GGlobal.MMessage.FindMessage(3, 91)  ''Redescription
        SSTabFAC.TabPages.Item(8).Text = GGlobal.MMessage.FindMessage(3, 7)  'Lettre de relance 19/03/2010
        SSTabFAC.TabPages.Item(5).Text = GGlobal.MMessage.FindMessage(3, 8)  'Sommaire d'opération

        'Sheet payment
        SSTabFAC.TabPages.Item(6).Text = GGlobal.MMessage.FindMessage(3, 141) 'Paiement

        'Sheet Others
        SSTabFAC.TabPages.Item(7).Text = GGlobal.MMessage.FindMessage(3, 151) 'Autre


        'Sheet Billing
        '  Gestion des dates de payement 
        FraInfo.Text = GGlobal.MMessage.FindMessage(3, 51) ''Information
        FraComp.Text = GGlobal.MMessage.FindMessage(3, 52) ''Compagnie
        fraCC.Text = GGlobal.MMessage.FindMessage(3, 53)
        FraDetail.Text = GGlobal.MMessage.FindMessage(3, 54)

        ''- Compagnie
        ''------------

        chkICName.Text = GGlobal.MMessage.FindMessage(3, 55) ''Compagnie
        chkICRef.Text = GGlobal.MMessage.FindMessage(3, 56) ''Référence compagnie
        chkICActivityCode.Text = GGlobal.MMessage.FindMessage(3, 57) ''Code Activité Compagnie
        chkICLegalStatus.Text = GGlobal.MMessage.FindMessage(3, 58) ''Statut légal Compagnie
        chkICTaxID.Text = GGlobal.MMessage.FindMessage(3, 135)
        chkICCapital.Text = GGlobal.MMessage.FindMessage(3, 59) ''Capital Compagnie
        chkICCoord.Text = GGlobal.MMessage.FindMessage(3, 60) ''Adresse Compagnie

        chkICAccount.Text = GGlobal.MMessage.FindMessage(3, 61) ''Compte comptable Compagnie

        ''- Client
        ''--------
        chkICCRef.Text = GGlobal.MMessage.FindMessage(3, 62) ''Référence client
        chkICCActivityCode.Text = GGlobal.MMessage.FindMessage(3, 57)
        chkICCLegalStatus.Text = GGlobal.MMessage.FindMessage(3, 64) ''statut légal
        chkICCDateOfPay.Text = GGlobal.MMessage.FindMessage(3, 65)  ''Date de prélèvement
        chkICCDateOfPayType.Text = GGlobal.MMessage.FindMessage(3, 66) ''Type de prélèvement
        chkICCBillingPeriod.Text = GGlobal.MMessage.FindMessage(3, 67) ''Périodicité de facturation
        chkICCLimitOfPayment.Text = GGlobal.MMessage.FindMessage(3, 68) ''Limite de paiement
        chkICCPaymentType.Text = GGlobal.MMessage.FindMessage(3, 69) ''Type de paiement
        chkICCTaxID.Text = GGlobal.MMessage.FindMessage(3, 135)

        ''- Décompte
        '' ---------
        If GGlobal.UI.Company.UseTax.Value Then
            ' The detail option captions use one set of messages when the company uses tax and a
            ' different set when it does not.
            OptVoucher.Text = GGlobal.MMessage.FindMessage(3, 70)  ''Compte
            optDate.Text = GGlobal.MMessage.FindMessage(3, 71)  ''date
            optRef.Text = GGlobal.MMessage.FindMessage(3, 72)  ''référence compagnie
        Else
            OptVoucher.Text = GGlobal.MMessage.FindMessage(3, 136)  ''Compte
            optDate.Text = GGlobal.MMessage.FindMessage(3, 137)  ''date
            optRef.Text = GGlobal.MMessage.FindMessage(3, 138)  ''référence compagnie
        End If

        ''- Modèle
        ''--------
        lblcumul.Text = GGlobal.MMessage.FindMessage(3, 80) ''Niveau de regroupement
        lblModel.Text = GGlobal.MMessage.FindMessage(3, 81)

        ''- Totaux
        ''--------
        FraTOTAL.Text = GGlobal.MMessage.FindMessage(3, 82) ''Montants cumulés
        chkTTCarryOver.Text = GGlobal.MMessage.FindMessage(3, 83) ''Montats reportés
        chkPTotals.Text = GGlobal.MMessage.FindMessage(3, 84)

        ''- Code et Numerotation
        ''----------------------
        lblCodeFac.Text = GGlobal.MMessage.FindMessage(3, 85)
        lblCodeReg.Text = GGlobal.MMessage.FindMessage(3, 86)
        lblCodeCredit.Text = GGlobal.MMessage.FindMessage(3, 87)
        lblAccount.Text = GGlobal.MMessage.FindMessage(3, 88)

        ''- More Info
        ''----------------------
        chkMoreInfo.Text = GGlobal.MMessage.FindMessage(3, 93)
        LblMargin.Text = GGlobal.MMessage.FindMessage(3, 140)
        lblFacLogo.Text = GGlobal.MMessage.FindMessage(3, 146)
        cmdBrowse.Text = GGlobal.MMessage.FindMessage(3, 144)
        cmdDelete.Text = GUI.GUIGlobal.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EDelete)
        lblFormat.Text = GGlobal.MMessage.FindMessage(3, 145)


        ''- null invoice
        fraNullInvoice.Text = GGlobal.MMessage.FindMessage(3, 97) & " " & GData.GDataGlobal.GD.MainCurrency.CodeAlpha.Value
        chkNullInvoiceCancel.Text = GGlobal.MMessage.FindMessage(3, 132)
        chkNullInvoiceFree.Text = GGlobal.MMessage.FindMessage(3, 133)
        chkNullInvoiceSalePay.Text = GGlobal.MMessage.FindMessage(3, 134)
        optShowNegativeAmount.Text = GGlobal.MMessage.FindMessage(3, 122)
        optShowPositiveAmount.Text = GGlobal.MMessage.FindMessage(3, 123)
        fraNegativeInvoice.Text = GGlobal.MMessage.FindMessage(3, 121)
        chkTax.Text = GGlobal.MMessage.FindMessage(3, 99)
        chkHT.Text = GGlobal.MMessage.FindMessage(3, 98)
        chkTaxCashing.Text = GGlobal.MMessage.FindMessage(3, 139)

        'Lettre de relance attention 19/03/2010
        lblDuplicate.Text = GGlobal.MMessage.FindMessage(3, 106)

        lblCashDeskModel.Text = GGlobal.MMessage.FindMessage(3, 113) ''Caddie program    0k
        lblUser.Text = GGlobal.MMessage.FindMessage(3, 114)   '' user name


        'la grille des règles de paiement
        'Selon le guide 7 les payement sont définis par une propriétés, pas par type de MOP
        '2013/08/29 -> no more PIL

        res = GData.GDataGlobal.GD.FindInfoList(GGlobal.UI.Company.Code, New GBasic.GBString(GData.GDataGlobal.GD.GetSystemInfoList(GData.GDeclaration.EInfoListType.GPaymentType).Code), TInfoList)
        ' The payment grid's first column header takes the label of the system payment type info
        ' list just read into TInfoList.
        ListPay.Columns.Item(XLAB).Caption = TInfoList.Label.Value ''Mode de payement
        ListPay.Columns.Item(XVAL).Caption = GGlobal.MMessage.FindMessage(3, 90)  ''Délais
        'grille des démarrages
        '2013/08/29 -> no more PIL

        res = GData.GDataGlobal.GD.FindInfoList(GGlobal.UI.Company.Code, New GBasic.GBString(GData.GDataGlobal.GD.GetSystemInfoList(GData.GDeclaration.EInfoListType.GStartDate).Code), TInfoList)

        ' TInfoList is reused, so each grid caption must be read right after its own FindInfoList
        ' call, before the next lookup overwrites it.
        ListStart.Columns.Item(YLAB).Caption = TInfoList.Label.Value ''Type de démarrages
        ListStart.Columns.Item(YVAL).Caption = GGlobal.MMessage.FindMessage(3, 92)  ''Délais
        'grille des Informations 
        ListIC.Columns.Item(CICGroup).Caption = GGlobal.MMessage.FindMessage(3, 94) ''Colonne
        ListIC.Columns.Item(CICCODE).Caption = GGlobal.MMessage.FindMessage(3, 95) ''Description Informations
        ListIC.Columns.Item(CICNUM).Caption = GGlobal.MMessage.FindMessage(3, 96) ''Libellé par défaut
        '----------------------------------------

        'Libellé de l'email
        lblMailBody.Text = GGlobal.MMessage.FindMessage(3, 143)
        lblExpMail.Text = GGlobal.MMessage.FindMessage(3, 142)

        '19/03/2010
        lblTemplate1.Text = GGlobal.MMessage.FindMessage(3, 148)
        lblTemplate2.Text = GGlobal.MMessage.FindMessage(3, 149)
        lblTemplate3.Text = GGlobal.MMessage.FindMessage(3, 150)
        lblPrinter.Text = GGlobal.MMessage.FindMessage(3, 147)

        '2013/05/09

        lblRoot.Text = GGlobal.MMessage.FindMessage(3, 153)
        '2013/06/03
        lblSub2.Text = GGlobal.MMessage.FindMessage(3, 154)

        '2013/06/14
        'lang2 
        lblLang1.Text = GGlobal.MMessage.FindMessage(3, 155)
        lblLang2.Text = GGlobal.MMessage.FindMessage(3, 156)

        ' FilterString ends with "(*.dot)", the same extension pattern GetGPathTemplateFiles uses
        ' for the model templates.
        FilterString = GGlobal.MMessage.FindMessage(3, 152) & " (*.dot)"

        grpStorePdf.Text = GGlobal.MMessage.FindMessage(3, 157)
        chkStoreInvoice.Text = GGlobal.MMessage.FindMessage(3, 158)
        lblStoreFolder.Text = GGlobal.MMessage.FindMessage(3, 159)

    End Sub
End Class
