Option Strict Off
Option Explicit On
Imports GBasic
Imports GData

''' <summary>
''' The sale screen's part for the card plug-ins (through GCard): a card the user gives is found
''' with its component and model as the sale screen does, shown in its plug-in's window, then its
''' sale parameters and what a sale does to it are shown.
''' </summary>
Friend Module CardEntries

    Private ReadOnly GC As GCard.GGCard = New GCard.GCGlobal().GC
    Private ReadOnly GGCS As GGCardSystem.GGGCardSystem = New GGCardSystem.GCSGlobal().GGCS

    ''' <summary>
    ''' GLauncher Card &lt;card&gt; [&lt;quantity&gt; [&lt;ticket&gt; &lt;price group&gt;]]: a loyalty card by its
    ''' number (its customer's badge), else a private card by its data as the magnetic card system
    ''' reads it; with a quantity, that many uses written on a private card (what the desk then
    ''' writes back), or the miles a sale of the ticket in the price group credits and its return
    ''' takes back. GLauncher Card credit|debit &lt;amount&gt;: a Temposki card in the reader credited
    ''' or debited, then written back.
    ''' </summary>
    Friend Sub ShowCard(ByVal Args() As String)
        Dim Ok As Boolean = GC.Init()
        If Ok Then
            GC.InitAfterConnect(Program.Cashier)
            GGCS.InitAfterConnect(Program.Cashier)
            Ok = GGCS.LoadCardSystemList(Program.Cashier)
            GC.Allow(Program.Company.Code)
        End If
        ' The sale screen starts the card systems' readers for a Temposki card read in the reader.
        If Not Ok OrElse Args.Length < 2 OrElse Not GC.MPrivateCard.Init(Args(1) = "credit" OrElse Args(1) = "debit") Then
            GUI.GErrorMessage.Display(GC.Error)
            Exit Sub
        End If
        Dim Main As New frmMain
        Main.Text = "Carte " & Args(1)
        AddHandler Main.Shown, Sub()
                                   If Args(1) = "credit" OrElse Args(1) = "debit" Then
                                       Tempo(Main, Args)
                                   Else
                                       Sale(Main, Args)
                                   End If
                                   Main.Close()
                               End Sub
        Application.Run(Main)
    End Sub

    Private Sub Sale(ByVal Main As frmMain, ByVal Args() As String)
        Dim Badge As GGCLient.GBadgeHisto = Nothing
        Dim PriceGroup As New GBString, Ticket As String = "", Amount As Double, Data As String = ""
        Dim Card As GBCard.GCardCard, Model As GBCard.GCardManagementModel, CardSystem As GGCardSystem.GCardSystem = Nothing
        If New GGCLient.GGCGlobal().GGC.FindBadgeHistoFromSerialNumber(Program.Company.Code, New GBString(Args(1)), True, Badge) Then
            If Not GC.MLoyaltyCard.ShowLoyaltyCard(Badge, PriceGroup) Then
                GUI.GErrorMessage.Display(GC.Error)
                Exit Sub
            End If
            Card = GC.MLoyaltyCard.Card
            Model = GC.MLoyaltyCard.ManagementModel
        Else
            GGCS.GetCardSystemComponent(GGCardSystem.GDeclaration.ECardSystem.ECSG7MagCard, CardSystem)
            If CardSystem Is Nothing OrElse Not GC.MPrivateCard.ShowMonetiqueCard(CardSystem, Today, New GBString, New GBString, Main, Ticket, Amount, True, True, True, "", Args(1), True) Then
                GUI.GErrorMessage.Display(GC.Error)
                Exit Sub
            End If
            Card = GC.MPrivateCard.Card
            Model = GC.MPrivateCard.ManagementModel
        End If
        Dim Param As New GBCard.GSaleParameterCard
        GC.GetSaleParameter(Model, Card, Param)
        Dim Text As String = Model.GetCode & " " & Model.GetLabel & vbCrLf & "IsEnabled=" & Model.IsEnabled(Card, Today) &
            vbCrLf & "PriceGroups=" & String.Join(",", Param.PriceGroupCodes.Cast(Of String)()) & " " & PriceGroup.Value &
            vbCrLf & "Tickets=" & String.Join(",", Param.TicketCodes.Cast(Of String)()) & " MaxQuantity=" & Param.MaxQuantity &
            vbCrLf & "MaxDebit=" & Param.MaxDebitAmount & " " & Param.DebitTicketCode.Value & vbCrLf & "Ticket=" & Ticket & " Amount=" & Amount
        If Badge Is Nothing Then
            ' The desk's sale of Quantity uses, then the card's data it writes back.
            If Args.Length > 2 Then GC.MPrivateCard.Card.Update(0, CShort(Args(2)), 0, Today)
            GC.MPrivateCard.CodeInfoCard(CardSystem, GC.MPrivateCard.Card, Data)
            Text &= vbCrLf & "Card=" & Data
        ElseIf Args.Length > 4 Then
            Text &= vbCrLf & "Miles=" & Miles(Model, Card, CShort(Args(2)), Args(3), Args(4))
        End If
        MsgBox(Text, MsgBoxStyle.Information, Main.Text)
    End Sub

    ''' <summary>The miles a sale of Quantity tickets in the price group credits, then its return.</summary>
    Private Function Miles(ByVal Model As GBCard.GCardManagementModel, ByVal Card As GBCard.GCardCard, ByVal Quantity As Short, ByVal Ticket As String, ByVal PriceGroup As String) As String
        Dim Credit As New GBCard.GCreditParameter
        For Each Type As GBCard.GDeclaration.ESoldProductType In {GBCard.GDeclaration.ESoldProductType.ESPTSale, GBCard.GDeclaration.ESoldProductType.ESPTCancel}
            Dim Product As New GBCard.GSoldProduct With {.Type = Type, .Quantity = Quantity, .TicketMinUnit = 1, .TicketUsage = 1}
            Product.TicketCompanyCode.Value = Program.Company.Code.Value
            Product.TicketCode.Value = Ticket
            Product.PriceGroupCompanyCode.Value = Program.Company.Code.Value
            Product.PriceGroupCode.Value = PriceGroup
            Credit.SoldProducts.Add(Product)
        Next
        GC.GetCreditParameterFromTransaction(Model, Card, Credit)
        Return String.Join(",", Credit.SoldProducts.Cast(Of GBCard.GSoldProduct)().Select(Function(p) p.Credit))
    End Function

    ''' <summary>A Temposki card read in the magnetic card system's reader, credited or debited in its window, then written back.</summary>
    Private Sub Tempo(ByVal Main As frmMain, ByVal Args() As String)
        Dim [Continue] As Boolean, Value As Double, Payment As Double = If(Args.Length > 2, CDbl(Args(2)), 0), MaxDebit As Double = Payment
        Dim Details As Object = Nothing, Serial As String = ""
        Dim Ok As Boolean
        If Args(1) = "credit" Then
            Ok = GC.MPrivateCard.CreditTemposkiCard(Today, New GBString, New GBString, Main, [Continue], Value, Details)
        Else
            Ok = GC.MPrivateCard.DebitTemposkiCard(Today, New GBString, New GBString, Main, [Continue], Value, Payment, MaxDebit)
        End If
        If Ok AndAlso GC.MPrivateCard.WriteCard(Serial) Then
            MsgBox(Args(1) & "=" & Value, MsgBoxStyle.Information, Main.Text)
        ElseIf GC.Error.message.Message <> "" Then
            GUI.GErrorMessage.Display(GC.Error)
        End If
    End Sub

End Module
