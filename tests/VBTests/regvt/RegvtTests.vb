' Runs regvt.exe on company 89's rows in GData and on an accounting interface database, then reads
' the bank file and the recorded last date. The constructor clears company 89, inserts two cash
' states with their payments and sales, and configures General, DescPV and DescMode; Dispose
' clears the rows again and disposes the interface. Run walks the program's windows in order,
' ending at the caller's window. The last test drives the date confirmation form in-process
' instead.
Imports System.IO
Imports GBasic

''' <summary>
''' regvt (089), the payments' bank remittance, started as its users start it (mono regvt.exe, in
''' the suite's French culture) on company 89's cash states of the two days before yesterday's
''' last remittance, with the interface database (regvt.ini path_db\Interfac.mdb) filled for them;
''' its buttons are pressed through the X server (xdotool). The bank file is path_bil\bilinf1.txt.
''' </summary>
<Collection("GData")>
Public Class RegvtTests
    Implements IDisposable

    Private ReadOnly Db As New GMDB()
    Private ReadOnly Accounting As New AccountingInterface("regvt.ini", "bilinf1.txt")
    Private ReadOnly Day1 As Date = Today.AddDays(-2)
    Private ReadOnly Day2 As Date = Today.AddDays(-1)
    ''' <summary>
    ''' The last remittance is three days back, so both Day1 and Day2 fall after it.
    ''' </summary>
    Private ReadOnly LastSent As String = Today.AddDays(-3).ToString("dd/MM/yyyy")

    Public Sub New()
        Assert.True(GBasicGlobal.GB.Init(True))
        Assert.True(Db.Init("GData"), GBasicGlobal.GB.Error.ToString())
        Clean()
        ' Desk 5 (model 5): day 1 card 100 (+0.02 rounding), cash 50 in euros and 30 in dollars (33
        ' USD), a 15 credit-note sale beside a 155 one; day 2 card 20.
        Sql("INSERT INTO CashState (CompanyCode, InternalRef, CashDeskModelCode, CashDeskCode, PositionNumber, AccountingDate) VALUES ('89','R1','5','5',1,?),('89','R2','5','5',1,?)", Day1.AddHours(10), Day2.AddHours(10))
        Sql("INSERT INTO PaymentOperation (CompanyCode, CashState_InternalRef, InternalRef, PaymentTypeCode, Amount, Difference, CurrencyCode, CurrencyAmount) VALUES " &
            "('89','R1',1,'CB',100,0.02,'EUR',100),('89','R1',2,'ESP',50,0,'EUR',50),('89','R1',3,'ESP',30,0,'USD',33),('89','R2',1,'CB',20,0,'EUR',20)")
        ' AV1 is grouped under AV89, the code set as codeass below, so its 15 is reported apart
        ' from the 155 sale.
        Sql("INSERT INTO SaleOperation (CompanyCode, CashState_InternalRef, InternalRef, TicketCode, Amount) VALUES ('89','R1',1,'AV1',15),('89','R1',2,'FORF',155)")
        Sql("INSERT INTO GroupTicket VALUES ('89','89','COMPT','AV89','89','AV1',0)")
        ' DescPV maps desk 5 of model 5, and DescMode maps each payment type and currency pair to
        ' the codes that appear in the bank file.
        Accounting.Execute("UPDATE General SET Valeur='89' WHERE Nom='compagnie'", "UPDATE General SET Valeur='" & LastSent & "' WHERE Nom='derdate'",
                  "UPDATE General SET Valeur='AV89' WHERE Nom='codeass'", "UPDATE General SET Valeur='999' WHERE Nom='soccompta'",
                  "UPDATE General SET Valeur='secret' WHERE Nom='mdp'", "DELETE FROM DescPV", "DELETE FROM DescMode",
                  "INSERT INTO DescPV VALUES (5,'5','PV5')",
                  "INSERT INTO DescMode VALUES (1,'CB','EUR','02','00')", "INSERT INTO DescMode VALUES (2,'ESP','EUR','01','00')",
                  "INSERT INTO DescMode VALUES (3,'ESP','USD','03','05')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        Accounting.Dispose()
    End Sub

    Private Sub Clean()
        Sql("DELETE FROM PaymentOperation WHERE CompanyCode='89'")
        Sql("DELETE FROM SaleOperation WHERE CompanyCode='89'")
        Sql("DELETE FROM CashState WHERE CompanyCode='89'")
        Sql("DELETE FROM GroupTicket WHERE Group_CompanyCode='89'")
    End Sub

    Private Sub Sql(ByVal query As String, ByVal ParamArray values() As Object)
        Assert.True(Db.ExecuteParameterQuery(query, values), GBasicGlobal.GB.Error.ToString())
    End Sub

    ''' <summary>Starts regvt and presses Extraire, then Valider on the proposed first day, then Last (the window that ends it).</summary>
    Private Shared Sub Run(ByVal last As String)
        ProgramRun.RunThroughWindows("regvt.exe", {"Extraction des r", "Confirmation de la date", last})
    End Sub

    <Fact>
    Public Sub Extraire_WritesEachDaysPaymentsPerDeskAndMode_AndRecordsTheLastDay()
        Run("^Remise en banque$")
        Dim d1 As String = Day1.ToString("yyMMdd"), d2 As String = Day2.ToString("yyMMdd")
        ' Day 1 traced: USD 30 gives 3000 with 3300 for 33 foreign under 03/05; CB 100 plus 0.02
        ' gives 10002 under 02; EUR cash gives 5000 under 01. The desk line totals 18002 with the
        ' AV1 sale's 1500, and the 999 line repeats it.
        Assert.Equal({
            "05" & d1 & " 0503      1        3000           0        3300 05",
            "05" & d1 & " 0502      1       10002           0           0 00",
            "05" & d1 & " 0501      1        5000           0           0 00",
            "05" & d1 & " 05        1       18002        1500           0   ",
            "999" & d1 & "           1       18002        1500           0   ",
            "05" & d2 & " 0502      1        2000           0           0 00",
            "05" & d2 & " 05        1        2000           0           0   ",
            "999" & d2 & "           1        2000           0           0   "}, File.ReadAllLines(Accounting.ExportFile))
        ' derdate moves to the last day written.
        Assert.Equal(Day2.ToString("dd/MM/yyyy"), Accounting.General("derdate"))
    End Sub

    <Fact>
    Public Sub AnUnknownSalePoint_EndsTheRunBeforeAnythingIsWritten()
        ' This cash state's model X9 has no DescPV entry.
        Sql("INSERT INTO CashState (CompanyCode, InternalRef, CashDeskModelCode, CashDeskCode, PositionNumber, AccountingDate) VALUES ('89','R3','X9','7',1,?)", Day2.AddHours(11))
        Run("^regvt$")
        Assert.False(File.Exists(Accounting.ExportFile))
        ' derdate keeps its earlier value and no file exists, so the run stopped before writing
        ' anything.
        Assert.Equal(LastSent, Accounting.General("derdate"))
    End Sub

    <Fact>
    Public Sub TheFirstDay_ChangesOnlyAfterThePassword()
        regvt.General.DBPath = Accounting.Folder
        regvt.Gesept.dinit.Value = Day1
        Using host As New FormHost(Function() regvt.FrmConfDate.DefInstance)
            Dim form As regvt.FrmConfDate = CType(host.Form, regvt.FrmConfDate)
            ' The picker opens on Gesept.dinit, the proposed first day.
            Assert.Equal(Day1, host.Invoke(Function() form.DatePckr.Value.Date))
            host.Invoke(Sub() form.CmdChDate.PerformClick())
            host.Invoke(Sub()
                            form.TxtMdp.Text = "wrong"
                            form.CmndOK.PerformClick()
                        End Sub)
            ' A wrong password leaves the date picker disabled.
            Assert.False(host.Invoke(Function() form.DatePckr.Enabled))
            host.Invoke(Sub()
                            form.TxtMdp.Text = "secret"
                            form.CmndOK.PerformClick()
                        End Sub)
            Assert.True(host.Invoke(Function() form.DatePckr.Enabled))
            host.Invoke(Sub()
                            form.DatePckr.Value = Day2.AddDays(-5)
                            form.CmndOK.PerformClick()
                        End Sub)
            ' Polls for up to 10 seconds for the form to close after the final OK.
            Dim limit As Date = Now.AddSeconds(10)
            Do Until host.Closed OrElse Now > limit
                Threading.Thread.Sleep(50)
            Loop
            Assert.True(host.Closed)
        End Using
        ' The chosen date is stored back into Gesept.dinit.
        Assert.Equal(Day2.AddDays(-5), regvt.Gesept.dinit.Value.Date)
    End Sub
End Class
