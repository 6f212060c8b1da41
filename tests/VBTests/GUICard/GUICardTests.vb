''' <summary>The card administration program (083 GUICard) from its start, as a user works it.</summary>
Public Class GUICardTests
    Implements IClassFixture(Of CardSite)

    ''' <summary>
    ''' The one CardSite that xUnit builds for this class. Every test here shares its main window,
    ''' its terminal and its database rows, so each test closes the windows it opens and leaves only
    ''' the main window for the next test.
    ''' </summary>
    Private ReadOnly site As CardSite

    ''' <summary>
    ''' xUnit passes in the class fixture, already logged in and with its main window shown.
    ''' </summary>
    Public Sub New(ByVal site As CardSite)
        Me.site = site
    End Sub

    ''' <summary>Picks the magnetic card system (code 1) in the chooser the menu opens, then waits for the window of type T.</summary>
    Private Function ChooseMagneticCardSystem(Of T As Form)(ByVal menu As Action) As T
        ' BeginInvoke runs the menu's click later on the UI thread. A modal chooser opened by that
        ' click would otherwise keep this call from returning.
        site.Main.Form.BeginInvoke(menu)
        ' Either window may come first, because the chooser does not always open. The wait ends on
        ' whichever one is shown.
        site.Main.WaitFor(Function() Application.OpenForms.Cast(Of Form)().Any(Function(x) FormHost.Shown(x) AndAlso (TypeOf x Is T OrElse TypeOf x Is ValteDor.frmCardSystemList)), 20000)
        Dim chooser As ValteDor.frmCardSystemList = site.Main.Invoke(Function() Application.OpenForms.OfType(Of ValteDor.frmCardSystemList)().FirstOrDefault(Function(x) FormHost.Shown(x)))
        If chooser IsNot Nothing Then
            ' The grid fills after the chooser is shown, so rows 0 to 9 are polled until a first
            ' cell reads "1". A code below the tenth row is never found, and the wait then runs
            ' out after 20000 ms.
            site.Main.WaitFor(Function() Enumerable.Range(0, 10).Any(Function(r) chooser.TDBGrid1.Columns(0).CellText(r) = "1"), 20000)
            site.Main.Invoke(Sub()
                                 For r As Integer = 0 To 9
                                     ' When several rows read "1", the bookmark ends on the last
                                     ' of them.
                                     If chooser.TDBGrid1.Columns(0).CellText(r) = "1" Then chooser.TDBGrid1.Bookmark = r
                                 Next
                             End Sub)
            ' OK is pressed only once FormHost reports the chooser closable. It is pressed through
            ' BeginInvoke because it opens the next window.
            site.Main.WaitFor(Function() FormHost.Closable(chooser), 20000)
            site.Main.Form.BeginInvoke(New Action(Sub() chooser.cmdOK.PerformClick()))
        End If
        ' WaitForForm returns the last shown window of type T.
        Return site.WaitForForm(Of T)()
    End Function

    ''' <summary>
    ''' The fixture's constructor has already logged in as ADMIN, so this test only looks at the
    ''' main window.
    ''' </summary>
    <Fact>
    Public Sub Login_OpensTheMainWindow_WithTheCounterMarkMenus()
        Dim f As GUICard.frmCard = CType(site.Main.Form, GUICard.frmCard)
        ' Control properties are read through Invoke, on the thread that owns the form.
        Assert.True(site.Main.Invoke(Function() f.mnuCMQ.Visible AndAlso f.mnuCreateCMQ.Visible AndAlso f.mnuCardSystem.Visible))
    End Sub

    <Fact>
    Public Sub NewCardGroup_FromTheCounterMarkList_IsWrittenWithItsInterval()
        Dim f As GUICard.frmCard = CType(site.Main.Form, GUICard.frmCard)
        Dim list As GUICard.frmCardGroupList = site.ClickFor(Of GUICard.frmCardGroupList)(Sub() f.mnuCMQ.PerformClick())
        Dim group As GardeDex.mdiCardGroup = ChooseMagneticCardSystem(Of GardeDex.mdiCardGroup)(Sub() list.cmdNew.PerformClick())
        site.Main.Invoke(Sub()
                             group.mskLabel.Text = "Lot test"
                             ' M1 is the management model the fixture inserted into GARDAVAN.
                             group.GcmbManagementModel.BoundText = "M1"
                             group._optNumberingType_1.Checked = True
                             group.GNumFirstNumber.Text = "100"
                             group.GNumLastNumber.Text = "199"
                         End Sub)
        ' OK is pressed through BeginInvoke so that any dialog it raises cannot block the test
        ' thread. WaitClosed then allows up to 20000 ms.
        site.Main.Form.BeginInvoke(New Action(Sub() group.cmdOK.PerformClick()))
        site.WaitClosed(group)
        ' Rows joins each row's columns with "|", so this row is the label, the first number, the
        ' last number and card system code 1. The query reads every lot of company 1, so it passes
        ' only while this lot is the only one.
        Assert.Equal({"Lot test|100|199|1"}, CardSite.Rows("GCard", "SELECT Label, FirstCardNumber, LastCardNumber, CardSystem_Code FROM CardGroup WHERE CompanyCode='1'"))
        site.Main.Invoke(Sub() list.cmdClose.PerformClick())
        site.WaitClosed(list)
    End Sub

    ''' <summary>The counter-mark list's Print, first choice of its print list: the lots' list, sorted by the list's column.</summary>
    <Fact>
    Public Sub CardGroupList_Print_PrintsTheLotsSortedByTheListsColumn()
        Dim f As GUICard.frmCard = CType(site.Main.Form, GUICard.frmCard)
        Dim list As GUICard.frmCardGroupList = site.ClickFor(Of GUICard.frmCardGroupList)(Sub() f.mnuCMQ.PerformClick())
        ' WaitForReport reads the report files from this folder.
        Dim output As String = StateData.NewReportFolder()
        Try
            site.Main.Form.BeginInvoke(New Action(Sub() list.cmdPrint.PerformClick()))
            ' The print list is found by its lstChoice control rather than by its type. Its cmdOK
            ' prints whichever choice is selected.
            site.Main.WaitFor(Function() Application.OpenForms.Cast(Of Form)().Any(Function(d) d.Controls.ContainsKey("lstChoice") AndAlso FormHost.Shown(d)))
            site.Main.Invoke(Sub() CType(Application.OpenForms.Cast(Of Form)().First(Function(d) d.Controls.ContainsKey("lstChoice")).Controls("cmdOK"), Button).PerformClick())
            ' The report's text must carry a sort on a CardGroup field that starts with "+".
            Assert.Contains("Sort=+{CardGroup.", StateData.WaitForReport(output, "CardGroupList.view.1.txt"))
        Finally
            StateData.CloseReportWindows(site.Main)
            ' CRYSTAL_OUTPUT_DIR is cleared for the tests that follow, even if the report never
            ' came.
            Environment.SetEnvironmentVariable("CRYSTAL_OUTPUT_DIR", Nothing)
        End Try
        site.Main.Invoke(Sub() list.cmdClose.PerformClick())
        site.WaitClosed(list)
    End Sub

    <Fact>
    Public Sub CardSystemList_OpenAndOK_SavesTheCardSystem()
        Dim f As GUICard.frmCard = CType(site.Main.Form, GUICard.frmCard)
        Dim list As ValteDor.frmCardSystemList = site.ClickFor(Of ValteDor.frmCardSystemList)(Sub() f.mnuCardSystem.PerformClick())
        ' cmdOpen edits the card system selected in the list. The card-system check below expects
        ' that system to have code 1.
        Dim edit As ValteDor.mdiCardSystem = site.ClickFor(Of ValteDor.mdiCardSystem)(Sub() list.cmdOpen.PerformClick())
        site.Main.Invoke(Sub()
                             edit.txtLabel.Text = "Cartes CMQ"
                             edit.chkWriteClientId.CheckState = CheckState.Checked
                         End Sub)
        site.Main.Form.BeginInvoke(New Action(Sub() edit.cmdOK.PerformClick()))
        site.WaitClosed(edit)
        ' The checked box is stored as 1. Clean restores the card systems from their SQL file when
        ' the fixture is disposed.
        Assert.Equal({"Cartes CMQ|1"}, CardSite.Rows("GGCardSystem", "SELECT Label, WriteClientId FROM CardSystem WHERE CompanyCode='1' AND Code=1"))
        site.Main.Invoke(Sub() list.cmdClose.PerformClick())
        site.WaitClosed(list)
    End Sub

    <Fact>
    Public Sub ModelList_New_OpensTheComponentsModelWindow()
        Dim f As GUICard.frmCard = CType(site.Main.Form, GUICard.frmCard)
        Dim list As GUICard.frmModelList = site.ClickFor(Of GUICard.frmModelList)(Sub() f.mnuModelCMQ.PerformClick())
        Dim model As GARDAVAN.mdiManagementModel = site.ClickFor(Of GARDAVAN.mdiManagementModel)(Sub() list.cmdNew.PerformClick())
        ' Cancel closes the model window without saving it.
        site.Main.Invoke(Sub() model.cmdCancel.PerformClick())
        site.WaitClosed(model)
        site.Main.Invoke(Sub() list.cmdClose.PerformClick())
        site.WaitClosed(list)
    End Sub
    <Fact>
    Public Sub CreateCounterMarkCard_ThenShow_ReadsItBackFromTheTerminal()
        Dim f As GUICard.frmCard = CType(site.Main.Form, GUICard.frmCard)
        Dim create As GardeDex.frmCreate = ChooseMagneticCardSystem(Of GardeDex.frmCreate)(Sub() f.mnuCreateCMQ.PerformClick())
        ' Start is polled until the window enables it.
        site.Main.WaitFor(Function() create.cmdStart.Enabled, 20000)
        site.Main.Invoke(Sub()
                             ' An interval of 42 to 42 makes a single card.
                             create.GNumFirstNumber.Text = "42"
                             create.GNumLastNumber.Text = "42"
                             ' The click runs inside Invoke, so the creation has run by the time
                             ' the status list is read.
                             create.cmdStart.PerformClick()
                         End Sub)
        ' The status list shows the number padded to six digits.
        Assert.Contains("000042", CStr(site.Main.Invoke(Function() String.Join(vbLf, create.lstStatus.Items.Cast(Of Object)()))))
        ' A command starting with "3" is a write. CardTerminal keeps the written track, so the
        ' card can be read back.
        Assert.Contains(site.Terminal.Commands, Function(c) c.StartsWith("3"))
        Dim shown As GARDAVAN.frmCard = site.ClickFor(Of GARDAVAN.frmCard)(Sub() create.cmdShow.PerformClick())
        ' Show reads the track back with command "2" and shows the number unpadded.
        Assert.Equal("42", CStr(site.Main.Invoke(Function() shown.lblCardNumberValue.Text)))
        site.Main.Invoke(Sub() shown.cmdCancel.PerformClick())
        site.WaitClosed(shown)
        site.Main.Invoke(Sub() create.cmdCancel.PerformClick())
        site.WaitClosed(create)
    End Sub

    <Fact>
    Public Sub Settings_PathTypedInTheBox_IsSavedOnOK_AfterTheBrowserIsCancelled()
        Dim f As GUICard.frmCard = CType(site.Main.Form, GUICard.frmCard)
        ' The old picture name is kept so that Finally can restore it.
        Dim before As String = GUICard.GGlobal.UI.PictureName
        Dim config As GUICard.frmConfig = site.ClickFor(Of GUICard.frmConfig)(Sub() f.mnuCardConfig.PerformClick())
        ' The browser opens in an empty folder (FormHost.FileDialogFolder).
        Dim folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "browser-" & Guid.NewGuid().ToString("N"))).FullName
        ' FileDialogFolder returns the folder it replaces, which is set back at the end.
        Dim folderBefore As String = FormHost.FileDialogFolder(folder)
        Try
            site.Main.Invoke(Sub()
                                 ' OnClick is protected, so it is called through reflection to
                                 ' raise the box's Click as a user's click would. The text is set
                                 ' only after that.
                                 GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(config.mskLogo, {EventArgs.Empty})
                                 config.mskLogo.Text = "Picture\fond.jpg"
                             End Sub)
            site.Main.Form.BeginInvoke(New Action(Sub() config.cmdSearch.PerformClick()))
            Dim browser As Form = Nothing
            Dim limit As Date = Now.AddSeconds(20)
            Do While browser Is Nothing AndAlso Now < limit
                Threading.Thread.Sleep(100)
                ' The browser is found by the full name of its form type, polled every 100 ms for
                ' up to 20 s.
                browser = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(d) FormHost.Shown(d) AndAlso d.GetType().FullName = "System.Windows.Forms.CommonDialog+DialogForm")
            Loop
            Assert.NotNull(browser)
            ' Cancelling the browser leaves the typed path in the box for OK to save.
            site.Main.Invoke(Sub() browser.CancelButton.PerformClick())
            site.WaitClosed(browser)
            site.Main.Invoke(Sub() config.cmdOK.PerformClick())
            site.WaitClosed(config)
            Dim saved As String = Nothing
            GUICard.GGlobal.Config.ReadString("Parameters", "Picture", "", saved)
            Assert.Equal("Picture\fond.jpg", saved)
        Finally
            ' Both the stored setting and the value in memory are restored, so later tests see the
            ' old picture.
            GUICard.GGlobal.Config.WriteString("Parameters", "Picture", before)
            GUICard.GGlobal.UI.PictureName = before
            FormHost.FileDialogFolder(folderBefore)
            ' The non-recursive Delete throws unless the browser left the folder empty.
            IO.Directory.Delete(folder)
        End Try
    End Sub
End Class
