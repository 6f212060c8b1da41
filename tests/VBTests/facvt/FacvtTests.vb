Imports System.IO
Imports GBasic

''' <summary>
''' facvt (003), the export of validated invoices to the accounting interface, started as its users
''' start it (mono facvt.exe, in the suite's French culture) for company 1 (Interfac.mdb General
''' compagnie), whose invoicing database is DSN GInvoicing1; its buttons and message box are pressed
''' through the X server (xdotool). The export file is facvt.ini's path_bil\bilinf2.txt.
''' </summary>
<Collection("GData")>
Public Class FacvtTests
    Implements IDisposable

    Private ReadOnly Data As New GMDB(), Invoicing As New GMDB()
    Private ReadOnly Accounting As New AccountingInterface("facvt.ini", "bilinf2.txt")
    Private ReadOnly LastSent As Date = Today.AddDays(29)
    Private ReadOnly Validated As Date = Today.AddDays(30)
    Private ReadOnly Invoiced As Date = Today.AddDays(20)

    Public Sub New()
        Assert.True(GBasicGlobal.GB.Init(True))
        Assert.True(Data.Init("GData"), GBasicGlobal.GB.Error.ToString())
        Assert.True(Invoicing.Init("GInvoicing1"), GBasicGlobal.GB.Error.ToString())
        Clean()
        Sql(Data, "INSERT INTO ContractCustomer (CompanyCode, Code, Name, Address1, PostCode, Town, Country, TelephonNumber) VALUES ('1','FV03','Client Facvt','1 rue A','75001','Paris','France','0102030405')")
        Sql(Data, "INSERT INTO Tax (CompanyCode, Code, Label) VALUES ('1','FVN','Normale')")
        Sql(Data, "INSERT INTO TaxPeriod (CompanyCode, Tax_Code, StartDate, Rate) VALUES ('1','FVN',?,20)", New Date(2000, 1, 1))
        Sql(Data, "INSERT INTO GroupTicket VALUES ('1','1','COMPT','FVASS','1','FVA',0)")
        Accounting.Execute("UPDATE General SET Valeur='1' WHERE Nom='compagnie'", "UPDATE General SET Valeur='FVASS' WHERE Nom='codeass'",
                     "UPDATE General SET Valeur='999' WHERE Nom='soccompta'", "UPDATE General SET Valeur='FVN' WHERE Nom='TVA'",
                     "DELETE FROM General WHERE Nom='derfact'",
                     "INSERT INTO General (Nom, Valeur) VALUES ('derfact','" & LastSent.ToString("dd/MM/yyyy") & "')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        Accounting.Dispose()
    End Sub

    Private Sub Clean()
        Sql(Invoicing, "DELETE FROM InvoiceDetail WHERE CompanyCode='1' AND Invoice_Code LIKE 'FV9%'")
        Sql(Invoicing, "DELETE FROM Invoice WHERE CompanyCode='1' AND Code LIKE 'FV9%'")
        Sql(Data, "DELETE FROM ContractCustomer WHERE CompanyCode='1' AND Code='FV03'")
        Sql(Data, "DELETE FROM TaxPeriod WHERE CompanyCode='1' AND Tax_Code='FVN'")
        Sql(Data, "DELETE FROM Tax WHERE CompanyCode='1' AND Code='FVN'")
        Sql(Data, "DELETE FROM GroupTicket WHERE Group_Code='FVASS'")
    End Sub

    Private Shared Sub Sql(ByVal db As GMDB, ByVal query As String, ByVal ParamArray values() As Object)
        Assert.True(db.ExecuteParameterQuery(query, values), GBasicGlobal.GB.Error.ToString())
    End Sub

    ''' <summary>An invoice of customer FV03 with its status and validation date, and its detail lines (Reference, TaxRate, Amount).</summary>
    Private Sub AddInvoice(ByVal code As String, ByVal status As Integer, ByVal validation As Date, ByVal ParamArray lines()() As Object)
        Dim zeros() As String = {"Edit", "Irrecoverable", "SaveSaleAmount", "SalePayDetailAmount", "TermPayDetailAmount", "TaxAmount", "AdjustmentAmount",
            "InvoiceAmountTotal", "PaymentAmountTotal", "CreditAmount", "CreditAmountRest", "PaymentAmountRest", "ContractDiscount", "MoreInfo", "InformationAmount",
            "TaxInformationAmount", "DetailPresentation", "TotalsPresentation", "Rollup", "PriceGroup", "Adjustment", "LimitVoucher", "IDateMode", "BAlreadySent"}
        Sql(Invoicing, "INSERT INTO Invoice (CompanyCode, Code, IType, Status, InvoiceDate, ValidationDate, DetailAmount, ExtraDiscount, SaleAmount, PartialPayment, InvoiceAmount, ContractCustomer_CompanyCode, ContractCustomer_Code, " &
            String.Join(", ", zeros) & ") VALUES ('1',?,0,?,?,?,245.5,5,10,0,240.5,'1','FV03'" & String.Concat(zeros.Select(Function(z) ",0")) & ")",
            code, status, Invoiced, validation)
        For n As Integer = 0 To lines.Length - 1
            Sql(Invoicing, "INSERT INTO InvoiceDetail (CompanyCode, Invoice_Code, Num, Reference, Quantity, UnitPrice, TaxRate, Amount, IDType) VALUES ('1',?,?,?,1,?,?,?,0)", code, n + 1, lines(n)(0), lines(n)(2), lines(n)(1), lines(n)(2))
        Next
    End Sub

    ''' <summary>Starts facvt, presses Exporter, the OK of the count's message box, then Retour.</summary>
    Private Shared Sub Run()
        ' Retour is disabled while the window loads, so it has no focus: it is clicked.
        ProgramRun.RunThroughWindows("facvt.exe", {"^Export des factures$", "^facvt$", "^Extraction des factures$"},
                                     Function(i, window) If(i = 2, " mousemove --window " & window & " 235 114 click 1", " key space"))
    End Sub

    <Fact>
    Public Sub Exporter_WritesALinePerInvoiceValidatedSinceTheLastExport_AndRecordsItsDate()
        AddInvoice("FV9001", 2, Validated, {"T1", 5.5, 105.5}, {"T2", 20.0, 120.0}, {"FVA-1", 20.0, 20.0})
        AddInvoice("FV9002", 1, Validated.AddDays(1), {"T1", 20.0, 60.0})
        AddInvoice("FV9003", 2, LastSent.AddDays(-1), {"T1", 20.0, 60.0})
        Run()
        Dim d As String = Invoiced.ToString("yyMMdd")
        Dim line As String = "999" & "0009001" & "C" & "FV03"
        line = (line.PadRight(16) & "Client Facvt").PadRight(46) & "1 rue A"
        line = line.PadRight(136) & "75001"
        line = (line.PadRight(144) & "Paris").PadRight(174) & "France"
        line = (line.PadRight(204) & "0102030405").PadRight(234) & d & "1" & d
        ' Amount less extra discount; the configured 20% block first (the lowest rate, 5.5, is not it),
        ' then the lowest rate's net and tax; the insurer tickets' part, sale, partial payment, invoice.
        line &= " 000000000240,50 000000000000,00 000000000000,00 20,00 000000000100,00 000000000005,50 05,50" &
                " 000000000020,00 000000000010,00 000000000000,00 000000000240,50"
        Assert.Equal({line}, File.ReadAllLines(Accounting.ExportFile))
        Assert.Equal(Validated.ToString("dd/MM/yyyy"), Accounting.General("derfact"))
    End Sub

    <Fact>
    Public Sub Exporter_WithNothingValidatedSince_WritesNothingAndKeepsTheDate()
        AddInvoice("FV9003", 2, LastSent.AddDays(-1), {"T1", 20.0, 60.0})
        Run()
        Assert.False(File.Exists(Accounting.ExportFile))
        Assert.Equal(LastSent.ToString("dd/MM/yyyy"), Accounting.General("derfact"))
    End Sub
End Class
