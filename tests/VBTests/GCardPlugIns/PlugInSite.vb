Imports GBasic

''' <summary>
''' The card administration program (083 GUICard) from its start for the card plug-ins' tests:
''' (the company's and ADMIN's rights on the club, multi-activity, action and free-time cards are
''' the site's start rows) GUICard's start and its login as ADMIN in company 1 (which hands the company its card
''' components), and its main window.
''' </summary>
Public NotInheritable Class PlugInSite
    Implements IDisposable

    Public Main As FormHost

    Public Sub New()
        SuiteFolders.Register()
        Dim GB As GGBasic = New GBGlobal().GB
        Assert.True(GB.Init(True), GB.Error.ToString())
        ForgetComponents()
        Main = CardSite.StartGUICard()
    End Sub

    ''' <summary>
    ''' GCard hands a company its components, and GGCardSystem loads its card systems, once a
    ''' process: the next login hands and loads them again.
    ''' </summary>
    Private Shared Sub ForgetComponents()
        Const Member As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Static
        GetType(GCard.GGCard).GetField("CardComponents", Member).SetValue(GCard.GGlobal.GCI, Nothing)
        Dim cardSystems As Object = GetType(GGCardSystem.GCardSystem).Assembly.GetType("GGCardSystem.GGlobal").GetField("MCardSystem", Member).GetValue(Nothing)
        If cardSystems IsNot Nothing Then cardSystems.GetType().GetField("AllowedCardSystemList", Member).SetValue(cardSystems, Nothing)
    End Sub

    ''' <summary>Opens the model list of a card type from the main window, as its menu does.</summary>
    Public Function OpenModelList(ByVal TypeCard As Integer) As Form
        Dim f As GUICard.frmCard = CType(Main.Form, GUICard.frmCard)
        Main.Form.BeginInvoke(New Action(Sub() f.ShowModelList(CType(TypeCard, GUICard.GDeclaration.ETypeCard))))
        Return WaitForForm("frmModelList")
    End Function

    Public Function WaitForForm(ByVal name As String) As Form
        Main.WaitFor(Function() Application.OpenForms.Cast(Of Form)().Any(Function(x) x.Name = name AndAlso FormHost.Shown(x)), 30000)
        Return Main.Invoke(Function() Application.OpenForms.Cast(Of Form)().Last(Function(x) x.Name = name AndAlso FormHost.Shown(x)))
    End Function
    Public Sub WaitClosed(ByVal f As Form)
        Main.WaitFor(Function() FormHost.Gone(f), 30000)
    End Sub
    ''' <summary>
    ''' Clicks OK once it is enabled (some of the window's fields are loaded by events that come later under load)
    ''' and the window can be closed: Mono ignores its Close while the list is still the active modal window (FormHost.Closable).
    ''' </summary>
    Public Sub ClickOK(ByVal f As Form)
        Main.WaitFor(Function() Find(Of Button)(f, "cmdOK").Enabled AndAlso FormHost.Closable(f), 30000)
        Main.Invoke(Sub() Find(Of Button)(f, "cmdOK").PerformClick())
    End Sub
    Public Shared Function Find(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True).First(), T)
    End Function
    ''' <summary>Clicks a button later (the click may open a dialog).</summary>
    Public Sub ClickLater(ByVal f As Form, ByVal button As String)
        Dim b As Button = Find(Of Button)(f, button)
        Main.Form.BeginInvoke(New Action(Sub() b.PerformClick()))
    End Sub
    ''' <summary>Answers Yes to the message box shown now.</summary>
    Public Sub AnswerYes()
        Main.WaitFor(Function() Application.OpenForms.Cast(Of Form)().Any(Function(x) x.GetType().Name = "MessageBoxForm" AndAlso FormHost.Shown(x)), 30000)
        Main.Invoke(Sub()
                        Dim box As Form = Application.OpenForms.Cast(Of Form)().Last(Function(x) x.GetType().Name = "MessageBoxForm" AndAlso FormHost.Shown(x))
                        box.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Yes" OrElse b.Text.Replace("&", "") = "Oui").PerformClick()
                    End Sub)
    End Sub

    ''' <summary>Answers Yes (or OK) to each message box until the form F has closed.</summary>
    Public Sub AnswerUntilClosed(ByVal f As Form)
        Dim limit As Date = Now.AddSeconds(30)
        Do Until f.IsDisposed OrElse Not Main.Invoke(Function() f.Visible) OrElse Now > limit
            Main.Invoke(Sub()
                            Dim box As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.GetType().Name = "MessageBoxForm" AndAlso FormHost.Shown(x))
                            If box IsNot Nothing Then box.Controls.OfType(Of Button)().First(Function(b) {"Yes", "Oui", "OK"}.Contains(b.Text.Replace("&", ""))).PerformClick()
                        End Sub)
            Threading.Thread.Sleep(200)
        Loop
    End Sub

    ''' <summary>From the model list, a new model (New) with Code, Label and what Fill enters, saved by OK.</summary>
    Public Sub CreateModel(ByVal list As Form, ByVal Code As String, ByVal Label As String, ByVal Fill As Action(Of Form))
        ClickLater(list, "cmdNew")
        Dim m As Form = WaitForForm("mdiManagementModel")
        Main.Invoke(Sub()
                        Find(Of Control)(m, "mskCode").Text = Code
                        Find(Of Control)(m, "mskLabel").Text = Label
                        Fill(m)
                    End Sub)
        ClickOK(m)
        WaitClosed(m)
    End Sub

    ''' <summary>
    ''' From the model list: a new model (CreateModel); its Label changed to NewLabel (Open, OK);
    ''' then, after Check, its deletion (Delete, Yes).
    ''' </summary>
    Public Sub CreateEditDelete(ByVal list As Form, ByVal Code As String, ByVal Label As String, ByVal Fill As Action(Of Form), ByVal NewLabel As String, ByVal Check As Action)
        CreateModel(list, Code, Label, Fill)
        ClickLater(list, "cmdOpen")
        Dim m As Form = WaitForForm("mdiManagementModel")
        Main.Invoke(Sub()
                        Find(Of Control)(m, "mskLabel").Text = NewLabel
                    End Sub)
        ClickOK(m)
        WaitClosed(m)
        Check()
        ClickLater(list, "cmdDelete")
        AnswerYes()
    End Sub

    ''' <summary>
    ''' With one model (Code, Label) of CardType in the plug-in's database Dsn, prints the model list of
    ''' TypeCard (Print) and gives back what its report window shows of the report file Report (the
    ''' stand-in's view file).
    ''' </summary>
    Public Function PrintModels(ByVal Dsn As String, ByVal TypeCard As Integer, ByVal CardType As Integer, ByVal Code As String, ByVal Label As String, ByVal Report As String) As String
        CardSite.Run(Dsn, "DELETE FROM ManagementModel")
        CardSite.Run(Dsn, "INSERT INTO ManagementModel (CompanyCode, CardType, Code, Label) VALUES ('1', " & CardType & ", '" & Code & "', '" & Label & "')")
        Dim list As Form = OpenModelList(TypeCard)
        Dim output As String = StateData.NewReportFolder(), text As String
        Main.WaitFor(Function() Find(Of Button)(list, "cmdPrint").Enabled, 30000)
        ClickLater(list, "cmdPrint")
        Try
            text = StateData.WaitForReport(output, Report & ".view.1.txt")
        Finally
            Environment.SetEnvironmentVariable("CRYSTAL_OUTPUT_DIR", Nothing)
        End Try
        Main.WaitFor(Function() Application.OpenForms.OfType(Of GUI.GReportViewer)().Any(Function(x) FormHost.Shown(x)), 30000)
        Dim viewer As Form = Main.Invoke(Function() Application.OpenForms.OfType(Of GUI.GReportViewer)().First())
        ' Mono at times leaves a window it has just shown open on Close: Dispose then closes it.
        Main.Invoke(Sub()
                        viewer.Close()
                        viewer.Dispose()
                    End Sub)
        Main.Invoke(Sub() list.Close())
        CardSite.Run(Dsn, "DELETE FROM ManagementModel")
        Return text
    End Function

    ''' <summary>A magnetic card system, whose header codes the cards GardeDex creates.</summary>
    Public Shared ReadOnly MagCards As New GGCardSystem.GCardSystem With {.Code = GGCardSystem.GDeclaration.ECardSystem.ECSG7MagCard}

    ''' <summary>A new card of the type's component as GardeDex's card creation makes it: number, Reset, Reload.</summary>
    Public Shared Function NewCard(ByVal CardType As GData.GDeclaration.ECardType, ByVal Number As String, ByVal EndValidity As Date) As GBCard.GMoneticCard
        Dim card As GBCard.GMoneticCard = CType(GCard.GGlobal.GCI.GetCardComponent(CardType).CreateCard(), GBCard.GMoneticCard)
        card.SetHeaderInfos(CardType, "1", Number)
        card.Reset()
        card.Reload(EndValidity)
        Return card
    End Function
    ''' <summary>The card's data as GCard codes it for the card system (GardeDex writes it on the card).</summary>
    Public Shared Function CodeCard(ByVal card As GBCard.GMoneticCard) As String
        Dim info As String = ""
        Assert.True(GCard.GGlobal.GCI.MPrivateCard.CodeInfoCard(MagCards, card, info))
        Return info
    End Function
    ''' <summary>
    ''' The card read back from that data as GCard's DecodeInfoCard does after the card system's
    ''' header (the type's new card, its header, Decode of the data and check digits after 13 blanks),
    ''' with its type's model Code.
    ''' </summary>
    Public Shared Function ReadCard(ByVal info As String, ByVal ModelCode As String) As GBCard.GMoneticCard
        Dim CardType As GData.GDeclaration.ECardType = CType(CInt(Mid(info, 6, 2)), GData.GDeclaration.ECardType)
        Dim component As GBCard.GCardComponent = GCard.GGlobal.GCI.GetCardComponent(CardType)
        Dim card As GBCard.GMoneticCard = CType(component.CreateCard(), GBCard.GMoneticCard)
        card.SetHeaderInfos(CardType, CStr(CInt(Mid(info, 3, 3))), CStr(CInt(Mid(info, 8, 6))))
        Assert.True(card.Decode(Space(13) & Mid(info, 14)), info)
        Dim model As GBCard.GCardManagementModel = Nothing
        Assert.True(component.FindManagementModel("1", CardType, ModelCode, model))
        card.CurrentManagementModel = model
        Return card
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        CardSite.CloseGUICard(Main)
        ForgetComponents()
    End Sub
End Class
