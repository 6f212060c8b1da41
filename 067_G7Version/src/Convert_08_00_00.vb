''' <summary>
''' Writes into the GUI sale INIs the OpenCurrentClient Tape entry (2,72) and the path of the
''' message database for the cash desk service. It also writes six DefaultPads entries, each naming
''' the pad for one area: cash desk, additional products, payment admin, reports, data carrier and
''' shift history.
''' </summary>
Module Convert_08_00_00
    Public Sub Conversion_08_00_00()
        Call UpdateAllGuiSaleIni(AddressOf UpdateGuiSaleIni)
    End Sub
    Private Sub UpdateGuiSaleIni(ByVal VConfig As GBasic.GConfig)
        'autre accessoire CurrentClient
        VConfig.WriteString("Tape", "OpenCurrentClient", "(2,72)")
        ' Used by GMGCashDeskService
        VConfig.WriteString("Database", "MessageForCashDeskService", "Message\GMGCashDeskService.mdb")

        'New default pads added 
        VConfig.WriteString("DefaultPads", "CashDesk", "CashDeskPad")
        VConfig.WriteString("DefaultPads", "AdditionalProducts", "AdditionalDataPad")
        VConfig.WriteString("DefaultPads", "PaymentAdmin", "PaymentsPadCustom")
        VConfig.WriteString("DefaultPads", "Report", "ReportsPad")
        VConfig.WriteString("DefaultPads", "DataCarrier", "DataCarrierViewPad")
        VConfig.WriteString("DefaultPads", "ShiftHistory", "ShiftHistoryPad")
    End Sub
End Module
