Imports System.IO
Imports GAdmin
Imports GBasic

''' <summary>
''' The control of sales (GAdmin's GControlSale) as the administration drives it, on a local folder
''' of the test's (GLocalPath, put back after each test) in the data folder's season: a cash desk builds its control table from the sale screen's
''' control rows and the transmission, and sends it on the exchange drive; the central site
''' receives it into its own table and checks it against the accounts (GData's CashState).
''' </summary>
Public Class ControlSaleTests
    Implements IDisposable
    Private Shared ReadOnly LocalPath As String = Path.Combine(Path.GetTempPath(), "GAdminLocal-" & Guid.NewGuid().ToString("N"))

    Public Sub Dispose() Implements IDisposable.Dispose
        SuiteFolders.Register()
    End Sub

    Private Shared Sub Run(ByVal db As GMDBDAO, ByVal ParamArray queries() As String)
        For Each q As String In queries
            Assert.True(db.ExecuteQuery(q), GBasicGlobal.GB.Error.message.Message)
        Next
    End Sub

    Private Shared Function Rows(ByVal cs As GControlSale) As String()
        Dim rs As DAO.Recordset = Nothing
        Dim n As Integer
        Assert.True(cs.ExecuteQueryWithResult("SELECT InternalRef, Status, ControlState, PositionNumber FROM CCashState WHERE CashDeskCode='07' ORDER BY InternalRef", rs, n))
        Dim list As New List(Of String)
        Do While Not rs.EOF
            list.Add(String.Join("|", rs.Fields(0).Value, rs.Fields(1).Value, rs.Fields(2).Value, rs.Fields(3).Value))
            rs.MoveNext()
        Loop
        rs.Close()
        Return list.ToArray()
    End Function

    ''' <summary>This computer as the installation leaves it (the administration's settings, no control data yet), GAdmin started, and an empty exchange drive; gives the drive.</summary>
    Private Shared Function Start(ByVal company As GBString) As String
        SuiteFolders.Register()
        Directory.CreateDirectory(Path.Combine(LocalPath, "Admin"))
        File.Copy(Path.Combine(SuiteFolders.DataFolder, "ModelAdmin", "GAdmin.ini"), Path.Combine(LocalPath, "Admin", "GAdmin.ini"), True)
        Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.Users.CreateSubKey(GGBasic.REGISTRY_KEY)
            k.SetValue("GLocalPath", LocalPath)
        End Using
        Assert.True(New GADMGlobal().GADMI.Init(company), GBasicGlobal.GB.Error.message.Message)
        Dim drive As String = Path.Combine(Path.GetTempPath(), "GAdmin-" & Guid.NewGuid().ToString("N")) & "/"
        Directory.CreateDirectory(drive)
        GBasicGlobal.GB.Drive = drive
        Return drive
    End Function

    <Fact>
    Public Sub CashDesk_SendsItsControlOfSales_AndTheCentralReceivesAndChecksIt()
        Dim company As New GBString("1"), cashDesk As New GBString("07")
        Dim drive As String = Start(company)
        Dim data As String = Path.Combine(LocalPath, "LOCALDB", GBasicGlobal.GB.ActiveSeasonCode)

        ' The cash desk's shifts: A still open, B stopped and sent to the central site, C stopped.
        Dim sale As New GMDBDAO(), transmission As New GMDBDAO(), accounts As New GAccount.GAGlobal()
        Assert.True(sale.Init(Path.Combine(data, "guiSale.mdb")))
        Assert.True(transmission.Init(Path.Combine(data, "GTransmission.mdb")))
        For Each shift As String() In {New String() {"GADM-A", "1"}, New String() {"GADM-B", "2"}, New String() {"GADM-C", "2"}}
            Run(sale, "INSERT INTO SCashStateControl (CompanyCode, InternalRef, UserCode, CashDeskCode, CashDeskModelCode, CreationDate, PositionNumber, AccountingDate, NumFirstTicket, NumLastTicket, Status, TurnOver) " &
                "VALUES ('1', '" & shift(0) & "', 'ADMIN', '07', 'M1', #03/05/2024#, 0, #03/05/2024#, 1, 9, " & shift(1) & ", 120.5)")
        Next
        Run(transmission, "INSERT INTO AccountState (CompanyCode, InternalRef, PositionNumber, AccountingDate) VALUES ('1', 'GADM-B', 3, #03/05/2024#)")
        sale.Dispose()
        transmission.Dispose()

        Dim cs As New GControlSale()
        Assert.True(cs.ConnectGControlSale())
        Assert.True(cs.InitControlSale(company, cashDesk, False), GBasicGlobal.GB.Error.message.Message)
        ' Not stopped (1), transmitted so OK (4) with the position it was sent under, not transmitted (2).
        Assert.Equal({"GADM-A|1|1|0", "GADM-B|6|4|3", "GADM-C|2|2|0"}, Rows(cs))
        Assert.True(cs.SendControlSale(company, cashDesk))
        Assert.True(File.Exists(drive & "1-07.ZIP"))

        ' The central site: its own control table has none of these rows; accounting has B's cash state.
        Run(cs.MDBCS, "DELETE FROM CCashState")
        accounts.GA.ExecuteQuery("DELETE FROM CashState WHERE InternalRef LIKE 'GADM-%'")
        Assert.True(accounts.GA.ExecuteQuery("INSERT INTO CashState (CompanyCode, InternalRef, PositionNumber, AccountingDate, Status) VALUES ('1', 'GADM-B', 3, '20240305', 10)"))
        Try
            Assert.True(cs.ReceiveControlSale(company), GBasicGlobal.GB.Error.message.Message)
            ' B is accounted too (2 Or 4 Or 8 = 14) and OK; A and C are as the cash desk sent them.
            Assert.Equal({"GADM-A|1|1|0", "GADM-B|14|4|3", "GADM-C|2|2|0"}, Rows(cs))
        Finally
            accounts.GA.ExecuteQuery("DELETE FROM CashState WHERE InternalRef LIKE 'GADM-%'")
            cs.DisconnectGControlSale()
            Directory.Delete(drive, True)
        End Try
    End Sub

    <Fact>
    Public Sub AControlOfSalesOfAnotherSeason_IsRefused()
        Dim company As New GBString("1")
        Dim drive As String = Start(company)
        Dim cs As New GControlSale()
        Assert.True(cs.ConnectGControlSale())
        ' A cash desk's file made in the season 2023 (its control database and its GSeason.ini).
        Dim season As String = Path.Combine(drive, "GSeason.ini")
        File.WriteAllText(season, "[Season]" & vbCrLf & "Code=2023" & vbCrLf)
        Dim files As New GCollectionString()
        files.Add(cs.strPathControlSale)
        files.Add(season)
        Assert.True(GBasicGlobal.GB.ZIPFiles("CONTROL_SALE", files, drive & "1-08.ZIP", False, False, True, "", "", GBasic.GDeclaration.EZipFactor.EZFNormal, True))
        Try
            Assert.False(cs.ReceiveControlSale(company))
            Assert.Equal("Le fichier de contrôle des ventes est d'une autre saison", GBasicGlobal.GB.Error.message.Message)
        Finally
            cs.DisconnectGControlSale()
            Directory.Delete(drive, True)
        End Try
    End Sub

    <Fact>
    Public Sub DeleteCCashState_LeavesTheSameCashStateOfAnotherCompany()
        Dim company As New GBString("1")
        Dim drive As String = Start(company)
        Dim cs As New GControlSale()
        Assert.True(cs.ConnectGControlSale())
        Try
            For Each c As String In {"1", "2"}
                Run(cs.MDBCS, "INSERT INTO CCashState (CompanyCode, InternalRef, UserCode, CashDeskCode, CashDeskModelCode, PositionNumber, AccountingDate) VALUES ('" & c & "', 'GADM-D" & c & "', 'ADMIN', '07', 'M1', 1, #03/05/2024#)")
            Next
            Dim state As New GCCashState()
            state.CashDeskCode.Value = "07"
            state.CashDeskModelCode.Value = "M1"
            state.UserCode.Value = "ADMIN"
            state.PositionNumber = 1
            state.AccountingDate.Value = New Date(2024, 3, 5)
            Assert.True(cs.DeleteCCashState(company, state))
            Assert.Equal({"GADM-D2|||1"}, Rows(cs))
        Finally
            cs.MDBCS.ExecuteQuery("DELETE FROM CCashState WHERE InternalRef LIKE 'GADM-D%'")
            cs.DisconnectGControlSale()
            Directory.Delete(drive, True)
        End Try
    End Sub
End Class
