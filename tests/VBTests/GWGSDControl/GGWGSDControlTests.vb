' Drives GGWGSDControl's modal windows from a second thread. Each call into the control is posted
' to a blank FormHost form, so it runs on a UI thread and may block there. Meanwhile the test
' thread waits for each window to appear in Application.OpenForms and fills or clicks it through
' Invoke. Because xUnit makes a new instance per test, the constructor registers the suite folders
' and runs Init for every test, and Dispose closes the host. Each call hands back a task that ends
' with the modal flow, and each test bounds its wait on that task to 10 seconds.
Imports System.Data.Odbc
Imports System.Threading
Imports GBasic
Imports GData
Imports GSDControl
Imports GWGSDControl

''' <summary>
''' The access-control windows as the sale screen calls them (GWGSDCGlobal.GWGSDC after Init), from
''' its window's thread; the site runs the SD access control of data/INI/GSDControl.ini on the GData
''' stand-in (tables Access*).
''' </summary>
<Collection("GData")>
Public Class GGWGSDControlTests
    Implements IDisposable

    Private ReadOnly host As FormHost
    ''' <summary>
    ''' Init must succeed in the constructor before any test calls the control; otherwise the assert
    ''' fails with the error text read from GBasicGlobal.
    ''' </summary>
    Private ReadOnly control As GGWGSDControl = New GWGSDCGlobal().GWGSDC

    Public Sub New()
        SuiteFolders.Register()
        Assert.True(control.Init(), GBasicGlobal.GB.Error.ToString())
        ' A blank form used only for its message loop thread; Calling posts every control call to
        ' it.
        host = New FormHost(Function() New Form())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
    End Sub

    ''' <summary>Runs the call on the sale window's thread; its result once it returns.</summary>
    Private Function Calling(Of T)(ByVal f As Func(Of T)) As Threading.Tasks.Task(Of T)
        ' BeginInvoke returns at once, so the caller gets the task before the call runs. The call
        ' may then sit in a modal window on the form thread while the test thread drives that
        ' window. An exception is moved into the task, so a wait on it rethrows the exception
        ' instead of breaking the form's loop.
        Dim result As New Threading.Tasks.TaskCompletionSource(Of T)
        host.Form.BeginInvoke(Sub()
                                  Try
                                      result.SetResult(f())
                                  Catch ex As Exception
                                      result.SetException(ex)
                                  End Try
                              End Sub)
        Return result.Task
    End Function

    Private Shared Function WaitForm(Of TForm As Form)(Optional ByVal typeName As String = Nothing) As TForm
        ' Polls every 50 ms for up to 20 seconds for an open form of the type that FormHost.Shown
        ' accepts. When typeName is given, the runtime class name must also match, which finds
        ' forms held only as Form, such as the message box or frmDisplay.
        Dim limit As Date = Now.AddSeconds(20)
        Do
            Dim f As TForm = Application.OpenForms.OfType(Of TForm)().FirstOrDefault(Function(x) FormHost.Shown(x) AndAlso (typeName Is Nothing OrElse x.GetType().Name = typeName))
            If f IsNot Nothing Then Return f
            If Now > limit Then Throw New TimeoutException("no " & If(typeName, GetType(TForm).Name))
            Thread.Sleep(50)
        Loop
    End Function

    ''' <summary>Answers the message box shown by pressing its button.</summary>
    Private Shared Sub Answer(ByVal button As String)
        Dim box As Form = WaitForm(Of Form)("MessageBoxForm")
        ' Captions are compared with ampersands removed, so a mnemonic caption such as &Yes
        ' matches "Yes".
        box.Invoke(Sub() box.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = button).PerformClick())
    End Sub

    <Fact>
    Public Sub RestPointReport_AsksItsParameters_AndShowsTheRideHistoryOfTheCard()
        ' ShowReport gives no value, so the lambda returns True only to fit Calling's Func; the
        ' task completes once the whole report flow has returned.
        Dim done = Calling(Function()
                               control.ShowReport(New GBString("1"), EReportControlName.ERCNRestPoint, ECallWindow.ECWSale)
                               Return True
                           End Function)
        Dim parameters As frmGetParameters = WaitForm(Of frmGetParameters)()
        parameters.Invoke(Sub()
                              parameters.mskChid.Text = "1"
                              parameters.mskSerialNum.Text = "345678"
                              parameters.mskCashdeskNum.Text = "7"
                              parameters.cmdOK.PerformClick()
                          End Sub)
        Dim report As frmShowReport = WaitForm(Of frmShowReport)()
        Dim address As String = report.Invoke(Function() report.Report)
        ' The address is built from the three parameters: chip 1 and serial 345678 give the card
        ' 1-345678, and the cash desk 7 must appear in it as well.
        Assert.StartsWith("http://localhost/RideHistory?card=1-345678", address)
        Assert.Contains("7", address)
        report.Invoke(Sub() report.cmdExit.PerformClick())
        ' The task ends only after cmdExit has closed the report, so this wait shows that
        ' ShowReport returned.
        Assert.True(done.Wait(10000))
    End Sub

    ''' <summary>The parameters window closed from its title bar ends the report as Cancel does.</summary>
    <Fact>
    Public Sub RestPointReport_ParametersClosed_ShowsNoReport()
        Dim done = Calling(Function()
                               control.ShowReport(New GBString("1"), EReportControlName.ERCNRestPoint, ECallWindow.ECWSale)
                               Return True
                           End Function)
        Dim parameters As frmGetParameters = WaitForm(Of frmGetParameters)()
        parameters.Invoke(Sub() parameters.Close())
        ' If a report had opened, ShowReport would not return until it closed, so ended is read
        ' first. The loop then closes any such window so it does not outlive the test.
        Dim ended As Boolean = done.Wait(10000)
        For Each report As frmShowReport In Application.OpenForms.OfType(Of frmShowReport)().ToList()
            report.Invoke(Sub() report.cmdExit.PerformClick())
        Next
        Assert.True(ended)
    End Sub

    <Fact>
    Public Sub CardRead_IsBlockedForThePeriod_AfterConfirmation()
        ' Random.Next(800000) gives 0 to 799999, so the serial runs from 100000 to 899999. This
        ' keeps the AccessBlock row, later looked up as "1-" and the serial, apart from rows of
        ' other runs.
        Dim serial As String = (100000 + New Random().Next(800000)).ToString()
        Dim read As New IReaderPermission.ReadPermissionData(New DataCarrierIdView(GDevice.GDeclaration.EChipType.SGETicket, serial))
        Dim done = Calling(Function() control.ShowBlocked("1", read))
        Dim block As frmBlockKC = WaitForm(Of frmBlockKC)()
        ' BeginInvoke, not Invoke, is used because cmdOK opens a modal question on the form
        ' thread. Invoke would not return until that box closed, so Answer could never be reached.
        block.BeginInvoke(Sub()
                              block.txtMsg.Text = "Carte perdue"
                              block.cmdOK.PerformClick()
                          End Sub)
        ' The confirmation is answered Yes and the message that follows OK; only then does
        ' ShowBlocked return, and it must return True.
        Answer("Yes")
        Answer("OK")
        Assert.True(done.Wait(10000))
        Assert.True(done.Result)

        Using db As New OdbcConnection("DSN=GData"), cmd As New OdbcCommand("SELECT Message FROM AccessBlock WHERE SerialNumber=?", db)
            db.Open()
            cmd.Parameters.AddWithValue("s", "1-" & serial)
            ' The row is deleted in Finally so that a failed check leaves no block behind for this
            ' serial.
            Try
                Assert.Equal("Carte perdue", cmd.ExecuteScalar())
            Finally
                cmd.CommandText = "DELETE FROM AccessBlock WHERE SerialNumber=?"
                cmd.ExecuteNonQuery()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub PermissionsRead_AreListed_AndReadAnotherIsTheChosenAction()
        Dim permission As New PermissionView With {.PermissionId = "P1", .SerialNumber = "1-345678", .Label = "Forfait jour", .TicketCompanyCode = "1", .TicketCode = "JOUR", .EndValidityDate = Today.AddDays(1)}
        Dim read As New IReaderPermission.ReadPermissionData(New DataCarrierIdView(GDevice.GDeclaration.EChipType.SGETicket, "345678"), {permission})
        Dim company As New GCompany()
        company.Code.Value = "1"
        Dim cashier As New GCashier()
        ' GData must be connected for company 1 before Display runs. The cashier this call fills
        ' is the one passed to Display.
        Assert.True(GDataGlobal.GD.Connect(company.Code, New GBString("ADMIN"), New GBString("ADMIN"), True, cashier, New GCashDesk()), GDataGlobal.GD.Error.ToString())
        Dim selected As GPermissionCollection = Nothing
        Dim done = Calling(Function() control.Display(read, "1", cashier, New GPriceGroup(), True, True, selected))
        Dim display As Form = WaitForm(Of Form)("frmDisplay")
        ' frmDisplay's controls are found by name because the test holds it only as Form. The tree
        ' lists one node for the single permission read.
        Dim nodes As String() = display.Invoke(Function() CType(display.Controls.Find("TVPermissions", True).Single(), TreeView).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
        Assert.Single(nodes)
        Assert.StartsWith("1 : ", nodes(0))
        display.Invoke(Sub() CType(display.Controls.Find("cmdReadAnother", True).Single(), Button).PerformClick())
        Assert.True(done.Wait(10000))
        Assert.Equal(DisplayActionEnum.ReadAnother, done.Result)
    End Sub
End Class
