Imports GAutomat
''' <summary>The kiosk's configuration and its sale loop.</summary>
Module GCycle
    Public bSBCard As Boolean
    Public bUseTPE As Boolean
    Public bMoneticMag As Boolean
    Public bMoneticKC As Boolean

    ''' <summary>
    ''' Reads the kiosk's configuration file (CONFIG: on the command line, else
    ''' GPath\INI\SkiBadgeNet.ini) into Cfg and the devices' flags.
    ''' </summary>
    Public Sub ReadConfig()
        Dim GB As GBasic.GGBasic = GBasic.GBasicGlobal.GB
        If strConfigAutomat = "" AndAlso GB.Init(True) Then strConfigAutomat = GB.GPath & "\INI\SkiBadgeNet.ini"
        Dim config As New GBasic.GConfig(strConfigAutomat)
        Dim printer As Integer
        config.ReadString("Automat", "Company", "", Cfg.CompanyCode)
        config.ReadString("Automat", "User", "", Cfg.UserCode)
        config.ReadString("Automat", "Password", "", Cfg.Password)
        config.ReadString("Automat", "CashDesk", "", Cfg.CashDeskCode)
        config.ReadString("Automat", "PriceGroup", "", Cfg.PriceGroupCode)
        config.ReadString("Automat", "PaymentType", "", Cfg.PaymentTypeCode)
        config.ReadBoolean("Automat", "DynamicPricing", False, Cfg.DynamicPricingMode)
        config.ReadInteger("Automat", "PrinterType", 0, printer)
        Cfg.PrinterType = CType(printer, GAutomat.GDeclaration.EAutPrinterType)
        config.ReadInteger("Automat", "Feeders", 1, Cfg.Feeders)
        config.ReadString("Automat", "FiscalDevice", "", Cfg.FiscalDevice)
        config.ReadBoolean("Devices", "SBCard", False, bSBCard)
        config.ReadBoolean("Devices", "TPE", False, bUseTPE)
        config.ReadBoolean("Devices", "MoneticMag", False, bMoneticMag)
        config.ReadBoolean("Devices", "MoneticKC", False, bMoneticKC)
    End Sub

    ''' <summary>
    ''' The sale loop: each cycle shows the ticket choice for today; the ticket chosen is sold, the
    ''' reservation button opens the reservations. Closing the choice ends the loop.
    ''' </summary>
    Public Sub DoCycle()
        CurrentValidityDate = Today
        LoadTickets()
        Do
            CurrentContext = GAutomat.GDeclaration.EContext.eContextTicketChoice
            Select Case frmKiosk.ShowChoice()
                Case DialogResult.OK
                    Sell(CurrentETicket)
                Case DialogResult.Retry
                    CurrentContext = GAutomat.GDeclaration.EContext.eContextReservation
                    ' Produce leaves the order's tickets to its caller.
                    If frmReservation.ShowReservation() = frmReservation.ReservationAction.OK AndAlso Not Aut.ProduceReservation() Then
                        MsgBox("ProduceReservation failed: " & Aut.GetLastError())
                    End If
                Case Else
                    Exit Do
            End Select
        Loop
    End Sub

    ''' <summary>The tickets of the kiosk's price group that have a price today.</summary>
    Private Sub LoadTickets()
        STicketsCurrent = New List(Of GSTicket)
        Dim t As GData.GTicket = Nothing
        Dim found As Boolean = Aut.PriceGroup.FindFirstTicket(t)
        Do While found
            Dim st As New GSTicket(New GTicketInfo(t, Aut.PriceGroup))
            If st.UpdatePrice() Then STicketsCurrent.Add(st)
            found = Aut.PriceGroup.FindNextTicket(t)
        Loop
    End Sub

    ''' <summary>Sells the ticket with its linked products the customer can't leave out.</summary>
    Private Sub Sell(ByVal et As GETicket)
        CurrentContext = GAutomat.GDeclaration.EContext.eContextPayment
        If Not et.UpdateDynamicPrice() OrElse Not et.PrepareSale() Then
            MsgBox("PrepareSale failed: " & Aut.GetLastError())
            Exit Sub
        End If
        For Each lt As GLinkTicket In et.LinkTickets
            If Not lt.LinkOptional Then et.ValidateLinkTicket(lt)
        Next
        If et.ValidateSale() Then NbTicketsSold = CShort(NbTicketsSold + et.QtyAsked)
    End Sub
End Module
