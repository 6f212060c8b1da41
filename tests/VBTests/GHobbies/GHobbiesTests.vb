''' <summary>The multi-activity (points) card plug-in (023 GHobbies) from GUICard.</summary>
Public Class GHobbiesTests
    Implements IClassFixture(Of PlugInSite), IDisposable

    ''' <summary>
    ''' One PlugInSite fixture, built once by xUnit, is shared by every test in this class.
    ''' </summary>
    Private ReadOnly site As PlugInSite

    Public Sub New(ByVal site As PlugInSite)
        Me.site = site
    End Sub

    ''' <summary>
    ''' Clears the price group and ticket rows that Tables inserts; ManagementModel rows are not
    ''' touched here, so each test removes its own.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CardSite.Run("GData", "DELETE FROM PriceGroup WHERE Code='PGHOB'")
        CardSite.Run("GData", "DELETE FROM TmpAllTicket WHERE Ticket_Code='HOBA'")
    End Sub

    ''' <summary>
    ''' Empties ManagementModel and deletes the rows before inserting them, so a rerun or an earlier
    ''' test's leftovers do not collide with the same codes.
    ''' </summary>
    Private Shared Sub Tables()
        CardSite.Run("GHOBBIES", "DELETE FROM ManagementModel")
        CardSite.Run("GData", "DELETE FROM PriceGroup WHERE Code='PGHOB'")
        CardSite.Run("GData", "DELETE FROM TmpAllTicket WHERE Ticket_Code='HOBA'")
        CardSite.Run("GData", "INSERT INTO PriceGroup (CompanyCode, Code, Label, Type) VALUES ('1', 'PGHOB', 'Loisirs', 0)")
        CardSite.Run("GData", "INSERT INTO TmpAllTicket (Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit, Ticket_Usage, Ticket_Label) VALUES ('1', 'HOBA', 1, 1, 'Points')")
    End Sub

    <Fact>
    Public Sub ModelList_CreatesEditsAndDeletesAHobbiesModel()
        Tables()
        Dim list As Form = site.OpenModelList(GUICard.GDeclaration.ETypeCard.EMULTI)
        ' The row checked afterwards carries the edited label "Loisirs 1", not "Loisirs un", plus
        ' the values set in the combos and masks: CMinAmount 10, RMinAmount 5, RTicketCode HOBA1.
        site.CreateEditDelete(list, "HB1", "Loisirs un", Sub(m)
                                                             PlugInSite.Find(Of GXCombo.GCombo)(m, "GComboGroup").BoundText = "PGHOB"
                                                             For Each c As String In {"GComboCreate", "GComboReload", "GComboSale"}
                                                                 PlugInSite.Find(Of GXCombo.GCombo)(m, c).BoundText = "HOBA1"
                                                             Next
                                                             PlugInSite.Find(Of Control)(m, "mskCreate").Text = "10"
                                                             PlugInSite.Find(Of Control)(m, "mskReload").Text = "5"
                                                         End Sub, "Loisirs 1",
                              Sub() Assert.Equal({"1|8|HB1|Loisirs 1|PGHOB|10|5|HOBA1"}, CardSite.Rows("GHOBBIES", "SELECT CompanyCode, CardType, Code, Label, PriceGroupCode, CMinAmount, RMinAmount, RTicketCode FROM ManagementModel")))
        ' The delete step may reach the table after CreateEditDelete returns, so the test polls
        ' for up to 20 s before closing the list.
        site.Main.WaitFor(Function() CardSite.Rows("GHOBBIES", "SELECT Code FROM ManagementModel").Count = 0, 20000)
        site.Main.Invoke(Sub() list.Close())
    End Sub

    <Fact>
    Public Sub Card_IsCreated_ThenReloadedThroughItsWindow()
        Tables()
        CardSite.Run("GHOBBIES", "INSERT INTO ManagementModel (CompanyCode, CardType, Code, Label, PriceGroupCode, CMinAmount, RMinAmount, CanChangeSaleAmount, CTicketCode, RTicketCode, DTicketCode) VALUES ('1', 8, 'HB2', 'Loisirs deux', 'PGHOB', 10, 20, 0, 'HOBA1', 'HOBA1', 'HOBA1')")
        ' Card number 9, valid to 30 June 2028, is encoded and then read back through model HB2; a
        ' fresh card is expected to have a balance of 0.
        Dim card As GHobbies.GType = CType(PlugInSite.ReadCard(PlugInSite.CodeCard(PlugInSite.NewCard(GData.GDeclaration.ECardType.EGDCHobbiesCard, "9", #6/30/2028#)), "HB2"), GHobbies.GType)
        Assert.Equal({"9", "20280630", "0"}, {card.CardNumber, card.EndValidity.ToString("yyyyMMdd"), card.Solde})
        card.AddCardGroupInfos(False, 0, "")

        Dim shown As Boolean, ticket As String = "", amount As Double
        Dim model As GHobbies.GManagementModel = CType(card.CurrentManagementModel, GHobbies.GManagementModel)
        ' ShowCard is posted with BeginInvoke so the test thread stays free to click Reload and
        ' answer the window's prompts while the UI thread waits in ShowCard.
        site.Main.Form.BeginInvoke(New Action(Sub() shown = model.ShowCard(card, site.Main.Form, False, ticket, amount, False, "")))
        Dim window As Form = site.WaitForForm("frmCard")
        site.ClickLater(window, "cmdReload")
        site.AnswerUntilClosed(window)
        site.Main.WaitFor(Function() shown, 20000)
        ' The reload takes HB2's RMinAmount (20) and RTicketCode (HOBA1).
        Assert.Equal({"20", "HOBA1"}, {CStr(amount), ticket})

        ' Reading the card again shows the reload was written to it: balance 0 + 20 = 20, with the
        ' expiry date unchanged.
        card = CType(PlugInSite.ReadCard(PlugInSite.CodeCard(card), "HB2"), GHobbies.GType)
        Assert.Equal({"20280630", "20"}, {card.EndValidity.ToString("yyyyMMdd"), card.Solde})
        CardSite.Run("GHOBBIES", "DELETE FROM ManagementModel")
    End Sub

    <Fact>
    Public Sub SaleParameters_LetTheDeskDebitTheBalance()
        Tables()
        CardSite.Run("GHOBBIES", "INSERT INTO ManagementModel (CompanyCode, CardType, Code, Label, PriceGroupCode, CMinAmount, RMinAmount, CanChangeSaleAmount, CTicketCode, RTicketCode, DTicketCode) VALUES ('1', 8, 'HB3', 'Loisirs trois', 'PGHOB', 10, 20, 0, 'HOBA1', 'HOBA1', 'HOBA2')")
        Dim card As GHobbies.GType = CType(PlugInSite.ReadCard(PlugInSite.CodeCard(PlugInSite.NewCard(GData.GDeclaration.ECardType.EGDCHobbiesCard, "5", #6/30/2028#)), "HB3"), GHobbies.GType)
        card.Solde = "35"
        Dim param As New GBCard.GSaleParameterCard
        Assert.True(GCard.GGlobal.GCI.GetSaleParameter(card.CurrentManagementModel, card, param))
        ' DTicketCode 'HOBA2' is expected to split into ticket HOBA with usage 2, and the price
        ' group to be HB3's PGHOB.
        Assert.Equal({"PGHOB", "35", "HOBA", "2", "ERDFloor"}, {String.Join(",", param.PriceGroupCodes), CStr(param.MaxDebitAmount), param.DebitTicketCode.Value, CStr(param.DebitTicketUsage), param.RoundRule.ToString()})
        CardSite.Run("GHOBBIES", "DELETE FROM ManagementModel")
    End Sub

    ''' <summary>Print in the model list: the report HobbiesModel.rpt shows the company's multi-activity models.</summary>
    <Fact>
    Public Sub ModelList_Print_ShowsTheModelsReport()
        ' The report's rows are read per table; the first four columns of a ManagementModel row
        ' are company, card type 8, code and label.
        Dim report As String = site.PrintModels("GHOBBIES", GUICard.GDeclaration.ETypeCard.EMULTI, 8, "HB4", "Loisirs quatre", "HobbiesModel")
        Assert.Contains("Parameter.PCardType=8", report)
        Assert.Contains(StateData.Rows(report, "ManagementModel"), Function(r) r.StartsWith("1;8;HB4;Loisirs quatre;"))
    End Sub
End Class
