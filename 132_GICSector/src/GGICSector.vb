Option Strict Off
Option Explicit On

Imports System.IO
Imports GBasic
Imports GData

''' <summary>
''' The sector follow-ups ("Suivis Excel"): the contract customers of type sector
''' (EContractCUType.iContractSector), each followed as GInvoicing follows a contract customer,
''' written out as Excel workbooks made from templates: one follow-up sheet per sector
''' (SectorSheet.xls, saved as &lt;code&gt;.xls) and a recap of all sectors (SectorRecap.xls). The
''' invoicing program reaches them from its menus and from its command line
''' (&lt;company&gt; GICSector recap sheets).
''' </summary>
Public Class GGICSector
    Public Error_Renamed As GError
    Public Company As GData.GCompany

    Public Const SHEET_TEMPLATE As String = "SectorSheet.xls"
    Public Const RECAP_TEMPLATE As String = "SectorRecap.xls"

    ''' <summary>
    ''' Starts the libraries for the company and reads GICSector.ini ([Excel] Template and Output,
    ''' folders under G7Path unless rooted). Runs once per process; the steps stop at the first
    ''' failure, which GB.Error holds.
    ''' </summary>
    Public Function Init(ByRef companyCode As GBString) As Boolean
        Init = True
        If Not InitOK Then
            Init = GBasicGBGlobal_definst.GB.Init(True)
            Error_Renamed = GBasicGBGlobal_definst.GB.Error
            If Init Then Init = GDataGDGlobal_definst.GD.Init()
            If Init Then Init = GDataGDGlobal_definst.GD.FindCompany(companyCode, Company)
            If Init Then Init = GAccountGAGlobal_definst.GA.Init(companyCode)
            If Init Then Init = GInvoicingGIGlobal_definst.GI.Init(companyCode)
            If Init Then
                Config.Init(GBasicGBGlobal_definst.GB.GPath & "\INI\GICSector.ini")
                Init = Config.ReadString("Excel", "Template", "", TemplatePath, False) And Config.ReadString("Excel", "Output", "", OutputPath, False)
                If Not Init Then GBasicGBGlobal_definst.GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMFile) & " GICSector.ini", Me.GetType.Name, "Init", "")
            End If
            InitOK = Init
        End If
    End Function

    ''' <summary>A folder of the settings: under G7Path unless rooted.</summary>
    Friend Shared Function Folder(ByVal Setting As String) As String
        If Path.IsPathRooted(Setting.Replace("\", "/")) Then Return Setting
        Return GBasicGBGlobal_definst.GB.G7Path & "\" & Setting
    End Function

    ''' <summary>The company's sector contract customers, in code order, generated.</summary>
    Public Function FindAllSectors(ByRef FollowUps As List(Of GContractFollowup)) As Boolean
        Dim Customers As GGenericCollection(Of GContractCustomer)
        Dim CF As GContractFollowup

        FollowUps = New List(Of GContractFollowup)
        Customers = GDataGDGlobal_definst.GD.FindAllContractCustomerByContractAndType(Nothing, GData.GDeclaration.EContractCUType.iContractSector)
        If Customers Is Nothing Then Return False
        For Each Customer As GContractCustomer In Customers
            If Customer.CompanyCode.Value = Company.Code.Value Then
                CF = New GContractFollowup
                CF.ContractCustomer = Customer
                If Not CF.GetGroupOut() OrElse Not CF.Generate() Then Return False
                FollowUps.Add(CF)
            End If
        Next
        Return True
    End Function

    ''' <summary>Writes the recap of all sectors. False (GB.Error) when a sector or the workbook fails.</summary>
    Public Function RunAutoRecap() As Boolean
        Dim FollowUps As List(Of GContractFollowup) = Nothing
        RunAutoRecap = FindAllSectors(FollowUps)
        If RunAutoRecap Then RunAutoRecap = WriteRecap(FollowUps)
    End Function

    ''' <summary>Writes the follow-up sheet of every sector, stopping at the first that fails.</summary>
    Public Function RunAutoFollowUp() As Boolean
        Dim FollowUps As List(Of GContractFollowup) = Nothing
        RunAutoFollowUp = FindAllSectors(FollowUps)
        If RunAutoFollowUp Then RunAutoFollowUp = WriteSheets(FollowUps)
    End Function

    Public Function WriteSheets(ByVal FollowUps As IEnumerable(Of GContractFollowup)) As Boolean
        For Each CF As GContractFollowup In FollowUps
            If Not WriteSheet(CF) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' The sheet of one sector, from the template's named cells: Title, EditDate, a row per day of
    ''' turnover (date, group, amount, invoiced, rest) inserted above the marker row lastRow, then
    ''' the totals TurnOver, TurnOverInvoice, SalePayment, TermPayment and InvoiceRest.
    ''' </summary>
    Public Function WriteSheet(ByVal CF As GContractFollowup) As Boolean
        Return Fill(SHEET_TEMPLATE, Trim(CF.ContractCustomer.Code.Value) & ".xls",
                    Sub(Sheet As Excel.Worksheet)
                        Sheet.Range("Title").Value = Sheet.Range("Title").Value & " " & Trim(CF.ContractCustomer.Code.Value) & " - " & CF.ContractCustomer.Name.Value
                        For Each Day As GInvoicing.GTurnOverDetail In CF.TurnOverDetails
                            AddRow(Sheet, Day.AccountingDate.DateFormatString(), Day.Group_Code.Value, Day.Amount.Value, Day.AmountInvoice.Value, Day.Amount.Value - Day.AmountInvoice.Value)
                        Next
                        Sheet.Range("TurnOver").Value = CF.TurnOver.Value
                        Sheet.Range("TurnOverInvoice").Value = CF.TurnOverInvoice.Value
                        Sheet.Range("SalePayment").Value = CF.SalePayment.Value
                        Sheet.Range("TermPayment").Value = CF.TermPayment.Value
                        Sheet.Range("InvoiceRest").Value = CF.InvoiceRest.Value
                    End Sub)
    End Function

    ''' <summary>The recap: a row per sector (code, name, turnover, paid, term payments, rest) and their sums in the row Total.</summary>
    Public Function WriteRecap(ByVal FollowUps As IEnumerable(Of GContractFollowup)) As Boolean
        Return Fill(RECAP_TEMPLATE, RECAP_TEMPLATE,
                    Sub(Sheet As Excel.Worksheet)
                        Dim Totals(3) As Double
                        For Each CF As GContractFollowup In FollowUps
                            Dim Amounts() As Double = {CF.TurnOver.Value, CF.SalePayment.Value, CF.TermPayment.Value, CF.InvoiceRest.Value}
                            AddRow(Sheet, Trim(CF.ContractCustomer.Code.Value), CF.ContractCustomer.Name.Value, Amounts(0), Amounts(1), Amounts(2), Amounts(3))
                            For i As Integer = 0 To 3
                                Totals(i) += Amounts(i)
                            Next
                        Next
                        For i As Integer = 0 To 3
                            Sheet.Range("Total").Cells(i + 3).Value = Totals(i)
                        Next
                    End Sub)
    End Function

    ''' <summary>A row of Cells inserted above the marker row lastRow.</summary>
    Private Shared Sub AddRow(ByVal Sheet As Excel.Worksheet, ByVal ParamArray Cells() As Object)
        Dim Marker As Excel.Range = Sheet.Range("lastRow")
        Marker.Insert(Excel.XlDirection.xlDown)
        For i As Integer = 0 To Cells.Length - 1
            Marker.Offset(-1, 0).Cells(i + 1).Value = Cells(i)
        Next
    End Sub

    ''' <summary>
    ''' Opens the template of the Template folder, dates it (EditDate), lets Write fill its first
    ''' sheet, removes the marker rows firstRow and lastRow and saves it as FileName in the Output
    ''' folder (made when missing), replacing the earlier one.
    ''' </summary>
    Private Function Fill(ByVal Template As String, ByVal FileName As String, ByVal Write As Action(Of Excel.Worksheet)) As Boolean
        Dim App As Excel.Application
        Dim Book As Excel.Workbook
        Dim Sheet As Excel.Worksheet
        Dim Target As String = Folder(OutputPath) & "\" & FileName

        Try
            App = CreateObject("Excel.Application")
            Book = App.Workbooks.Open(Folder(TemplatePath) & "\" & Template)
            Sheet = Book.Worksheets.Item(1)
            Sheet.Range("EditDate").Value = Now.ToString()
            Write(Sheet)
            Sheet.Range("lastRow").EntireRow.Delete()
            Sheet.Range("firstRow").EntireRow.Delete()
            Directory.CreateDirectory(Folder(OutputPath).Replace("\", "/"))
            File.Delete(Target.Replace("\", "/"))
            Book.SaveAs(Target)
            Return True
        Catch ex As Exception
            GBasicGBGlobal_definst.GB.Error.InitWithString(ex.Message, GBasic.GDeclaration.EErrorLevel.EError, Me.GetType.Name, "Fill", Target, "", 0, "")
            Return False
        End Try
    End Function

    ''' <summary>The settings dialog (the folders); the cashier needs SFConfigUpd to change them.</summary>
    Public Sub ShowConfig(ByRef Cashier As GData.GCashier)
        Dim frm As New frmConfig
        frm.ShowMe(Cashier)
    End Sub

    ''' <summary>The sectors' list, from which their sheets and recap are written.</summary>
    Public Sub ShowSectorList()
        Dim frm As New frmSectorList
        frm.ShowDialog()
    End Sub

    Public Sub New()
        MyBase.New()
        Company = New GData.GCompany
        GICSI = Me
    End Sub
End Class
