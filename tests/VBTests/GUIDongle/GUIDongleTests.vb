Imports System.Threading
Imports GUIDongle

''' <summary>
''' The dongle tool (GUIDongle.exe: GGlobal.main) as a technician works it, on this machine where
''' the dongle stand-in always refuses: the super administrator's password opens it in programming
''' mode, and both reading and programming the key are refused with the refusal shown.
''' </summary>
Public Class GUIDongleTests

    Private Shared Function WaitForm(Of T As Form)() As T
        Dim limit As Date = Now.AddSeconds(30)
        Do
            Dim f As T = Nothing
            Try
                f = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) FormHost.Shown(x))
            Catch ex As InvalidOperationException
            End Try
            If f IsNot Nothing Then Return f
            If Now > limit Then Throw New TimeoutException(GetType(T).Name & " did not show")
            Thread.Sleep(100)
        Loop
    End Function

    <Fact>
    Public Sub SuperAdmin_OpensTheTool_AndTheDongleRefusesReadAndProgram()
        SuiteFolders.Register()
        Dim program As New Thread(Sub() GGlobal.main())
        program.SetApartmentState(ApartmentState.STA)
        program.IsBackground = True
        program.Start()

        Dim connect As frmConnect = WaitForm(Of frmConnect)()
        connect.Invoke(Sub()
                           connect.mskPassword.Text = "SADM"
                           connect.cmdOK.PerformClick()
                       End Sub)
        Dim dongle As frmDongle = WaitForm(Of frmDongle)()
        Assert.True(CBool(dongle.Invoke(Function() dongle.cmdProgramDongle.Visible)), "admin mode")

        dongle.BeginInvoke(Sub() dongle.cmdReadDongle.PerformClick())
        Assert.Equal("Clé de protection absente", MessageBoxes.Answer("OK").Split(ChrW(10))(0).Trim())
        Assert.Equal("", CStr(dongle.Invoke(Function() dongle.lblDongleID.Text & dongle.txtCompanyCode.Text)))

        dongle.Invoke(Sub() dongle.txtCompanyCode.Text = "12")
        dongle.BeginInvoke(Sub() dongle.cmdProgramDongle.PerformClick())
        MessageBoxes.Answer("OK")
        Assert.Equal("ProgramDongle", GBasic.GBasicGlobal.GB.Error.Method)

        dongle.Invoke(Sub() dongle.cmdClose.PerformClick())
        Dim limit As Date = Now.AddSeconds(10)
        Do Until dongle.IsDisposed OrElse Now > limit
            Thread.Sleep(100)
        Loop
        Assert.True(dongle.IsDisposed)
    End Sub
End Class
