''' <summary>
''' Migrates GUISale configuration for this conversion step. CopyModelLocal runs first, then one
''' callback edits a GConfig in place: it deletes obsolete keys and sections, renames keys, and
''' writes defaults where a key is missing. Every edit goes through GConfig's DeleteKey,
''' DeleteSection, ReadString and WriteString, and the Boolean that ReadString returns decides
''' whether a default is written. Renames copy the old value before deleting the old key or section,
''' so the value survives the move.
''' </summary>
Module Convert_10_00_00

    Sub Conversion_10_00_00()
        CopyModelLocal("LocalIni", "GDrvDTA.Ini")
        ' UpdateGuiSaleIni is passed as a delegate that takes a GConfig, so UpdateAllGuiSaleIni
        ' decides which files it is applied to.
        UpdateAllGuiSaleIni(AddressOf UpdateGuiSaleIni)
    End Sub

    Private Sub UpdateGuiSaleIni(ByVal VConfig As GBasic.GConfig)
        Dim vValue As String

        'Database
        VConfig.DeleteKey("Database", "MessageForCashDeskService")
        VConfig.WriteString("Database", "GUISale", "guiSale.mdb")

        'Sale
        VConfig.DeleteKey("Sale", "DefaultConsumerCategory")
        VConfig.DeleteKey("Sale", "DefaultProductCategory")
        VConfig.DeleteKey("Sale", "DefaultValidityCategory")

        vValue = String.Empty
        ' Values in the SaleTommorrow section are copied into SaleTomorrow one key at a time. The
        ' old section is deleted only after both reads; deleting it earlier would lose the values.
        If VConfig.ReadString("SaleTommorrow", "Hour", "23:59:59", vValue) Then
            VConfig.WriteString("SaleTomorrow", "Hour", vValue)
        End If

        vValue = String.Empty
        If VConfig.ReadString("SaleTommorrow", "AutoReturn", "0", vValue) Then
            VConfig.WriteString("SaleTomorrow", "AutoReturn", vValue)
        End If
        VConfig.DeleteSection("SaleTommorrow")

        vValue = String.Empty
        ' NoValidityStartDate moves to Sale/DefaultDeposit. The key is removed only when it was
        ' read, so an absent key leaves DefaultDeposit untouched.
        If VConfig.ReadString("SaleTomorrow", "NoValidityStartDate", "", vValue) Then
            VConfig.WriteString("Sale", "DefaultDeposit", vValue)
            VConfig.DeleteKey("SaleTomorrow", "NoValidityStartDate")
        End If

        vValue = String.Empty
        ' From here on, a default is written only when ReadString returns False, so a value that
        ' is already set is kept.
        If Not VConfig.ReadString("Sale", "AllowUpdateClient", "", vValue) Then
            VConfig.WriteString("Sale", "AllowUpdateClient", "1")
        End If
        vValue = String.Empty
        If Not VConfig.ReadString("Sale", "AllowCreateClient", "", vValue) Then
            VConfig.WriteString("Sale", "AllowCreateClient", "1")
        End If
        vValue = String.Empty
        If Not VConfig.ReadString("Sale", "NumOperationByClient", "", vValue) Then
            VConfig.WriteString("Sale", "NumOperationByClient", "2")
        End If
        vValue = String.Empty
        If Not VConfig.ReadString("Sale", "DefaultProduct", "", vValue) Then
            ' Creates DefaultProduct with an empty value when it is missing; an existing value is
            ' left as it is.
            VConfig.WriteString("Sale", "DefaultProduct", "")
        End If

        vValue = String.Empty
        If Not VConfig.ReadString("View", "CancelLinkTicketWithMainTicket", "", vValue) Then
            VConfig.WriteString("View", "CancelLinkTicketWithMainTicket", "1")
        End If

        'Invoicing
        VConfig.DeleteKey("Invoicing", "Report")
        VConfig.DeleteKey("Invoicing", "ReportLight")

        vValue = String.Empty
        If Not VConfig.ReadString("Invoicing", "ReportSmall", "", vValue) Then
            VConfig.WriteString("Invoicing", "ReportSmall", "DesignReport\SSInvoicing.rpt")
        End If

        vValue = String.Empty
        If Not VConfig.ReadString("Invoicing", "PrintDirect", "", vValue) Then
            VConfig.WriteString("Invoicing", "PrintDirect", "0")
        End If
        vValue = String.Empty
        ' A stored "0" counts as missing too: "0" becomes "1", while "3" is kept.
        If Not VConfig.ReadString("Invoicing", "NumberOfCopies", "", vValue) OrElse vValue = "0" Then
            VConfig.WriteString("Invoicing", "NumberOfCopies", "1")
        End If
        vValue = String.Empty
        If Not VConfig.ReadString("Invoicing", "InvoicingWithKCNum", "", vValue) Then
            VConfig.WriteString("Invoicing", "InvoicingWithKCNum", "0")
        End If

        'ActionPad
        VConfig.DeleteSection("ActionPad")

        'DefaultPads
        VConfig.DeleteKey("DefaultPads", "PaymentAdmin")
        VConfig.DeleteKey("DefaultPads", "DataCarrier")
        vValue = String.Empty
        If Not VConfig.ReadString("DefaultPads", "Report", "", vValue) Then
            VConfig.WriteString("DefaultPads", "Report", "ReportsPad")
        End If
        vValue = String.Empty
        If Not VConfig.ReadString("DefaultPads", "ShiftHistory", "", vValue) Then
            VConfig.WriteString("DefaultPads", "ShiftHistory", "ShiftHistoryPad")
        End If
        vValue = String.Empty
        If Not VConfig.ReadString("DefaultPads", "CashDesk", "", vValue) Then
            VConfig.WriteString("DefaultPads", "CashDesk", "CashDeskPad")
        End If
        vValue = String.Empty
        If Not VConfig.ReadString("DefaultPads", "AdditionalProducts", "", vValue) Then
            VConfig.WriteString("DefaultPads", "AdditionalProducts", "AdditionalDataPad")
        End If

        'CustomPads
        VConfig.DeleteKey("CustomPads", "AlphaKeyboard")
        VConfig.DeleteKey("CustomPads", "NumericKeyboard")
        vValue = String.Empty
        ' Product is renamed to Favorite. Its value is carried over when it can be read; otherwise
        ' Favorite is written empty. Product is deleted in both branches.
        If Not VConfig.ReadString("CustomPads", "Product", "", vValue) Then
            VConfig.WriteString("CustomPads", "Favorite", "")
            VConfig.DeleteKey("CustomPads", "Product")
        Else
            VConfig.WriteString("CustomPads", "Favorite", vValue)
            VConfig.DeleteKey("CustomPads", "Product")
        End If
        vValue = String.Empty
        If Not VConfig.ReadString("CustomPads", "Payment", "", vValue) Then
            VConfig.WriteString("CustomPads", "Payment", "")
        End If
    End Sub

End Module
