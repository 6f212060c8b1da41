''' <summary>GUICard's forbidden ("interdit") counter-mark lots, from the program's start (CardSite).</summary>
Public Class ForbiddenLotTests
    Implements IClassFixture(Of CardSite)

    Private ReadOnly site As CardSite

    Public Sub New(ByVal site As CardSite)
        Me.site = site
    End Sub

    ''' <summary>
    ''' A new forbidden lot: its window keeps the numbering page alone, which shows the list of
    ''' numbers the user enters; a lot of listed numbers is checked against the other forbidden lots (SQL
    ''' Server's LEN on their interval bounds) and written.
    ''' </summary>
    <Fact>
    Public Sub NewForbiddenLot_ShowsItsNumberingAndIsWritten()
        Dim f As GUICard.frmCard = CType(site.Main.Form, GUICard.frmCard)
        Dim list As GUICard.frmCardGroupList = site.ClickFor(Of GUICard.frmCardGroupList)(Sub() f.mnuCmqInter.PerformClick())
        site.Main.Form.BeginInvoke(New Action(Sub() list.cmdNew.PerformClick()))
        site.Main.WaitFor(Function() Application.OpenForms.Cast(Of Form)().Any(Function(x) FormHost.Shown(x) AndAlso (TypeOf x Is GardeDex.mdiCardGroup OrElse TypeOf x Is ValteDor.frmCardSystemList)), 20000)
        Dim chooser As ValteDor.frmCardSystemList = site.Main.Invoke(Function() Application.OpenForms.OfType(Of ValteDor.frmCardSystemList)().FirstOrDefault(Function(x) FormHost.Shown(x)))
        If chooser IsNot Nothing Then
            site.Main.WaitFor(Function() Enumerable.Range(0, 10).Any(Function(r) chooser.TDBGrid1.Columns(0).CellText(r) = "1"), 20000)
            site.Main.Invoke(Sub() chooser.TDBGrid1.Bookmark = Enumerable.Range(0, 10).First(Function(r) chooser.TDBGrid1.Columns(0).CellText(r) = "1"))
            site.Main.WaitFor(Function() FormHost.Closable(chooser), 20000)
            site.Main.Form.BeginInvoke(New Action(Sub() chooser.cmdOK.PerformClick()))
        End If
        Dim group As GardeDex.mdiCardGroup = site.WaitForForm(Of GardeDex.mdiCardGroup)()
        site.Main.Invoke(Sub()
                             group.mskLabel.Text = "Lot interdit"
                             group._optNumberingType_2.Checked = True
                             group.mskCardNumber.Text = "12345"
                             group.cmdAddNum.PerformClick()
                         End Sub)
        Assert.True(site.Main.Invoke(Function() group.lstCardNumbers.Visible AndAlso group.lstCardNumbers.Items.Count = 1))
        site.Main.Form.BeginInvoke(New Action(Sub() group.cmdOK.PerformClick()))
        site.WaitClosed(group)
        Assert.Equal({"Lot interdit|2|0|1"}, CardSite.Rows("GCard", "SELECT Label, NumberingType, CardGroupType, (SELECT COUNT(*) FROM CardGroupCardNumber N WHERE N.CardGroup_InternalRef=G.InternalRef) FROM CardGroup G WHERE CompanyCode='1'"))
        site.Main.Invoke(Sub() list.cmdClose.PerformClick())
        site.WaitClosed(list)
    End Sub
End Class
