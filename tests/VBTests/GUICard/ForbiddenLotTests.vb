''' <summary>GUICard's forbidden ("interdit") counter-mark lots, from the program's start (CardSite).</summary>
Public Class ForbiddenLotTests
    Implements IClassFixture(Of CardSite)

    Private ReadOnly site As CardSite

    Public Sub New(ByVal site As CardSite)
        Me.site = site
    End Sub

    ''' <summary>The forbidden lots' list, from the main window's menu.</summary>
    Private Function OpenForbiddenLots() As GUICard.frmCardGroupList
        Dim f As GUICard.frmCard = CType(site.Main.Form, GUICard.frmCard)
        Return site.ClickFor(Of GUICard.frmCardGroupList)(Sub() f.mnuCmqInter.PerformClick())
    End Function

    ''' <summary>The list's New: the window of a new lot of the magnetic card system (code 1), picked in the chooser if one opens.</summary>
    Private Function NewLot(ByVal list As GUICard.frmCardGroupList) As GardeDex.mdiCardGroup
        site.Main.Form.BeginInvoke(New Action(Sub() list.cmdNew.PerformClick()))
        site.Main.WaitFor(Function() Application.OpenForms.Cast(Of Form)().Any(Function(x) FormHost.Shown(x) AndAlso (TypeOf x Is GardeDex.mdiCardGroup OrElse TypeOf x Is ValteDor.frmCardSystemList)), 20000)
        Dim chooser As ValteDor.frmCardSystemList = site.Main.Invoke(Function() Application.OpenForms.OfType(Of ValteDor.frmCardSystemList)().FirstOrDefault(Function(x) FormHost.Shown(x)))
        If chooser IsNot Nothing Then
            site.Main.WaitFor(Function() Enumerable.Range(0, 10).Any(Function(r) chooser.TDBGrid1.Columns(0).CellText(r) = "1"), 20000)
            site.Main.Invoke(Sub() chooser.TDBGrid1.Bookmark = Enumerable.Range(0, 10).First(Function(r) chooser.TDBGrid1.Columns(0).CellText(r) = "1"))
            site.Main.WaitFor(Function() FormHost.Closable(chooser), 20000)
            site.Main.Form.BeginInvoke(New Action(Sub() chooser.cmdOK.PerformClick()))
        End If
        Return site.WaitForForm(Of GardeDex.mdiCardGroup)()
    End Function

    ''' <summary>
    ''' The lot's OK: "" once the window has closed on the lot written, else the text of the error box
    ''' it shows, which is closed with the window (Cancel).
    ''' </summary>
    Private Function Save(ByVal group As GardeDex.mdiCardGroup) As String
        site.Main.Form.BeginInvoke(New Action(Sub() group.cmdOK.PerformClick()))
        Dim box As Form = Nothing
        site.Main.WaitFor(Function()
                              box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.GetType().Name = "MessageBoxForm" AndAlso FormHost.Shown(x))
                              Return box IsNot Nothing OrElse FormHost.Gone(group)
                          End Function, 20000)
        If box Is Nothing Then Return ""
        Dim text As String = site.Main.Invoke(Function() StateData.MessageText(box))
        site.Main.Invoke(Sub() box.Controls.OfType(Of Button)().First().PerformClick())
        site.Main.Invoke(Sub() group.cmdCancel.PerformClick())
        site.WaitClosed(group)
        Return text
    End Function

    ''' <summary>A new forbidden lot listing Number, filled in its window, not yet saved.</summary>
    Private Function ListedLot(ByVal list As GUICard.frmCardGroupList, ByVal Label As String, ByVal Number As String) As GardeDex.mdiCardGroup
        Dim group As GardeDex.mdiCardGroup = NewLot(list)
        site.Main.Invoke(Sub()
                             group.mskLabel.Text = Label
                             group._optNumberingType_2.Checked = True
                             group.mskCardNumber.Text = Number
                             group.cmdAddNum.PerformClick()
                         End Sub)
        Return group
    End Function

    ''' <summary>A new forbidden lot of the interval First to Last, filled in its window, not yet saved.</summary>
    Private Function IntervalLot(ByVal list As GUICard.frmCardGroupList, ByVal Label As String, ByVal First As String, ByVal Last As String) As GardeDex.mdiCardGroup
        Dim group As GardeDex.mdiCardGroup = NewLot(list)
        site.Main.Invoke(Sub()
                             group.mskLabel.Text = Label
                             group._optNumberingType_1.Checked = True
                             group.GNumFirstNumber.Text = First
                             group.GNumLastNumber.Text = Last
                         End Sub)
        Return group
    End Function

    ''' <summary>Removes the lots the test wrote, by their labels.</summary>
    Private Shared Sub RemoveLots(ByVal ParamArray Labels As String())
        Dim names As String = "'" & String.Join("','", Labels) & "'"
        CardSite.Run("GCard", "DELETE FROM CardGroupCardNumber WHERE CompanyCode='1' AND CardGroup_InternalRef IN (SELECT InternalRef FROM CardGroup WHERE CompanyCode='1' AND Label IN (" & names & "))")
        CardSite.Run("GCard", "DELETE FROM CardGroup WHERE CompanyCode='1' AND Label IN (" & names & ")")
    End Sub

    ''' <summary>
    ''' A new forbidden lot: its window keeps the numbering page alone, which shows the list of
    ''' numbers the user enters; a lot of listed numbers is checked against the other forbidden lots (SQL
    ''' Server's LEN on their interval bounds) and written.
    ''' </summary>
    <Fact>
    Public Sub NewForbiddenLot_ShowsItsNumberingAndIsWritten()
        Dim list As GUICard.frmCardGroupList = OpenForbiddenLots()
        Dim group As GardeDex.mdiCardGroup = ListedLot(list, "Lot interdit", "12345")
        Assert.True(site.Main.Invoke(Function() group.lstCardNumbers.Visible AndAlso group.lstCardNumbers.Items.Count = 1))
        site.Main.Form.BeginInvoke(New Action(Sub() group.cmdOK.PerformClick()))
        site.WaitClosed(group)
        Assert.Equal({"Lot interdit|2|0|1"}, CardSite.Rows("GCard", "SELECT Label, NumberingType, CardGroupType, (SELECT COUNT(*) FROM CardGroupCardNumber N WHERE N.CardGroup_InternalRef=G.InternalRef) FROM CardGroup G WHERE CompanyCode='1'"))
        site.Main.Invoke(Sub() list.cmdClose.PerformClick())
        site.WaitClosed(list)
    End Sub

    ''' <summary>A forbidden lot's interval that holds a number another forbidden lot lists is refused as an overlap, naming that lot and number.</summary>
    <Fact>
    Public Sub NewForbiddenLot_OfAnIntervalHoldingANumberAnotherLotLists_IsRefused()
        Dim list As GUICard.frmCardGroupList = OpenForbiddenLots()
        Try
            Assert.Equal("", Save(ListedLot(list, "Lot liste", "150")))

            Dim message As String = Save(IntervalLot(list, "Lot intervalle", "100", "199"))

            Assert.Contains("Lot liste [000150]", message)
            Assert.Empty(CardSite.Rows("GCard", "SELECT Label FROM CardGroup WHERE CompanyCode='1' AND Label='Lot intervalle'"))
        Finally
            RemoveLots("Lot liste", "Lot intervalle")
            site.Main.Invoke(Sub() list.cmdClose.PerformClick())
            site.WaitClosed(list)
        End Try
    End Sub

    ''' <summary>A forbidden lot listing a number inside another forbidden lot's interval is refused as an overlap, naming that lot and its interval.</summary>
    <Fact>
    Public Sub NewForbiddenLot_ListingANumberInsideAnotherLotsInterval_IsRefused()
        Dim list As GUICard.frmCardGroupList = OpenForbiddenLots()
        Try
            Assert.Equal("", Save(IntervalLot(list, "Lot intervalle", "100", "199")))

            Dim message As String = Save(ListedLot(list, "Lot liste", "150"))

            Assert.Contains("Lot intervalle [100,199]", message)
            Assert.Empty(CardSite.Rows("GCard", "SELECT Label FROM CardGroup WHERE CompanyCode='1' AND Label='Lot liste'"))
        Finally
            RemoveLots("Lot liste", "Lot intervalle")
            site.Main.Invoke(Sub() list.cmdClose.PerformClick())
            site.WaitClosed(list)
        End Try
    End Sub
End Class
