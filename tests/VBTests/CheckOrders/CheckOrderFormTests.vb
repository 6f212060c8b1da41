' Tests frmCheckOrder, which repairs web orders of company 29 that integrated with no lines. The
' constructor initialises GBasic, the client database (GGC) and GDta, seeds orders and payments in
' the client database and the matching orders, partner and contract in GDta, and creates today's
' cash folder. Each test starts the form on a FormHost and posts Begin, whose handler runs the
' whole sequence and waits for Continue. The first Continue removes the orders in error and their
' payments and clears their AccountingDate in GDta. The second Continue deletes cash position
' files. Trigger-based tests make one step fail and check what is kept.
Imports System.IO
Imports CheckOrders
Imports GBasic

''' <summary>
''' 029's repair of the web orders that failed to integrate, from its start form: the orders of
''' company 29 with ExternalRef W1 and W2 have no lines (in error), W3 has one; all three come
''' from partner P (cash desk 05, cashier U1) under contract K (model M1).
''' </summary>
<Collection("GData")>
Public Class CheckOrderFormTests
    Implements IDisposable

    ''' <summary>
    ''' Today's folder under DataFolder\DB\29, named yyyyMMdd; the tests write the .mdb position
    ''' files there.
    ''' </summary>
    Private ReadOnly CashFolder As String

    Public Sub New()
        ' Registered again in the test that deletes GPath, so later tests find the folders.
        SuiteFolders.Register()
        Assert.True(GBasicGlobal.GB.Init(True))
        Assert.True(GGCLient.GGCLientGlobal.GGC.Init(False, ""), GBasicGlobal.GB.Error.ToString())
        Assert.True(GDta.GGDta.Init(), GBasicGlobal.GB.Error.ToString())
        ' Clearing first removes what a failed earlier run may have left.
        Clean()
        Client("INSERT INTO CurrentOrder (CompanyCode, Code, ExternalRef) VALUES ('29','C1','W1'), ('29','C2','W2'), ('29','C3','W3')")
        ' Only C3 gets a line, so W1 and W2 are the orders in error; W2 also has no payment.
        Client("INSERT INTO SOCurrentOrder (CompanyCode, Order_Code, InternalRef) VALUES ('29','C3',1)")
        Client("INSERT INTO EncashPaymentOrder (CompanyCode, Code, ExternalRef) VALUES ('29','P1','W1'), ('29','P3','W3')")
        ' Every order starts with an AccountingDate, so UnflaggedOrders returns "" until the form
        ' clears one.
        Dta("INSERT INTO [Order] (OrderID, ConfirmationNumber, Partner_CompanyCode, Partner_Code, Contract_CompanyCode, Contract_Code, AccountingDate) VALUES " &
            "('O1','W1','29','P','29','K','20250110'), ('O2','W2','29','P','29','K','20250110'), ('O3','W3','29','P','29','K','20250110')")
        Dta("INSERT INTO Partner (CompanyCode, Code, CashDeskCode, UserCode) VALUES ('29','P','05','U1')")
        Dta("INSERT INTO Contract (CompanyCode, Code, CashDeskModelCode) VALUES ('29','K','M1')")
        ' Nested two-argument Path.Combine calls give DataFolder\DB\29\yyyyMMdd.
        CashFolder = Path.Combine(Path.Combine(Path.Combine(SuiteFolders.DataFolder, "DB"), "29"), Now.ToString("yyyyMMdd"))
        Directory.CreateDirectory(CashFolder)
    End Sub

    Private Shared Sub Client(ByVal query As String)
        Assert.True(GGCLient.GGCLientGlobal.GGC.ExecuteQuery(query), GBasicGlobal.GB.Error.ToString())
    End Sub
    Private Shared Sub Dta(ByVal query As String)
        Assert.True(GDta.GGDta.ExecuteQuery(query), GBasicGlobal.GB.Error.ToString())
    End Sub
    ''' <summary>
    ''' Reads the first column of the current row, which is all a COUNT(*) query returns.
    ''' </summary>
    Private Shared Function ClientCount(ByVal query As String) As Integer
        Dim rs As GMDBResultSet = Nothing
        Assert.True(GGCLient.GGCLientGlobal.GGC.ExecuteQueryWithResultNoNbr(query, rs))
        Return CInt(rs.rdoColumns(0).Value)
    End Function
    ''' <summary>
    ''' Confirmation numbers of orders whose AccountingDate is null, sorted and comma-joined, or ""
    ''' when there are none.
    ''' </summary>
    Private Shared Function UnflaggedOrders() As String
        Dim rs As GMDBResultSet = Nothing, refs As New List(Of String)
        Assert.True(GDta.GGDta.ExecuteQueryWithResultNoNbr("SELECT ConfirmationNumber FROM [Order] WHERE AccountingDate IS NULL ORDER BY ConfirmationNumber", rs))
        While Not rs.EOF
            refs.Add(CStr(rs.rdoColumns(0).Value))
            rs.MoveNext()
        End While
        Return String.Join(",", refs)
    End Function

    Private Shared Sub Clean()
        Client("DELETE FROM CurrentOrder WHERE CompanyCode='29'")
        Client("DELETE FROM SOCurrentOrder WHERE CompanyCode='29'")
        Client("DELETE FROM EncashPaymentOrder WHERE CompanyCode='29'")
        ' The GDta deletes carry no company filter, so they empty these tables entirely.
        Dta("DELETE FROM [Order]")
        Dta("DELETE FROM Partner")
        Dta("DELETE FROM Contract")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        ' Deleting the parent folder recursively removes every date folder and position file the
        ' test wrote.
        Directory.Delete(Path.GetDirectoryName(CashFolder), True)
    End Sub

    Private Shared Function Result(ByVal host As FormHost) As String
        Return host.Invoke(Function() CType(host.Form, frmCheckOrder).txtResult.Text)
    End Function
    Private Shared Function Start() As FormHost
        Return New FormHost(Function() New frmCheckOrder())
    End Function
    ''' <summary>Begin runs its whole sequence in its handler (waiting on Continue), so it is posted, not awaited.</summary>
    Private Shared Sub ClickBegin(ByVal host As FormHost)
        ' BeginInvoke returns at once, leaving the test thread free to poll the result text with
        ' WaitFor.
        host.Form.BeginInvoke(New Action(Sub() CType(host.Form, frmCheckOrder).cmdBegin.PerformClick()))
    End Sub
    Private Shared Sub ClickContinue(ByVal host As FormHost)
        ' Waiting until the form enables Continue keeps a click from arriving before Begin's
        ' sequence waits for it.
        host.WaitFor(Function() CType(host.Form, frmCheckOrder).cmdContinue.Enabled)
        host.Invoke(Sub() CType(host.Form, frmCheckOrder).cmdContinue.PerformClick())
    End Sub

    <Fact>
    Public Sub Start_WithoutTheSuiteFolders_SaysSoAndKeepsBeginDisabled()
        Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.Users.CreateSubKey(GGBasic.REGISTRY_KEY)
            ' Without GPath the form's initialisation fails. DeleteValue throws if the value is
            ' already missing.
            k.DeleteValue("GPath")
        End Using
        Try
            Using host As FormHost = Start()
                Assert.Contains("Initialisation échouée", Result(host))
                Assert.False(host.Invoke(Function() CType(host.Form, frmCheckOrder).cmdBegin.Enabled))
            End Using
        Finally
            ' Restores GPath even when an assertion fails.
            SuiteFolders.Register()
        End Try
    End Sub

    <Fact>
    Public Sub Begin_ListsTheOrdersWithoutLines_AndWaitsForContinue()
        Using host As FormHost = Start()
            ClickBegin(host)
            host.WaitFor(Function() Result(host).Contains("Cliquez sur le bouton continuer"))
            ' W1 and W2 are the two orders without SOCurrentOrder lines; W3 has one, so it is not
            ' listed.
            Assert.Contains("Il y a 2 commandes en erreur", Result(host))
            Assert.Contains("W1", Result(host))
            Assert.Contains("W2", Result(host))
            Assert.DoesNotContain("W3", Result(host))
            Assert.True(host.Invoke(Function() CType(host.Form, frmCheckOrder).cmdContinue.Visible))
            ' Two Continues run the removal step and then the cash position step, after which Quit
            ' is enabled.
            ClickContinue(host)
            ClickContinue(host)
            host.WaitFor(Function() CType(host.Form, frmCheckOrder).cmdQuit.Enabled)
        End Using
        ' Once they are repaired no order is left in error: Begin says so and stops.
        Using host As FormHost = Start()
            ClickBegin(host)
            host.WaitFor(Function() Result(host).Contains("Il n'y a pas de commandes en erreur"))
            Assert.False(host.Invoke(Function() CType(host.Form, frmCheckOrder).cmdContinue.Visible))
        End Using
    End Sub

    <Fact>
    Public Sub Continue_RemovesTheOrdersInErrorAndTheirPayments_AndUnflagsThemForTheWebService()
        Using host As FormHost = Start()
            ClickBegin(host)
            ClickContinue(host)
            host.WaitFor(Function() Result(host).Contains("Intégrez les commandes en attente"))
            ' Only C3 remains; P1 (W1) is removed and P3 (W3) is kept.
            Assert.Equal(1, ClientCount("SELECT COUNT(*) FROM CurrentOrder WHERE CompanyCode='29'"))
            Assert.Equal(1, ClientCount("SELECT COUNT(*) FROM EncashPaymentOrder WHERE CompanyCode='29' AND ExternalRef='W3'"))
            Assert.Equal(1, ClientCount("SELECT COUNT(*) FROM EncashPaymentOrder WHERE CompanyCode='29'"))
            ' O1 and O2 lose their AccountingDate, so the web service can integrate them again.
            Assert.Equal("W1,W2", UnflaggedOrders())
            ClickContinue(host)
            host.WaitFor(Function() CType(host.Form, frmCheckOrder).cmdQuit.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub AFailedUnflag_RollsBackTheRemovalsToo_AndLetsTheOperatorQuit()
        ' Any update of an order now raises an error, so the unflag step fails.
        Dta("CREATE FUNCTION f12_refuse() RETURNS trigger LANGUAGE plpgsql AS 'BEGIN RAISE EXCEPTION ''refused''; END'")
        Dta("CREATE TRIGGER f12_refuse BEFORE UPDATE ON [Order] FOR EACH ROW EXECUTE FUNCTION f12_refuse()")
        Try
            Using host As FormHost = Start()
                ClickBegin(host)
                ClickContinue(host)
                host.WaitFor(Function() Result(host).Contains("L'opération a échoué"))
                Assert.True(host.Invoke(Function() CType(host.Form, frmCheckOrder).cmdQuit.Enabled))
                Assert.False(host.Invoke(Function() CType(host.Form, frmCheckOrder).cmdContinue.Enabled))
                ' The seeded counts, 3 orders and 2 payments, are still present, so the removals
                ' were rolled back with the failed unflag.
                Assert.Equal(3, ClientCount("SELECT COUNT(*) FROM CurrentOrder WHERE CompanyCode='29'"))
                Assert.Equal(2, ClientCount("SELECT COUNT(*) FROM EncashPaymentOrder WHERE CompanyCode='29'"))
                Assert.Equal("", UnflaggedOrders())
                ' Begin still waits for a Continue that no longer comes: the test releases it.
                host.Invoke(Sub()
                                Dim form As frmCheckOrder = CType(host.Form, frmCheckOrder)
                                form.cmdContinue.Enabled = True
                                form.cmdContinue.PerformClick()
                            End Sub)
            End Using
        Finally
            ' Dropping the trigger and its function in Finally keeps them from failing the other
            ' tests.
            Dta("DROP TRIGGER f12_refuse ON [Order]")
            Dta("DROP FUNCTION f12_refuse()")
        End Try
    End Sub

    <Fact>
    Public Sub AFailedPaymentRemoval_LetsTheOperatorQuit()
        Client("CREATE FUNCTION co_refuse() RETURNS trigger LANGUAGE plpgsql AS 'BEGIN RAISE EXCEPTION ''refused''; END'")
        ' Deleting a payment now fails, which stops the sequence at the payment removal step.
        Client("CREATE TRIGGER co_refuse BEFORE DELETE ON EncashPaymentOrder FOR EACH ROW EXECUTE FUNCTION co_refuse()")
        Try
            Using host As FormHost = Start()
                ClickBegin(host)
                ClickContinue(host)
                host.WaitFor(Function() Result(host).Contains("Suppression des payments" & vbCrLf & "Erreur de la base de données"))
                ' Quit's state is read before Continue is released, since releasing lets Begin's
                ' sequence go on.
                Dim quit As Boolean = host.Invoke(Function() CType(host.Form, frmCheckOrder).cmdQuit.Enabled)
                ' Begin still waits for a Continue that no longer comes: the test releases it.
                host.Invoke(Sub()
                                Dim form As frmCheckOrder = CType(host.Form, frmCheckOrder)
                                form.cmdContinue.Enabled = True
                                form.cmdContinue.PerformClick()
                            End Sub)
                ' The asserts come after the release, so a failing one does not leave Begin's
                ' handler waiting.
                Assert.True(quit)
                Assert.Equal(3, ClientCount("SELECT COUNT(*) FROM CurrentOrder WHERE CompanyCode='29'"))
            End Using
        Finally
            Client("DROP TRIGGER co_refuse ON EncashPaymentOrder")
            Client("DROP FUNCTION co_refuse()")
        End Try
    End Sub

    <Fact>
    Public Sub Continue_WithOrdersOfAPartnerUnknownToTheBackOffice_StillRestoresThem_AndDeletesNoCashPosition()
        ' Without the partner, the orders' cashier, desk and model are unknown, so no position
        ' file can be matched.
        Dta("DELETE FROM Partner")
        Using host As FormHost = Start()
            ClickBegin(host)
            ClickContinue(host)
            host.WaitFor(Function() Result(host).Contains("Intégrez les commandes en attente"))
            Assert.Equal("W1,W2", UnflaggedOrders())
            Dim replayed As String = Path.Combine(CashFolder, "29-U1-M1-05-2.mdb")
            ' Written between the two Continues, as the web service would; it must survive because
            ' its desk is unknown.
            File.WriteAllText(replayed, "")
            ClickContinue(host)
            host.WaitFor(Function() CType(host.Form, frmCheckOrder).cmdQuit.Enabled)
            Assert.True(File.Exists(replayed))
        End Using
    End Sub

    <Fact>
    Public Sub SecondContinue_DeletesOnlyTheNewCashPositionsOfTheOrdersDesks()
        ' A position that exists before the first Continue must be kept.
        Dim before As String = Path.Combine(CashFolder, "29-U1-M1-05-1.mdb")
        File.WriteAllText(before, "")
        Using host As FormHost = Start()
            ClickBegin(host)
            ClickContinue(host)
            host.WaitFor(Function() Result(host).Contains("Intégrez les commandes en attente"))
            ' The web service integrates the orders meanwhile: new cash positions appear.
            Dim replayed As String = Path.Combine(CashFolder, "29-U1-M1-05-2.mdb")
            ' A file for another cashier and desk (U2, 07) must be kept too.
            Dim otherDesk As String = Path.Combine(CashFolder, "29-U2-M1-07-1.mdb")
            File.WriteAllText(replayed, "")
            File.WriteAllText(otherDesk, "")
            ClickContinue(host)
            host.WaitFor(Function() CType(host.Form, frmCheckOrder).cmdQuit.Enabled)
            ' The form reports each position file it deletes, by full path.
            Assert.Contains("Suppression de la position : " & replayed, Result(host))
            Assert.False(File.Exists(replayed))
            Assert.True(File.Exists(before))
            Assert.True(File.Exists(otherDesk))
        End Using
    End Sub
End Class
