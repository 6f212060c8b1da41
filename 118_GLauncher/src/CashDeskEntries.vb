Option Strict Off
Option Explicit On
Imports GBasic
Imports GDevice
Imports GDriverFactory

''' <summary>
''' The launcher's entries for the cash desk's parts missing from the suite: its device settings
''' and customer display, its payment terminal, its sale screen's rental window, the replay of the
''' query queue and the administration's clearing of the control of sales.
''' </summary>
Friend Module CashDeskEntries

    ''' <summary>The caption OK (or Cancel) of the suite's windows as the message that the job went well (or was refused).</summary>
    Private Sub ShowResult(ByVal Title As String, Optional ByVal Detail As String = "", Optional ByVal Message As GUI.GDeclaration.EGGUIDglobalMessages = GUI.GDeclaration.EGGUIDglobalMessages.EOK)
        MsgBox(GUI.GUIGlobal.GU.Translator.GetGlobalMessage(Message).Replace("&", "") & Detail, If(Message = GUI.GDeclaration.EGGUIDglobalMessages.EOK, MsgBoxStyle.Information, MsgBoxStyle.Exclamation), Title)
    End Sub

    ''' <summary>
    ''' GDevice Printer|Reader N: the device settings' configure-and-test window of that device of
    ''' LocalIni's GDevice.ini; GDevice Display Line1 [Line2]: the two lines on the customer display
    ''' ([Display]) until the message that follows is closed.
    ''' </summary>
    Friend Sub Device(ByVal Args() As String)
        If Args.Length < 3 OrElse Not GDeviceGlobal.GDev.Init() Then
            GUI.GErrorMessage.Display(GDeviceGlobal.GDev.Error)
            Exit Sub
        End If
        Dim Ok As Boolean
        Dim Err As GError = GDeviceGlobal.GDev.Error
        Err.Clear()
        GBasicGlobal.GB.Error.Clear()
        Select Case Args(1).ToUpperInvariant()
            Case "PRINTER"
                Dim Printer As GPrinter = GPrinter.GetPrinter(CInt(Val(Args(2))))
                If Printer Is Nothing Then Err.InitWithString(GRequest.GetStatus(ERequestStatus.UnknownDevice), EErrorLevel.EError, "GLauncher", "Device", Args(2))
                Ok = Printer IsNot Nothing AndAlso GPrinterFactory.InitPrinterDriver(Printer)
                If Ok Then Printer.PrinterDriver.ConfigureAndTest(True) : Printer.PrinterDriver.Dispose()
            Case "READER"
                Dim Reader As GReader = GReader.GetReader(CInt(Val(Args(2))))
                If Reader Is Nothing Then Err.InitWithString(GRequest.GetStatus(ERequestStatus.UnknownDevice), EErrorLevel.EError, "GLauncher", "Device", Args(2))
                Ok = GReaderFactory.InitReaderDriver(Reader)
                If Ok Then Reader.ReaderDriver.ConfigureAndTest(True) : Reader.ReaderDriver.Dispose()
            Case "DISPLAY"
                Dim Display As GDisplay = GDeviceGlobal.GDev.Display
                Ok = GDisplayFactory.InitDisplayDriver(Display) AndAlso Display.DisplayDriver.Display(Args(2), If(Args.Length > 3, Args(3), ""))
                If Ok Then ShowResult(Display.Name)
                If Display.DisplayDriver IsNot Nothing Then Display.DisplayDriver.Dispose()
        End Select
        ' A driver that did not open tells why on GDev.Error, or on GB.Error for its own settings.
        If Not Ok Then GUI.GErrorMessage.Display(If(Err.message.Message = "", GBasicGlobal.GB.Error, Err), True, String.Join(" ", Args))
    End Sub

    ''' <summary>
    ''' GTIngenico Port Data: the payment Data (the terminal's message) on the terminal of COMPort,
    ''' as the cash desk does it: the terminal's wait window, with its Cancel, until it answers.
    ''' </summary>
    Friend Sub Payment(ByVal Args() As String)
        If Args.Length < 3 Then Exit Sub
        Dim Desk As New frmMain With {.Text = "GTIngenico"}
        AddHandler Desk.Shown, Sub()
                                   Using Terminal As New GTIngenico.GGTIngenico()
                                       GBasicGlobal.GB.Error.Clear()
                                       If Not Terminal.Init(CShort(Val(Args(1)))) Then
                                           ' A port that does not open, the driver has told itself.
                                           If GBasicGlobal.GB.Error.message.Message <> "" Then GUI.GErrorMessage.Display(GBasicGlobal.GB.Error)
                                       ElseIf Terminal.Debit(Args(2), True) Then
                                           ShowResult(Desk.Text)
                                       Else
                                           ShowResult(Desk.Text, "", GUI.GDeclaration.EGGUIDglobalMessages.ECancel)
                                       End If
                                   End Using
                                   Desk.Close()
                               End Sub
        Application.Run(Desk)
    End Sub

    ''' <summary>
    ''' DrariRia: the sale screen's rental window (new and additional rental, return, return without
    ''' badge, deposits), the badge read and coded on the keycard print support of the customers'
    ''' card system by this machine's printing task; the sale screen then codes on the badge the
    ''' rentals still rented of a badge read or a new rental (returned ones leave it), writes the new
    ''' rentals, and settles the rentals returned to stock (ReturnArticle), when paid the earlier
    ''' returns (PaymentArticle), and the exchanged articles the window counted (TerminateExchange).
    ''' </summary>
    Friend Sub Rental()
        GBasicCS.HandleException.ActivateExceptionHandler()
        Dim Rent As DrariRia.GDrariRia = New DrariRia.GRentGlobal().GRent
        If Not Rent.Init(Company.Code, False) OrElse Not GGCardSystem.GGCardSystemGlobal.GGCS.Init() Then
            GUI.GErrorMessage.Display(GBasicGlobal.GB.Error)
            Exit Sub
        End If
        Rent.Cashier = Cashier
        Rent.BadgeRentals = New DrariRia.GCollectionGRental
        Rent.ReturnRentals = New DrariRia.GCollectionGRental
        Rent.ExchangeRentals = New DrariRia.GCollectionGRental
        Dim CardSystem As New GGCardSystem.GCardSystem
        CardSystem.Find(Company.Code, GGCLient.GGCLientGlobal.GGC.CConfig.CardSystemCode.Value)
        Dim Badge As GData.GPrintSupport = GData.GPrintSupport.FindValidPrintSupport(Company.Code.Value, CardSystem.ViewSupportCode.Value, GDevice.GDeclaration.SupportTypeEnum.KeycardReaderWriter)
        Rent.SetCodeDecodeParameter(Badge)
        If Badge IsNot Nothing AndAlso Not GTskPrinting.StartTskPrinting() Then GUI.GErrorMessage.Display(GDeviceGlobal.GDev.Error)
        Dim Sale As New frmMain With {.Text = "DrariRia"}
        AddHandler Sale.Shown, Sub()
                                   Rent.ShowMainRental(Sale, AddressOf StandardReqPriceGroup, AddressOf PriceGroupOfContractCustomer, AddressOf FindTicketShortcutKey)
                                   ' After a new rental or a badge read, the badge is coded again with the window's rentals: CodeRental writes those still rented, so returned ones leave it. If coding fails, nothing is written. At a site with no badge coder, the badge takes the customer's code.
                                   Dim NewRentals As List(Of DrariRia.GRental) = Rent.BadgeRentals.Cast(Of DrariRia.GRental)().Where(Function(r) Not r.IsOnBadge AndAlso r.InternalRef.Value = 0).ToList()
                                   Dim Request As New GRequest
                                   If Badge IsNot Nothing AndAlso (NewRentals.Count > 0 OrElse Rent.BadgeRentals.Cast(Of DrariRia.GRental)().Any(Function(r) r.IsOnBadge)) AndAlso Not (Rent.CodeRental(True, Rent.BadgeRentals, Request) AndAlso Request.Status = ERequestStatus.Ok) Then
                                       GUI.GErrorMessage.Display(GDeviceGlobal.GDev.Error, True, GRequest.GetStatus(Request.Status))
                                   Else
                                       For Each Returned As DrariRia.GRental In Rent.BadgeRentals
                                           If NewRentals.Contains(Returned) Then
                                               If Badge Is Nothing Then Returned.BadgeNumber.Value = Returned.ClientCode.Value
                                               If Not Returned.AddNew(True) Then GUI.GErrorMessage.Display(Rent.Error)
                                           End If
                                           If Returned.State = DrariRia.GDeclaration.ERentState.ERSStock AndAlso Not Returned.ReturnArticle(Rent.returnWithPayment, True) Then GUI.GErrorMessage.Display(Rent.Error)
                                       Next
                                       ' A paid return also pays the customer's earlier returns, which the window counted in what remained to pay (PaymentArticle archives them).
                                       If Rent.returnWithPayment.Value Then
                                           For Each Earlier As DrariRia.GRental In Rent.ReturnRentals.Cast(Of DrariRia.GRental)().Where(Function(r) r.State = DrariRia.GDeclaration.ERentState.ERSStock).Except(Rent.BadgeRentals.Cast(Of DrariRia.GRental)())
                                               If Not Earlier.PaymentArticle(True) Then GUI.GErrorMessage.Display(Rent.Error)
                                           Next
                                       End If
                                       ' The exchanges the window counted (Calculate) are settled as the return is (TerminateExchange).
                                       For Each Exchanged As DrariRia.GRental In Rent.ExchangeRentals.Cast(Of DrariRia.GRental)().Where(Function(r) r.Calculate.Value)
                                           If Not Exchanged.TerminateExchange(Rent.returnWithPayment, True) Then GUI.GErrorMessage.Display(Rent.Error)
                                       Next
                                   End If
                                   Sale.Close()
                               End Sub
        Application.Run(Sale)
    End Sub

    ''' <summary>
    ''' The sale screen's list of price groups for the rental window's combo (tCode, CodeLabel):
    ''' the company's, but the reserved one, as GData lists them (FindAllPriceGroup).
    ''' </summary>
    Private Function StandardReqPriceGroup(ByVal CompanyCode As GBString) As String
        Return "SELECT ltrim(rtrim(Code)) AS tCode, Code+' '+Label AS CodeLabel FROM PriceGroup WHERE CompanyCode" & CompanyCode.VBtoSQLEgal() &
            " AND (Code" & GData.GDataGlobal.GD.ReservedPriceGroup.VBtoSQLDiff() & " OR Code IS NULL) ORDER BY Code"
    End Function

    ''' <summary>The price groups of the contract customer's contract, GData's list with its code named tCode.</summary>
    Private Function PriceGroupOfContractCustomer(ByVal ContractCustomer As GData.GContractCustomer) As String
        Return GData.GDataGlobal.GD.MakeReqPriceGroupOfContractCustomer(ContractCustomer.CompanyCode, ContractCustomer.Code).Replace(" AS CCode,", " AS tCode,")
    End Function

    ''' <summary>The ticket of a shortcut key: the suite's data holds no ticket shortcut keys, so no key gives one.</summary>
    Private Function FindTicketShortcutKey(ByVal KeyCode As Short, ByVal Shift As Short, ByRef TicketCode As String) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' GGQuery: runs the statements queued in query mode, oldest first, each on its DSN, and takes
    ''' each from the queue once it ran; a statement that fails stops the replay and stays queued.
    ''' </summary>
    Friend Sub ReplayQueries()
        Dim GGQ As GGQuery.GGGQuery = New GGQuery.GGQGlobal().GGQ
        If Not GGQ.Init() Then
            GUI.GErrorMessage.Display(GBasicGlobal.GB.Error)
            Exit Sub
        End If
        Dim Query As New GGQuery.GQuery
        Dim Done As Integer
        Do While GGQ.FindFiFoQuery(Query)
            Dim Target As New GMDB()
            Dim Ok As Boolean = Target.Init(Query.DSN.Value) AndAlso Target.ExecuteQuery(Query.Query.Value)
            Target.Dispose()
            If Not Ok OrElse Not Query.Delete(True) Then
                GUI.GErrorMessage.Display(GBasicGlobal.GB.Error, True, Query.DSN.Value & " " & Query.Query.Value)
                Exit Sub
            End If
            Done += 1
        Loop
        ShowResult("GGQuery", " (" & Done & ")")
    End Sub

    ''' <summary>
    ''' GAdmin reset CashDesk: the control rows of the other cash desks go; GAdmin delete CashDesk
    ''' Model User Position Date: that cash state goes from the control and the sale screen's control.
    ''' </summary>
    Friend Function ClearControlSale(ByVal Control As GAdmin.GControlSale, ByVal Args() As String) As Boolean
        If Args(1).ToLowerInvariant() = "reset" Then Return Control.ResetControlSale(Company.Code, New GBString(Args(2)))
        If Args.Length < 7 Then Return False
        Dim State As New GAdmin.GCCashState()
        State.CashDeskCode.Value = Args(2)
        State.CashDeskModelCode.Value = Args(3)
        State.UserCode.Value = Args(4)
        State.PositionNumber = CInt(Val(Args(5)))
        State.AccountingDate.Value = CDate(Args(6))
        Return Control.DeleteCCashState(Company.Code, State)
    End Function

End Module
