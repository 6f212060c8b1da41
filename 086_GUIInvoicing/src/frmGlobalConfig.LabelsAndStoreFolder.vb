' Holds the global configuration form's numeric identifiers for its labels and controls, and its
' handlers for the entry list and the invoice store folder. Selecting or double-clicking an entry
' in lstIn drives cmdDel, so deletion always goes through that button. The store-invoice check
' box, the folder text box and the browse button all set the shared Modify flag and then call
' UpdateContext. The browse button fills the text box, which also triggers the text-change
' handler.
Partial Friend Class frmGlobalConfig
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Assigns an explicit integer to each label or control identifier; the values skip ranges (for
	''' example 12 to 46), so a new member needs a value that is not already taken.
	''' </summary>
	Private Enum ELabel
        ETitle = 0
        Elbllogo = 3 'Picture 4 company logo
        EcmdSearch = 4 'Command search
		Edt = 5 'The current date
		ESStabIHM = 7 'Interface tab
		ESStabAdjust = 8 'Accounting informations tab
        ' Accounting informations - frame companies 1-4
        ESStabfac1 = 47 'Invoice
        ESStabfac2 = 48 'Credit
        ESStabfac3 = 49 'Regularize
        ESStabfac4 = 50 'Cancel
        EFraInfo = 51
        EfraComp = 52 'Company identification
        Efracc = 53 'Account identification
        EFraDetail = 54 'Specific information
        EchkICName = 55
        echkiCref = 56
        echkiCActivitycode = 57
        echkiCLegalstatus = 58
        echkiCCapital = 59
        echkiCcoord = 60
        echkiCAccount = 61
        echkiCCRef = 62
        echkiCcActivitycode = 63
        echkiCcLegalstatus = 64
        echkiCCDateOfPayment = 65
        echkiCCDateOfPayType = 66
        echkiCCBillingPeriod = 67
        echkiCCLimitOfPayment = 68
        echkiCCPaymentType = 69
        ' Folio numbering
        eOptVoucher = 70
        eoptDate = 71
        eoptRef = 72
        elblcumul = 80
        elblmodel = 81
        efratotal = 82
        echkTTCarryOver = 83 'Force carry overs for adjustment invoice
        echkTTPTotals = 84 'Show totals on invoice
        elblcodefac = 85
        elblCodeReg = 86
        elblCodecredit = 87
        ElblAccount = 88
        EXLab = 89
        EXVal = 90
        ESStabDate = 91 'Lettering tab
        EYVal = 92
        ' Configure most of the settings
        EchkMoreinfo = 93 ' Other informations
        EICGroup = 94
        EICCode = 95
        EICNum = 96
        EchkNullInvoice = 97
        EchkHt = 98
        Echktax = 99
        EchkBInvoice = 100
        EchkPriceGroup = 103
        ElblDuplicate = 106
        EPicture = 107
        ElblCashDeskModel = 113
        ElblUser = 114
        EfraNegativeInvoice = 121 'Negative invoice options frame
        EoptShowNegativeAmount = 122
        EoptShowPositiveAmount = 123
        EErrSameLettering = 131
        EchkNullInvoiceCancel = 132
        EchkNullInvoiceFree = 133
        EchkNullInvoiceSalePay = 134
        echkTaxID = 135
        eOptVoucherNoTax = 136
        eoptDateNoTax = 137
        eoptRefNoTax = 138
        ' Cashing
        EchkTaxCashing = 139
        ELblMargin = 140
        ESStabMail = 141
        ElblMailFrom = 142
        ElblMailBody = 143
        EcmdBrowse = 144
        ElblFormat = 145
        ElblFacLogo = 146
        ElblPrinter = 147
        ElblTemplate1 = 148
        ElblTemplate2 = 149
        ElblTemplate3 = 150
        ESStabDunning = 151
        ElblLetterTemplate = 152
        ElblRoot = 153
        ElblSub2 = 154
        ElblLang1 = 155
        ElblLang2 = 156
        ' Store Invoices
        EgrpStoreInvoice = 157
        EchkStoreInvoice = 158
        ElblStoreFolder = 159
    End Enum
	
    Private Sub lstIn_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstIn.DoubleClick
        ' Only acts when an item is selected, and hands the deletion to cmdDel through
        ' PerformClick, so the double-click and a button click run the same code.
        If lstIn.SelectedIndex <> -1 Then
            cmdDel.PerformClick()
        End If
    End Sub

	Private Sub lstIn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstIn.SelectedIndexChanged
		' Keeps cmdDel enabled only while something is selected; a SelectedIndex of -1 means no
		' selection.
		If lstIn.SelectedIndex = -1 Then
			cmdDel.Enabled = False
		Else
			cmdDel.Enabled = True
		End If
	End Sub

    Private Sub chkStoreInvoice_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStoreInvoice.CheckedChanged
        ' Each change to the check box marks the configuration as modified and refreshes the form
        ' state through UpdateContext.
        Modify = True
        UpdateContext()
    End Sub

    Private Sub cmdBrowseStoreFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseStoreFolder.Click
        ' Reset clears any settings left from an earlier use of the shared dialog, and the start
        ' folder is then set to GCurrentPath.
        FolderBrowserDialog1.Reset()
        FolderBrowserDialog1.SelectedPath = UpgradeSupport.GBasicGBGlobal_definst.GB.GCurrentPath
        ' The text box is set only when the user confirms a folder; after a cancel it keeps its
        ' current value.
        If FolderBrowserDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK AndAlso Not String.IsNullOrEmpty(FolderBrowserDialog1.SelectedPath) Then
            ' If the new path differs from the current text, this assignment also raises
            ' txtStoreFolder_TextChanged.
            txtStoreFolder.Text = FolderBrowserDialog1.SelectedPath
            Modify = True
        End If
        ' Runs whether the dialog was confirmed or cancelled.
        UpdateContext()
    End Sub

    Private Sub txtStoreFolder_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtStoreFolder.TextChanged
        ' Any text change, typed or set by the browse button, marks the configuration as modified
        ' before the refresh.
        Modify = True
        UpdateContext()
    End Sub

End Class
