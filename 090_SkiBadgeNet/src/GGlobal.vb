' Holds the program's shared state and its entry point. Main creates the single GAut instance,
' passes command-line flags and Cfg to it, opens the cash desk and a sale, runs DoCycle, then
' closes the fiscal shift and the sale. The command line must be parsed and ReadConfig run before
' Aut.SetSpecialFlags and Aut.Init, since those calls receive the flags and Cfg. Price lookups
' read ValidityDateForPrice, and ticket objects are shared through fields such as CurrentETicket
' and CurrentLT.
Imports GAutomat

Module GGlobal
    Public Aut As GAutomat.GAut
    Public CurrentValidityDate As Date
    Public bNoPrint As Boolean
    Public bNoAccount As Boolean
    Public strConfigAutomat As String
    Public ForcedCashDeskCode As String
    Public bDTA_V18_CompatibilityMode As Boolean
    ''' <summary>
    ''' Gives the live date and time only when dynamic pricing is on and the validity date is today.
    ''' Date equality includes the time of day, so CurrentValidityDate must hold midnight to match.
    ''' Example: today with dynamic mode gives Date.Now, while tomorrow gives tomorrow's date.
    ''' </summary>
    Public ReadOnly Property ValidityDateForPrice As Date
        Get
            If (CurrentValidityDate = Today) And Cfg.DynamicPricingMode Then
                Return Date.Now
            Else
                Return CurrentValidityDate
            End If
        End Get
    End Property
    Public Cfg As GAutomat.GConfigAutomat = New GAutomat.GConfigAutomat()
    Public NbTicketsSold As Int16
    Public CurrentKCView As GAutomat.ReadKCView
    Public CurrentLanguage As GAutomat.GDeclaration.ELanguageAutomat = GAutomat.GDeclaration.ELanguageAutomat.eFranca
    Public CurrentPriceCategory As GAutomat.GPriceCategory
    Public STicketsCurrent As List(Of GSTicket)
    Public ETickets As Collection
    Public CurrentETicket As GETicket
    Public CurrentLT As GLinkTicket
    Public CurrentContext As GAutomat.GDeclaration.EContext
    Public SBPrinterType As GAutomat.GDeclaration.EAutPrinterType
    Public bUseFeeder2 As Boolean
    Public bUseFeeder1 As Boolean
    Public bUseFeederBoth As Boolean
    '===================================== MAIN ===========================================
    Sub Main()
        ' UBound is the number of processes with this name minus one, so a lone instance gives 0
        ' and a second running copy gives 1, which refuses startup.
        If (UBound(Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)) > 0) Then
            Call MsgBox("Impossible de lancer deux fois ce module", MsgBoxStyle.OkOnly, "Lancement du module refusé")
            Exit Sub
        End If
        Aut = New GAutomat.GAut
        ProcessCommandLine()
        ReadConfig()
        Aut.SetSpecialFlags(ForcedCashDeskCode, bNoPrint, bNoAccount, bDTA_V18_CompatibilityMode)
        ' Each init step that fails shows a message and leaves Main, so DoCycle runs only after
        ' Init, InitPrivilegeCards, OpenCashDesk and InitSale all succeed.
        If Not Aut.Init(bSBCard, bUseTPE, Cfg) Then
            MsgBox("Erreur Aut.Init" & vbCrLf & Aut.GetLastError())
            Exit Sub
        End If
        If Not Aut.InitPrivilegeCards(bMoneticMag, bMoneticKC) Then
            MsgBox("Erreur Aut.InitMonetic")
            Exit Sub
        End If
        SBPrinterType = Aut.GetPrinterTypeEx(bUseFeeder1, bUseFeeder2, bUseFeederBoth)
        If (SBPrinterType = GAutomat.GDeclaration.EAutPrinterType.eAutPrinterFiscal) Then
        End If
        If Not Aut.OpenCashDesk() Then
            MsgBox("Error OpenCashDesk " & Aut.GetLastError())
            Exit Sub
        End If
        ' The results of the shift open and close calls are not checked.
        Call Aut.FiscalDeviceOpenShift(Aut.GetFiscalDeviceFromG7Config())
        If Not Aut.InitSale() Then
            MsgBox("Error InitSale " & Aut.GetLastError())
            Exit Sub
        End If
        DoCycle()
        Call Aut.FiscalDeviceCloseShift(Aut.GetFiscalDeviceFromG7Config())
        Aut.EndSale()
    End Sub
    Private Sub ProcessCommandLine()
        Dim strCmdLine As String
        Dim strToken As String
        Dim strValue As String
        Dim PosSpace As Integer, PosColon As Integer, PosEqual As Integer, PosQuote As Integer
        Dim TokenLength As Integer, SavLength As Integer

        ' Splits the command line into keyword and value pairs. A keyword ends at the first space,
        ' colon or equals sign. A value after a colon or equals sign runs to the next space, or to
        ' the closing quote when it starts with a quote. Example: CASHDESK=12 NOPRINT gives
        ' CASHDESK with value 12, then NOPRINT with an empty value, and CONFIG:"a b" gives the
        ' value a b.
        strCmdLine = Command()
        Do
            strCmdLine = Trim(strCmdLine)
            If strCmdLine = "" Then Exit Do
            SavLength = Len(strCmdLine) + 1
            PosSpace = InStr(strCmdLine, " ")
            If PosSpace = 0 Then PosSpace = SavLength
            PosColon = InStr(strCmdLine, ":")
            If PosColon = 0 Then PosColon = SavLength
            PosEqual = InStr(strCmdLine, "=")
            If PosEqual = 0 Then PosEqual = SavLength
            ' Colon and equals are treated alike, and whichever comes first is used. The position
            ' of a missing character is set one past the end, so it loses every comparison.
            If PosEqual < PosColon Then PosColon = PosEqual
            If PosColon > PosSpace Then
                strToken = Left(strCmdLine, PosSpace - 1)
                strValue = ""
                strCmdLine = Mid(strCmdLine, PosSpace + 1)
            Else
                strToken = Left(strCmdLine, PosColon - 1)
                If Mid(strCmdLine, PosColon + 1, 1) = """" Then
                    PosQuote = InStr(PosColon + 2, strCmdLine, """")
                    If PosQuote = 0 Then PosQuote = Len(strCmdLine) + 1
                    PosColon = PosColon + 1
                    PosSpace = PosQuote
                End If

                TokenLength = PosSpace - PosColon - 1
                If TokenLength > 0 Then
                    strValue = Mid(strCmdLine, PosColon + 1, TokenLength)
                Else
                    strValue = ""
                End If
                strCmdLine = Mid(strCmdLine, PosSpace + 1)
            End If

            ' Keywords match regardless of case, and a repeated keyword overwrites the earlier
            ' value. Any unknown keyword shows the list of valid keywords and ends the whole
            ' program.
            Select Case UCase(strToken)
                Case "NOACCOUNT"
                    bNoAccount = True
                Case "CASHDESK"
                    ForcedCashDeskCode = strValue
                Case "CONFIG"
                    strConfigAutomat = strValue
                Case "NOPRINT"
                    bNoPrint = True
                Case "V18"
                    bDTA_V18_CompatibilityMode = True
                Case Else
                    Call MsgBox("Invalid keyword in command line <" & strToken & ">" + vbCrLf & Command() + vbCrLf & "Valid keyword are: NOACCOUNT, NOPRINT, V18 (DTA V18 Compatibility mode)")
                    End
            End Select
        Loop
    End Sub
End Module
