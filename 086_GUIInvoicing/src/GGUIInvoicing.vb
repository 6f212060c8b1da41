' Sets up the invoicing screen's working state from the GUIInvoicing.ini settings file, then
' prepares report documents and the data they read. Init must run after construction and before
' anything else. It reads the DSN that InitWorkDB and connectCR use to reopen the work database,
' and the message database that every report label comes from. Each Print… method runs in two
' stages: a Make… step clears a work table and refills it, then an Edit… step resets a report
' document, fills its label and currency formulas, sets its file and destination and connects it.
' The rest of the class builds dunning letters into the database and a CSV file, marks operations
' that carry extra information, rebuilds the B2BLabel table, and drives one shared Word instance
' for printing and preview.
Option Strict Off
Option Explicit On

Imports System.IO
Imports GUI
Imports GData
Imports GInvoicing
Imports GBasic
Imports GAccount
Imports GICBedDay
Imports GICBlock
Imports GUI.GGUI
Imports GBasicCS
Imports Microsoft.Win32
Imports System
Imports System.Diagnostics
Imports System.Runtime.InteropServices
Imports invGDRides = SYSALIXRide
Imports invGDBedDay = BraleDor
Imports invGDBlock = SYSALIXBlock
Imports invGDReservation = RallaVel
Partial Friend Class GGUIInvoicing

    Public Company As New GData.GCompany
    Public Cashier As New GData.GCashier
    Public PictureName As String
    ''' <summary>
    ''' Full path of the message database, built in Init as G7Path, a backslash and the
    ''' Database/Message value, then passed to MMessage.Init.
    ''' </summary>
    Public MDataBaseName As String
    Public Error_Renamed As GBasic.GError
    ''' <summary>
    ''' Data source name read from Database/GUIInvoicing in Init; InitWorkDB opens MDB with it, both
    ''' at start-up and each time connectCR reopens the work connection.
    ''' </summary>
    Private DSN As String

    Public GICBD As GICBedDay.GGICBedDay
    Public GICS As GICSector.GGICSector
    Public GICB As GICBlock.GGICBlock
    Public GICR As GICReservation.GGICReservation
    Public GICC As GICComm.GGICComm
    Public GICRide As GICRide.GGICRide
    ''' <summary>
    ''' True only when InvoiceConfig/PriceGroup is read successfully with a non-zero value; a
    ''' missing key or 0 gives False.
    ''' </summary>
    Public PriceGroup As New GBasic.GBBoolean
    ''' <summary>
    ''' CashDeskModel and User keep their default values when the Adjustment keys cannot be read,
    ''' because Init sends those failures to Ok instead of Init.
    ''' </summary>
    Public CashDeskModel As New GBasic.GBString
    Public User As New GBasic.GBString
    Public UserAdmin As Boolean
    ''' <summary>
    ''' Runs the start-up steps in a fixed order and returns False at the first step that fails.
    ''' Steps after the message database are guarded by If Init, so a failure skips the rest. The
    ''' first three calls assign Init without a guard, so only the last of them decides whether the
    ''' later steps run. The splash screen is shown and unloaded only when withSplash is True, and
    ''' it is unloaded whatever the outcome.
    ''' </summary>
    Public Function Init(Optional ByVal withSplash As Boolean = True) As Boolean
        Dim SettingValue As String = ""
        Dim Ok As Boolean
        Dim PriceCalculation As Short
        Dim HelpFile As String = ""

        Init = True

        Init = GGPLApplication_definst.Init()
        Init = GUIGUIGlobal_definst.GU.Init()
        If withSplash Then
            GUIGUIGlobal_definst.GU.ShowSplash(GPLApplication.ApplicationEnum.GuiInvoicing)
        End If
        Init = GDataGDGlobal_definst.GD.Init()
        ' From here on Error_Renamed refers to GD's Error object, so the GError created in
        ' Class_Initialize_Renamed is no longer the one PrintDocument writes to.
        Error_Renamed = GDataGDGlobal_definst.GD.Error
        If Init Then Init = GSaleGSLGlobal_definst.GSL.Init()
        If Init Then Init = MyGSDControl.GGSDC.Init()
        ' The INI file is always GPath\INI\GUIInvoicing.ini. Config.Init's result is not kept, so
        ' a missing file shows up only as failed reads later.
        If Init Then Config.Init(GBasicGBGlobal_definst.GB.GPath & "\INI\GUIInvoicing.ini")
        If Init Then
            ' ReadString returns whether the key was found and writes the value into its fourth
            ' argument. The path prefix below is added even when the read fails.
            Init = Config.ReadString("Database", "Message", "", MDataBaseName, False)
            MDataBaseName = GBasicGBGlobal_definst.GB.G7Path & "\" & MDataBaseName
            ' The message database must open before any report editor runs, because every title
            ' and label comes from MMessage.FindMessage.
            If Init Then Init = MMessage.Init(MDataBaseName)
        End If

        If Init Then
            ' The DSN is read and the work database opened in this step; if either fails, the
            ' price group, help, picture and adjustment settings are not read.
            Init = Config.ReadString("Database", "GUIInvoicing", "", DSN, False)
            If Init Then Init = InitWorkDB()
        End If

        If Init Then
            ' For example, a missing key gives Ok False and PriceGroup False; a value of 0 gives
            ' False; a value of 1 or 2 gives True.
            Ok = Config.ReadInteger("InvoiceConfig", "PriceGroup", 0, PriceCalculation)
            If Not Ok Or PriceCalculation = 0 Then
                PriceGroup.Value = False
            Else
                PriceGroup.Value = True
            End If
        End If

        If Init Then
            ' The help file name is joined to GHelpPath even if the read failed. A failed read
            ' sets Init to False, which skips the remaining optional steps.
            Init = Config.ReadString("Help", "HelpFile", "", HelpFile, False)
            MHelp.FileName = GBasicGBGlobal_definst.GB.GHelpPath & "\" & HelpFile
        End If

        If Init Then
            ' Picture is optional. A failed read clears PictureName and sets Init back to True, so
            ' start-up carries on.
            Init = Config.ReadString("Parameters", "Picture", "", PictureName, False)
            If Not Init Then
                PictureName = ""
                Init = True
            End If
        End If
        If Init Then
            ' Both Adjustment values go through the same SettingValue buffer. Each one is copied
            ' only when its own read succeeds.
            Ok = Config.ReadString("Adjustment", "CashDeskModel", "", SettingValue, False)
            If Ok Then CashDeskModel.Value = SettingValue
        End If
        If Init Then
            Ok = Config.ReadString("Adjustment", "User", "", SettingValue, False)
            If Ok Then User.Value = SettingValue
        End If

        If withSplash Then
            GUIGUIGlobal_definst.GU.UnloadSplash()
        End If
    End Function
    ''' <summary>
    ''' Opens the work database through MDB with the DSN read in Init. Init calls it at start-up and
    ''' connectCR calls it after disposing MDB.
    ''' </summary>
    Private Function InitWorkDB() As Boolean
        InitWorkDB = MDB.Init(DSN)
    End Function
    ''' <summary>
    ''' Creates the configuration, message, error, database, help and work-table helpers. The
    ''' constructor calls it, so these objects exist before Init reads through them.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()

        Config = New GBasic.GConfig
        MMessage = New GBasic.GMMessage
        Error_Renamed = New GBasic.GError

        MDB = New GBasic.GMDB
        MHelp = New GBasic.GMHelp

        MContractFollowUp = New GMContractFollowUp
        MControlDetail = New GMControlDetail
        MCustomerAccountDetail = New GMCustomerAccountDetail
    End Sub
    Public Sub New()
        MyBase.New()

        Class_Initialize_Renamed()
    End Sub
    ''' <summary>
    ''' Clears the references held by this object. Config, MDB, the follow-up work tables and the
    ''' GIC… objects become Nothing, so any later call through them would fail until they are
    ''' created again.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        Config = Nothing
        MMessage = Nothing

        Company = Nothing
        Cashier = Nothing
        Error_Renamed = Nothing

        MDB = Nothing

        MContractFollowUp = Nothing
        MControlDetail = Nothing
        GICBD = Nothing
        GICS = Nothing
        GICB = Nothing
        GICR = Nothing
        GICC = Nothing
        GICRide = Nothing

        PriceGroup = Nothing
        MCustomerAccountDetail = Nothing

        MHelp = Nothing
    End Sub
    ''' <summary>
    ''' Looks up the contract customer by company and code, then its contract, then loads the
    ''' follow-up's group data. Only a failed customer lookup or a failed GetGroupOut makes the
    ''' result False. A missing contract is reported through WithContract instead. WithContract is
    ''' left untouched when the customer is not found.
    ''' </summary>
    Public Function FindContractFollowup(ByRef CompanyCode As GBasic.GBString, ByRef ContractCustomerCode As GBasic.GBString, ByRef ContractFollowUp As GContractFollowup, ByRef WithContract As Boolean) As Boolean
        Dim Ok As Boolean
        Ok = True
        Ok = GDataGDGlobal_definst.GD.FindContractCustomer(CompanyCode, ContractCustomerCode, ContractFollowUp.ContractCustomer)
        If Ok Then
            ' The contract is looked up with the company code and contract code stored on the
            ' customer just loaded, so this call depends on the customer lookup above.
            WithContract = GDataGDGlobal_definst.GD.FindContract(ContractFollowUp.ContractCustomer.Contract_CompanyCode, ContractFollowUp.ContractCustomer.Contract_Code, ContractFollowUp.Contract)
        End If
        If Ok Then Ok = ContractFollowUp.GetGroupOut()
        Return Ok
    End Function
    ''' <summary>
    ''' Empties the control-detail work table, then inserts the items of ColCi from 1 to Count. It
    ''' stops at the first failed insert and returns False, leaving the rows already written in the
    ''' table.
    ''' </summary>
    Private Function InsertControlDetail(ByRef ColCi As GInvoicing.GCollectionGControlDetail) As Boolean
        Dim i As Short

        InsertControlDetail = True
        InsertControlDetail = MControlDetail.DeleteAllControlDetail(True)
        If InsertControlDetail Then
            For i = 1 To ColCi.Count
                InsertControlDetail = MControlDetail.AddNewControlDetail(ColCi.Item(i), True)
                If Not InsertControlDetail Then Exit For
            Next i
        End If
    End Function
    Private Sub EditControl(ByRef CR1 As GUI.GReportDoc, ByRef CType_Renamed As GData.GDeclaration.EContractCUType, ByRef DControl As GBasic.GBDate, ByVal Destination As GUI.GReportViewer.DestinationEnum)
        Dim Ok As Boolean
        Dim ReportFile As String = ""
        Dim Company_Renamed As New GBasic.GBString

        CR1.WindowTitle = MMessage.FindMessage(22, EReportControl.ERCTitle) & " " & DControl.DateFormatString()
        CR1.ReportTitle = CR1.WindowTitle
        Dim i As Short
        For i = 0 To 20
            CR1.Formulas(i) = "''"
        Next i

        ' Each formula is text of the form Name='value'. Message texts go through VBtoCR before
        ' being quoted, while Now is appended as is.
        CR1.Formulas(0) = "FRHNow='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(22, EReportControl.ERCEdit)) & " " & Now & "'"
        CR1.Formulas(1) = "FPFCopyRight='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(22, EReportControl.ERCCopyRight)) & "'"

        ' The company label is the name followed by the code in brackets, for example North (N01).
        Company_Renamed.Value = UI.Company.Name.Value & " (" & UI.Company.Code.Value & ")"
        CR1.Formulas(2) = "FHRCompany='" & Company_Renamed.VBtoCR & "'"

        ' Each EReportControl value serves both as the formula slot and as the message number in
        ' group 22. Reordering the enum moves labels in the report and in the message lookup
        ' together.
        CR1.Formulas(EReportControl.ERCLVoucher) = "FLVoucher='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(22, EReportControl.ERCLVoucher)) & "'"
        CR1.Formulas(EReportControl.ERCLAmount) = "FLAmount='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(22, EReportControl.ERCLAmount)) & "'"
        CR1.Formulas(EReportControl.ERCLTermAmount) = "FLTermAmount='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(22, EReportControl.ERCLTermAmount)) & "'"
        CR1.Formulas(EReportControl.ERCLSaleAmount) = "FLSaleAmount='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(22, EReportControl.ERCLSaleAmount)) & "'"
        CR1.Formulas(EReportControl.ERCLTotalCustomer) = "FLCustomer='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(22, EReportControl.ERCLTotalCustomer)) & "'"
        CR1.Formulas(EReportControl.ERCFTCashDesk) = "FTCashDesk='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(22, EReportControl.ERCFTCashDesk)) & "'"
        CR1.Formulas(EReportControl.ERCTTicket) = "FTTicket='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(22, EReportControl.ERCTTicket)) & "'"
        CR1.Formulas(EReportControl.ERCTPrice) = "FTPrice='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(22, EReportControl.ERCTPrice)) & "'"
        CR1.Formulas(EReportControl.ERCTQte) = "FTQte='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(22, EReportControl.ERCTQte)) & "'"
        CR1.Formulas(EReportControl.ERCTAmount) = "FTAmount='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(22, EReportControl.ERCTAmount)) & "'"
        CR1.Formulas(EReportControl.ERCTAmountVoucher) = "FTAmountVoucher='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(22, EReportControl.ERCTAmountVoucher)) & "'"
        CR1.Formulas(EReportControl.ERCTVoucher) = "FTVoucher='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(22, EReportControl.ERCTVoucher)) & "'"
        CR1.Formulas(EReportControl.ERCTPriceGroupCode) = "FTPriceGroupCode='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(22, EReportControl.ERCTPriceGroupCode)) & "'"

        ' The report file name comes from Control/Report and is joined to G7Path. The read result
        ' is not checked.
        Ok = Config.ReadString("Control", "Report", "", ReportFile, False)
        CR1.ReportFileName = GBasicGBGlobal_definst.GB.G7Path & "\" & ReportFile
        CR1.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CR1.Destination = Destination
        ' connectCR must come last, because it points the report at the data source and then
        ' reopens the work database.
        connectCR(CR1)
    End Sub
    ''' <summary>
    ''' Builds a control report in three guarded stages: MakeControl collects control details for
    ''' the given codes, type and date into ColCi, InsertControlDetail writes them to the work
    ''' table, and EditControl prepares CR1. A False from either of the first two stages skips the
    ''' rest and is returned. EditControl itself returns no status.
    ''' </summary>
    Public Function PrintControl(ByVal CCodes As GBasic.GCollectionGBString, ByRef DControl As GBasic.GBDate, ByRef CType_Renamed As GData.GDeclaration.EContractCUType, ByRef CR1 As GUI.GReportDoc, Optional ByVal Destination As GUI.GReportViewer.DestinationEnum = GUI.GReportViewer.DestinationEnum.crptToWindow) As Boolean
        Dim ColCi As New GInvoicing.GCollectionGControlDetail
        PrintControl = True
        PrintControl = GInvoicingGIGlobal_definst.GI.MakeControl(CCodes, CType_Renamed, DControl, ColCi)

        If PrintControl Then PrintControl = InsertControlDetail(ColCi)
        If PrintControl Then Call EditControl(CR1, CType_Renamed, DControl, Destination)
    End Function
    ''' <summary>
    ''' Fills the contract follow-up work table through MakeReport, then picks the report editor by
    ''' contract type. iContractComm and any type not listed prepare no report, yet the function
    ''' still returns MakeReport's result.
    ''' </summary>
    Public Function PrintContractFollowUp(ByRef CCodes As GBasic.GCollectionGBString, ByRef CType_Renamed As GData.GDeclaration.EContractCUType, ByRef CR1 As GUI.GReportDoc, Optional ByVal Destination As GUI.GReportViewer.DestinationEnum = GUI.GReportViewer.DestinationEnum.crptToWindow) As Boolean
        PrintContractFollowUp = True
        PrintContractFollowUp = MakeReport(CCodes, CType_Renamed)
        If PrintContractFollowUp Then
            Select Case CType_Renamed
                Case GData.GDeclaration.EContractCUType.GCTStandard
                    EditReportStandard(CR1, CType_Renamed, Destination)
                Case GData.GDeclaration.EContractCUType.ECCBedDay
                    EditReportBedDay(CR1, Destination)
                Case GData.GDeclaration.EContractCUType.iContractBlock
                    EditReportBlock(CR1, Destination)
                Case GData.GDeclaration.EContractCUType.iContractComm
            End Select
        End If
    End Function

    Private Sub EditReportStandard(ByRef CR1 As GUI.GReportDoc, ByRef CType_Renamed As GData.GDeclaration.EContractCUType, ByVal Destination As GUI.GReportViewer.DestinationEnum)

        Dim Ok As Boolean
        Dim ReportFile As String = ""
        Dim Company_Renamed As New GBasic.GBString
        Dim DevisePrint As String

        CR1.Reset()

        'Titre du report
        CR1.WindowTitle = MMessage.FindMessage(13, ereport.ERTitle)
        ' The report title is copied from the window title, so both show the same text.
        CR1.ReportTitle = CR1.WindowTitle

        CR1.Formulas(0) = "FRHNow='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(13, ereport.EREdit)) & " " & Now & "'"
        CR1.Formulas(1) = "FPFCopyRight='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(13, ereport.ERCopyRight)) & "'"

        Company_Renamed.Value = UI.Company.Name.Value & " (" & UI.Company.Code.Value & ")"
        CR1.Formulas(2) = "FHRCompany='" & Company_Renamed.VBtoCR & "'"

        CR1.Formulas(ereport.EHRLabel) = "FHRLabel='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(13, ereport.EHRLabel)) & "'"
        CR1.Formulas(ereport.EHRTurnOver) = "FHRTurnOver='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(13, ereport.EHRTurnOver)) & "'"
        CR1.Formulas(ereport.EHRSaleAmount) = "FHRSaleAmount='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(13, ereport.EHRSaleAmount)) & "'"
        CR1.Formulas(ereport.EHRTermAmount) = "FHRTermAmount='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(13, ereport.EHRTermAmount)) & "'"
        CR1.Formulas(ereport.EHRInvoiceAmount) = "FHRInvoiceAmount='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(13, ereport.EHRInvoiceAmount)) & "'"
        ' Slots 8, 9 and 10 carry the main currency's number format, its code with optional
        ' padding, and whether the symbol goes before or after the amount. All four follow-up
        ' editors use the same slots.
        CR1.Formulas(8) = "FFormat='" & GDataGDGlobal_definst.GD.MainCurrency.CFormat.Value & "'"

        ' A space is added on the side facing the amount only when WithBlank is set. For a code of
        ' EUR, SymbolFirst gives "EUR " and otherwise " EUR". Without WithBlank it stays "EUR".
        DevisePrint = GDataGDGlobal_definst.GD.MainCurrency.CodeAlpha.VBtoCR
        If GDataGDGlobal_definst.GD.MainCurrency.WithBlank.Value Then
            If GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value Then
                DevisePrint = DevisePrint & " "
            Else
                DevisePrint = " " & DevisePrint
            End If
        End If
        CR1.Formulas(9) = "FCurrency='" & DevisePrint & "'"
        ' IIf evaluates both branches, which is harmless here because both are literals.
        CR1.Formulas(10) = "FSymbolPlace='" & IIf(GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value, "Before", "After") & "'"

        Ok = Config.ReadString("ContractFollowUp", "Report", "", ReportFile, False)
        CR1.ReportFileName = GBasicGBGlobal_definst.GB.G7Path & "\" & ReportFile
        CR1.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CR1.Destination = Destination
        connectCR(CR1)


    End Sub
    ''' <summary>
    ''' Prepares the bed-day follow-up report from message group 16, with the same header and
    ''' currency slots as the standard report. Its labels sit in the slots given by EReportBedDay.
    ''' The report file comes from ContractFollowUpBedDay/Report, and Action is set to 1 at the end
    ''' once the report is connected.
    ''' </summary>
    Private Sub EditReportBedDay(ByRef CR1 As GUI.GReportDoc, ByRef Destination As GUI.GReportViewer.DestinationEnum)
        Dim Ok As Boolean
        Dim ReportFile As String = ""
        Dim Company_Renamed As New GBasic.GBString
        Dim DevisePrint As String

        CR1.Reset()

        'Titre du report
        CR1.WindowTitle = MMessage.FindMessage(16, EReportBedDay.ERBDTitle)
        CR1.ReportTitle = MMessage.FindMessage(16, EReportBedDay.ERBDTitle)

        CR1.Formulas(0) = "FRHNow='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(16, EReportBedDay.ERBDEdit)) & " " & Now & "'"
        CR1.Formulas(1) = "FPFCopyRight='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(16, EReportBedDay.ERBDCopyRight)) & "'"

        Company_Renamed.Value = UI.Company.Name.Value & " (" & UI.Company.Code.Value & ")"
        CR1.Formulas(2) = "FHRCompany='" & Company_Renamed.VBtoCR & "'"

        CR1.Formulas(EReportBedDay.EHRBDLabel) = "FHRLabel='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(16, EReportBedDay.EHRBDLabel)) & "'"
        CR1.Formulas(EReportBedDay.EHRBDDTurnOver) = "FHRDTurnOver='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(16, EReportBedDay.EHRBDDTurnOver)) & "'"
        CR1.Formulas(EReportBedDay.EHRBdTurnOver) = "FHRTurnOver='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(16, EReportBedDay.EHRBdTurnOver)) & "'"
        CR1.Formulas(EReportBedDay.EHRBDInvoiceAmount) = "FHRInvoiceAmount='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(16, EReportBedDay.EHRBDInvoiceAmount)) & "'"
        ' This label gets today's day, month and year joined by slashes, with no zero padding,
        ' because Day, Month and Year return plain integers.
        CR1.Formulas(EReportBedDay.EHRBDInvoiceAmountNow) = "FHRInvoiceAmountNow='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(16, EReportBedDay.EHRBDInvoiceAmountNow)) & " " & DateAndTime.Day(Now) & "/" & Month(Now) & "/" & Year(Now) & "'"

        CR1.Formulas(8) = "FFormat='" & GDataGDGlobal_definst.GD.MainCurrency.CFormat.Value & "'"

        DevisePrint = GDataGDGlobal_definst.GD.MainCurrency.CodeAlpha.VBtoCR
        If GDataGDGlobal_definst.GD.MainCurrency.WithBlank.Value Then
            If GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value Then
                DevisePrint = DevisePrint & " "
            Else
                DevisePrint = " " & DevisePrint
            End If
        End If
        CR1.Formulas(9) = "FCurrency='" & DevisePrint & "'"
        CR1.Formulas(10) = "FSymbolPlace='" & IIf(GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value, "Before", "After") & "'"

        Ok = Config.ReadString("ContractFollowUpBedDay", "Report", "", ReportFile, False)
        CR1.ReportFileName = GBasicGBGlobal_definst.GB.G7Path & "\" & ReportFile
        CR1.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CR1.Destination = Destination
        connectCR(CR1)
        CR1.Action = 1
    End Sub
    ''' <summary>
    ''' Prepares the block follow-up report from message group 39. Slots 4 and 5 take the message
    ''' numbered by the other enum member: slot 4 gets FHRDTurnOver with message 5 and slot 5 gets
    ''' FHRTurnOver with message 4. Slots 6 and 7 are fixed numbers that take the invoice-amount
    ''' message (7) and the discount message (6). The report file comes from
    ''' ContractFollowUpBlock/Report, and Action is set to 1.
    ''' </summary>
    Private Sub EditReportBlock(ByRef CR1 As GUI.GReportDoc, ByRef Destination As GUI.GReportViewer.DestinationEnum)
        Dim Ok As Boolean
        Dim ReportFile As String = ""
        Dim Company_Renamed As New GBasic.GBString
        Dim DevisePrint As String

        CR1.Reset()

        'Titre du report
        CR1.WindowTitle = MMessage.FindMessage(39, EReportBlock.ERBTitle)
        CR1.ReportTitle = MMessage.FindMessage(39, EReportBlock.ERBTitle)

        CR1.Formulas(0) = "FRHNow='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(39, EReportBlock.ERBEdit)) & " " & Now & "'"
        CR1.Formulas(1) = "FPFCopyRight='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(39, EReportBlock.ERBCopyRight)) & "'"

        Company_Renamed.Value = UI.Company.Name.Value & " (" & UI.Company.Code.Value & ")"
        CR1.Formulas(2) = "FHRCompany='" & Company_Renamed.VBtoCR & "'"

        CR1.Formulas(EReportBlock.EHRBLabel) = "FHRLabel='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(39, EReportBlock.EHRBLabel)) & "'"
        CR1.Formulas(EReportBlock.EHRBTurnOver) = "FHRDTurnOver='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(39, EReportBlock.EHRBdisTurnOver)) & "'"
        CR1.Formulas(EReportBlock.EHRBdisTurnOver) = "FHRTurnOver='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(39, EReportBlock.EHRBTurnOver)) & "'"
        CR1.Formulas(6) = "FHRInvoiceAmount='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(39, EReportBlock.EHRBInvoiceAmount)) & "'"
        CR1.Formulas(7) = "FHRDiscount='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(39, EReportBlock.EHRBDiscount)) & "'"

        CR1.Formulas(8) = "FFormat='" & GDataGDGlobal_definst.GD.MainCurrency.CFormat.Value & "'"
        DevisePrint = GDataGDGlobal_definst.GD.MainCurrency.CodeAlpha.VBtoCR
        If GDataGDGlobal_definst.GD.MainCurrency.WithBlank.Value Then
            If GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value Then
                DevisePrint = DevisePrint & " "
            Else
                DevisePrint = " " & DevisePrint
            End If
        End If
        CR1.Formulas(9) = "FCurrency='" & DevisePrint & "'"
        CR1.Formulas(10) = "FSymbolPlace='" & IIf(GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value, "Before", "After") & "'"

        Ok = Config.ReadString("ContractFollowUpBlock", "Report", "", ReportFile, False)
        CR1.ReportFileName = GBasicGBGlobal_definst.GB.G7Path & "\" & ReportFile
        CR1.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CR1.Destination = Destination
        connectCR(CR1)
        CR1.Action = 1
    End Sub
    ''' <summary>
    ''' Sets the report's connection string from the DSN exposed by UI and the user name and
    ''' password held by GB. It then disposes MDB and opens it again through InitWorkDB, whose
    ''' result is discarded. Every follow-up editor and EditControl call it right before running the
    ''' report.
    ''' </summary>
    Public Sub connectCR(ByVal CR1 As GUI.GReportDoc)
        CR1.Connect = "DSN=" & UI.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
        MDB.Dispose()
        InitWorkDB()
    End Sub
    ''' <summary>
    ''' Mirrors EditReportBlock with message group 47 and EReportComm. Slots 4 and 5 take the
    ''' crossed message numbers, and slots 6 and 7 take messages 7 and 6. The report file name is
    ''' read from the ContractFollowUpBlock section, the same key EditReportBlock uses.
    ''' </summary>
    Private Sub EditReportComm(ByRef CR1 As GUI.GReportDoc, ByRef Destination As GUI.GReportViewer.DestinationEnum)
        Dim ReportFile As String = ""
        Dim Company_Renamed As New GBasic.GBString
        Dim Ok As Boolean
        Dim DevisePrint As String

        Ok = True

        CR1.Reset()

        'Titre du report
        CR1.WindowTitle = MMessage.FindMessage(47, EReportComm.ERCOTitle)
        CR1.ReportTitle = MMessage.FindMessage(47, EReportComm.ERCOTitle)

        CR1.Formulas(0) = "FRHNow='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(47, EReportComm.ERCOEdit)) & " " & Now & "'"
        CR1.Formulas(1) = "FPFCopyRight='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(47, EReportComm.ERCOCopyRight)) & "'"

        Company_Renamed.Value = UI.Company.Name.Value & " (" & UI.Company.Code.Value & ")"
        CR1.Formulas(2) = "FHRCompany='" & Company_Renamed.VBtoCR & "'"

        CR1.Formulas(EReportComm.EHRCOLabel) = "FHRLabel='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(47, EReportComm.EHRCOLabel)) & "'"
        CR1.Formulas(EReportComm.EHRCOTurnOver) = "FHRDTurnOver='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(47, EReportComm.EHRCOdisTurnOver)) & "'"
        CR1.Formulas(EReportComm.EHRCOdisTurnOver) = "FHRTurnOver='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(47, EReportComm.EHRCOTurnOver)) & "'"
        CR1.Formulas(6) = "FHRInvoiceAmount='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(47, EReportComm.EHRCOInvoiceAmount)) & "'"
        CR1.Formulas(7) = "FHRDiscount='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(47, EReportComm.EHRCODiscount)) & "'"
        CR1.Formulas(8) = "FFormat='" & GDataGDGlobal_definst.GD.MainCurrency.CFormat.Value & "'"
        DevisePrint = GDataGDGlobal_definst.GD.MainCurrency.CodeAlpha.VBtoCR
        If GDataGDGlobal_definst.GD.MainCurrency.WithBlank.Value Then
            If GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value Then
                DevisePrint = DevisePrint & " "
            Else
                DevisePrint = " " & DevisePrint
            End If
        End If
        CR1.Formulas(9) = "FCurrency='" & DevisePrint & "'"
        CR1.Formulas(10) = "FSymbolPlace='" & IIf(GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value, "Before", "After") & "'"

        Ok = Config.ReadString("ContractFollowUpBlock", "Report", "", ReportFile, False)
        CR1.ReportFileName = GBasicGBGlobal_definst.GB.G7Path & "\" & ReportFile
        CR1.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CR1.Destination = Destination
        connectCR(CR1)
        CR1.Action = 1
    End Sub

    ''' <summary>
    ''' Empties the contract follow-up work table, then handles each contract customer code in
    ''' order. For each code it finds the follow-up for the type, generates its figures and saves
    ''' one row. The loop stops at the first code whose lookup or generation fails, and MakeReport
    ''' returns False. Rows saved for earlier codes stay in the table.
    ''' </summary>
    Private Function MakeReport(ByRef CCodes As GBasic.GCollectionGBString, ByRef CType_Renamed As GData.GDeclaration.EContractCUType) As Boolean
        Dim AContractFollowup As GInvoicing.GAbstractContractFollowup = Nothing
        Dim ContractFollowUp As GContractFollowup = Nothing
        Dim i As Short
        MakeReport = True

        MakeReport = MContractFollowUp.DeleteAllContractFollowUp(True)
        If MakeReport Then
            For i = 1 To CCodes.Count
                ' FindFollowup returns, through AContractFollowup, an object of the class that
                ' matches the contract type. The casts below rely on this.
                MakeReport = FindFollowup(CType_Renamed, CCodes(i), AContractFollowup)
                If MakeReport Then MakeReport = AContractFollowup.Generate()
                Select Case CType_Renamed
                    ' Bed-day figures are copied into the standard row layout so the shared table
                    ' can hold them: SalePayment receives the D turnover and TermPayment receives
                    ' InvoiceRestNow. The row is saved only when lookup and generation both
                    ' succeeded.
                    Case GData.GDeclaration.EContractCUType.ECCBedDay
                        ContractFollowUp = New GContractFollowup
                        ContractFollowUp.ContractCustomer.Code.Value = AContractFollowup.ContractCustomer.Code.Value
                        ContractFollowUp.ContractCustomer.Name.Value = AContractFollowup.ContractCustomer.Name.Value
                        ContractFollowUp.TurnOver.Value = AContractFollowup.TurnOver.Value
                        ContractFollowUp.SalePayment.Value = CType(AContractFollowup, GICBedDay.GContractFollowup).DTurnOver.Value
                        ContractFollowUp.InvoiceRest.Value = AContractFollowup.InvoiceRest.Value
                        ContractFollowUp.InvoiceRestEUR.Value = AContractFollowup.InvoiceRestEUR.Value
                        ContractFollowUp.TermPayment.Value = CType(AContractFollowup, GICBedDay.GContractFollowup).InvoiceRestNow.Value
                        If MakeReport Then ContractFollowUp.AddNew(True)
                    ' Block figures go into the same layout: SalePayment receives
                    ' TurnOverForDiscount and TermPayment receives Discount, and the other columns
                    ' are copied one to one.
                    Case GData.GDeclaration.EContractCUType.iContractBlock
                        ContractFollowUp = New GContractFollowup
                        ContractFollowUp.ContractCustomer.Code.Value = AContractFollowup.ContractCustomer.Code.Value
                        ContractFollowUp.ContractCustomer.Name.Value = AContractFollowup.ContractCustomer.Name.Value
                        ContractFollowUp.TurnOver.Value = AContractFollowup.TurnOver.Value
                        ContractFollowUp.InvoiceRest.Value = AContractFollowup.InvoiceRest.Value

                        If CType_Renamed = GData.GDeclaration.EContractCUType.iContractBlock Then
                            ContractFollowUp.SalePayment.Value = CType(AContractFollowup, GICBlock.GContractFollowup).TurnOverForDiscount.Value
                            ContractFollowUp.TermPayment.Value = CType(AContractFollowup, GICBlock.GContractFollowup).Discount.Value
                        Else
                            ContractFollowUp.SalePayment.Value = AContractFollowup.SalePayment.Value
                            ContractFollowUp.TermPayment.Value = AContractFollowup.TermPayment.Value
                        End If
                        ContractFollowUp.InvoiceRestEUR.Value = AContractFollowup.InvoiceRestEUR.Value

                        If MakeReport Then ContractFollowUp.AddNew(True)
                    Case GData.GDeclaration.EContractCUType.GCTStandard
                        ' For standard contracts the follow-up object is already a
                        ' GContractFollowup, so it is saved as is, with no copy.
                        If MakeReport Then Call CType(AContractFollowup, GContractFollowup).AddNew(True)
                    Case Else
                        ' Other contract types only show a message naming this class. MakeReport
                        ' stays True for them, so the loop goes on to the next code.
                        MsgBox("Non implémenté (" & Me.GetType.ToString & ")")
                End Select
                If MakeReport = False Then Exit For
            Next i
        End If
    End Function

    ''' <summary>
    ''' Marks which order and sale operations carry the extra-information entry configured for the
    ''' company. For each table it first sets BMoreInfo to False on every row with a contract
    ''' customer, then sets it to True where a matching MoreInfo row exists. It then collects, into
    ''' GI.ExistOrderMIs and GI.ExistSaleMIs, the distinct contract customers that have such
    ''' operations not yet invoiced.
    ''' </summary>
    Public Sub PrepareToMoreInfo()

        Dim query As String
        Dim Ok As Boolean
        Dim rs As GBasic.GMDBResultSet = Nothing
        Dim ContractCustomer As GBasic.GBString
        Dim False_Renamed As New GBasic.GBBoolean
        Dim True_Renamed As New GBasic.GBBoolean

        False_Renamed.Value = False
        True_Renamed.Value = True

        ' The reset runs first and covers every row with a contract customer, so a row loses its
        ' flag when its MoreInfo entry is gone.
        query = "UPDATE OrderOperation" _
                & " SET BMoreInfo=" & False_Renamed.VBtoSQL(GAccountGAGlobal_definst.GA.BaseType) _
                & " WHERE OrderOperation.ContractCustomerCode IS NOT NULL"
        Ok = GAccountGAGlobal_definst.GA.ExecuteQuery(query)
        ' The two database kinds need different multi-table update syntax: a comma-joined UPDATE
        ' for Access and UPDATE … FROM for SQL Server. The shared WHERE clause is appended after
        ' the Select Case in both cases.
        Select Case GAccountGAGlobal_definst.GA.BaseType
            Case GBasic.GDeclaration.EDBDriverType.eAccess
                query = "UPDATE OrderOperation,OrderMoreInfo" _
                       & " SET OrderOperation.BMoreInfo=" & True_Renamed.VBtoSQL(GAccountGAGlobal_definst.GA.BaseType)

            Case GBasic.GDeclaration.EDBDriverType.eSqlServer
                query = "UPDATE OrderOperation"
                query = query _
                        & " SET OrderOperation.BMoreInfo=" & True_Renamed.VBtoSQL(GAccountGAGlobal_definst.GA.BaseType) _
                        & " FROM OrderMoreInfo"
        End Select
        ' The join uses company, cash-state reference and internal reference, and the MoreInfo row
        ' must belong to the company and carry its TermBookInfo code.
        query = query _
               & " WHERE OrderOperation.ContractCustomerCode IS NOT NULL" _
               & " AND OrderMoreInfo.MoreInfoCompanyCode " & UI.Company.Code.VBtoSQLEgal() _
               & " AND OrderMoreInfo.MoreInfoCode " & UI.Company.TermBookInfo_Code.VBtoSQLEgal() _
               & " AND OrderOperation.CompanyCode = OrderMoreInfo.OrderOperation_CompanyCode" _
               & " AND OrderOperation.CashState_InternalRef = OrderMoreInfo.OrderOperation_CashStateRef" _
               & " AND OrderOperation.InternalRef = OrderMoreInfo.OrderOperation_InternalRef"
        Ok = GAccountGAGlobal_definst.GA.ExecuteQuery(query)


        query = "UPDATE SaleOperation set BMoreInfo=" & False_Renamed.VBtoSQL(GAccountGAGlobal_definst.GA.BaseType) _
                & " WHERE SaleOperation.ContractCustomerCode IS NOT NULL"
        Ok = GAccountGAGlobal_definst.GA.ExecuteQuery(query)
        Select Case GAccountGAGlobal_definst.GA.BaseType
            Case GBasic.GDeclaration.EDBDriverType.eAccess
                query = "UPDATE SaleOperation,SaleMoreInfo" _
                        & " SET SaleOperation.BMoreInfo=" & True_Renamed.VBtoSQL(GAccountGAGlobal_definst.GA.BaseType)

            Case GBasic.GDeclaration.EDBDriverType.eSqlServer
                query = "UPDATE SaleOperation"
                query = query _
                        & " SET SaleOperation.BMoreInfo=" & True_Renamed.VBtoSQL(GAccountGAGlobal_definst.GA.BaseType) _
                        & " FROM SaleMoreInfo"
        End Select
        query = query _
                & " WHERE SaleOperation.ContractCustomerCode IS NOT NULL" _
                & " AND SaleMoreInfo.MoreInfoCompanyCode " & UI.Company.Code.VBtoSQLEgal() _
                & " AND SaleMoreInfo.MoreInfoCode " & UI.Company.TermBookInfo_Code.VBtoSQLEgal() _
                & " AND SaleOperation.CompanyCode = SaleMoreInfo.SaleOperation_CompanyCode" _
                & " AND SaleOperation.CashState_InternalRef = SaleMoreInfo.SaleOperation_CashStateRef" _
                & " AND SaleOperation.InternalRef = SaleMoreInfo.SaleOperation_InternalRef"
        Ok = GAccountGAGlobal_definst.GA.ExecuteQuery(query)


        ' Picks the distinct contract customers of this company's ticket operations that are
        ' joined to QOrderMoreInfo on CC, CI and I. The QOrderMoreInfo row must match the company
        ' (MICC) and the TermBookInfo code (MIC), the operation must not be invoiced, and
        ' TicketQuantity must differ from the view's Q column.
        query = " SELECT DISTINCT S.ContractCustomerCode "
        query = query & " FROM OrderOperation AS S, CashState as CS,QOrderMoreInfo "
        query = query & " WHERE CS.CompanyCode = S.CompanyCode"
        query = query & " AND CS.InternalRef = S.CashState_InternalRef "
        query = query & " AND S.TicketCompanyCode " & UI.Company.Code.VBtoSQLEgal()
        query = query & " AND S.ContractCustomerCode IS NOT NULL"

        query = query & " AND S.CompanyCode = QOrderMoreInfo.CC"
        query = query & " AND S.CashState_InternalRef = QOrderMoreInfo.CI"
        query = query & " AND S.InternalRef = QOrderMoreInfo.I"
        query = query & " AND QOrderMoreInfo.MICC " & UI.Company.Code.VBtoSQLEgal()
        query = query & " AND QOrderMoreInfo.MIC " & UI.Company.TermBookInfo_Code.VBtoSQLEgal()

        query = query & " AND S.BInvoice=" & False_Renamed.VBtoSQL(GAccountGAGlobal_definst.GA.BaseType)
        query = query & " AND S.TicketQuantity <> Q"
        Ok = GAccountGAGlobal_definst.GA.ExecuteQueryWithResultNoNbr(query, rs)

        ' A new collection is created before reading, so an empty result leaves an empty
        ' collection instead of the previous run's codes. Codes are added with themselves as key,
        ' and DISTINCT keeps the keys unique.
        GInvoicingGIGlobal_definst.GI.ExistOrderMIs = New GBasic.GCollectionGBString
        While Not rs.EOF
            ContractCustomer = New GBasic.GBString
            ContractCustomer.SQLToVB(rs.rdoColumns("ContractCustomerCode").Value)
            GInvoicingGIGlobal_definst.GI.ExistOrderMIs.Add(ContractCustomer, ContractCustomer.Value)
            ContractCustomer = Nothing
            rs.MoveNext()
        End While

        ' Same selection for sale operations through QsaleMoreInfo, filling ExistSaleMIs.
        query = " SELECT DISTINCT S.ContractCustomerCode"
        query = query & " FROM SaleOperation AS S, CashState as CS,QsaleMoreInfo"
        query = query & " WHERE CS.CompanyCode = S.CompanyCode"
        query = query & " AND CS.InternalRef = S.CashState_InternalRef "
        query = query & " AND S.TicketCompanyCode " & UI.Company.Code.VBtoSQLEgal()
        query = query & " AND S.ContractCustomerCode IS NOT NULL"

        query = query & " AND S.CompanyCode = QSaleMoreInfo.CC"
        query = query & " AND S.CashState_InternalRef = QsaleMoreInfo.CI"
        query = query & " AND S.InternalRef = QSaleMoreInfo.I"
        query = query & " AND QSaleMoreInfo.MICC" & UI.Company.Code.VBtoSQLEgal()
        query = query & " AND QSaleMoreInfo.MIC" & UI.Company.TermBookInfo_Code.VBtoSQLEgal()

        query = query & " AND S.BInvoice=" & False_Renamed.VBtoSQL(GAccountGAGlobal_definst.GA.BaseType)
        query = query & " AND S.TicketQuantity <> Q"

        Ok = GAccountGAGlobal_definst.GA.ExecuteQueryWithResultNoNbr(query, rs)

        GInvoicingGIGlobal_definst.GI.ExistSaleMIs = New GBasic.GCollectionGBString
        While Not rs.EOF
            ContractCustomer = New GBasic.GBString
            ContractCustomer.SQLToVB(rs.rdoColumns("ContractCustomerCode").Value)
            GInvoicingGIGlobal_definst.GI.ExistSaleMIs.Add(ContractCustomer, ContractCustomer.Value)
            ContractCustomer = Nothing
            rs.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Fills the follow-up detail work table through MakeReportDetail. Only bed-day contracts have
    ''' a detail report, so only ECCBedDay leads to EditReportBedDayDetail.
    ''' </summary>
    Public Function PrintContractFollowUpDetail(ByRef CCodes As GBasic.GCollectionGBString, ByRef CType_Renamed As GData.GDeclaration.EContractCUType, ByRef CR1 As GUI.GReportDoc, Optional ByVal Destination As GUI.GReportViewer.DestinationEnum = GUI.GReportViewer.DestinationEnum.crptToWindow) As Boolean

        PrintContractFollowUpDetail = True

        PrintContractFollowUpDetail = MakeReportDetail(CCodes, CType_Renamed)

        If PrintContractFollowUpDetail Then
            Select Case CType_Renamed
                Case GData.GDeclaration.EContractCUType.ECCBedDay
                    EditReportBedDayDetail(CR1, Destination)
            End Select
        End If
    End Function
    ''' <summary>
    ''' Empties the follow-up detail table, then for each code loads the bed-day follow-up through
    ''' UI.GICBD, generates it and writes one detail row per entry of DTurnOverDetails. The loop
    ''' does not stop on failure: the next code's lookup assigns the result again. So a failed code
    ''' is skipped without writing rows, and the value returned reflects only the last code.
    ''' </summary>
    Private Function MakeReportDetail(ByRef CCodes As GBasic.GCollectionGBString, ByRef CType_Renamed As GData.GDeclaration.EContractCUType) As Boolean

        Dim AContractFollowup As GInvoicing.GAbstractContractFollowup = Nothing
        Dim ContractFollowupBD As GICBedDay.GContractFollowup
        Dim ContractFollowupDetail As GContractFollowUpDetail
        Dim j As Short
        Dim i As Short

        MakeReportDetail = MContractFollowUp.DeleteAllContractFollowUpDetail(True)

        If MakeReportDetail Then
            For i = 1 To CCodes.Count
                Select Case CType_Renamed
                    Case GData.GDeclaration.EContractCUType.ECCBedDay
                        AContractFollowup = New GICBedDay.GContractFollowup
                        MakeReportDetail = UI.GICBD.FindContractFollowup(UI.Company.Code, CCodes(i), AContractFollowup)
                End Select
                If MakeReportDetail Then
                    ' The status bar shows the message text, the contract code and the position in
                    ' the list. For example, the third of ten codes shows "<message> C12 (3/10)".
                    GGlobal.mdiMainForm.MyStatusBar.State(1, MMessage.FindMessage(42, EReportDetail.ERDWorkingOnContract) & " " & AContractFollowup.Contract.Code.value & " (" & i & "/" & CCodes.Count & ")")
                    MakeReportDetail = AContractFollowup.Generate()
                End If
                If MakeReportDetail Then
                    Select Case CType_Renamed
                        Case GData.GDeclaration.EContractCUType.ECCBedDay
                            ContractFollowupBD = CType(AContractFollowup, GICBedDay.GContractFollowup)
                            ' One detail object is created per contract and reused for each of its
                            ' entries. Every field is overwritten before each AddNew.
                            ContractFollowupDetail = New GContractFollowUpDetail
                            For j = 1 To ContractFollowupBD.DTurnOverDetails.Count
                                With ContractFollowupBD.DTurnOverDetails(j)
                                    ' The accounting date stored is StartOfDay of the operation
                                    ' date.
                                    ContractFollowupDetail.AccountingDate.Value = .OpDate.StartOfDay
                                    ContractFollowupDetail.Group_Code.Value = .Group_Code.Value
                                    ContractFollowupDetail.Amount.Value = .Amount.Value
                                    ContractFollowupDetail.AmountInvoice.Value = .AmountInvoice.Value
                                    ContractFollowupDetail.Quantity = .Quantity
                                    ' The contract column holds the contract code and label joined
                                    ' by a space.
                                    ContractFollowupDetail.ContractCustomer.Value = AContractFollowup.Contract.Code.Value & " " & AContractFollowup.Contract.Label.Value
                                End With
                                ContractFollowupDetail.AddNew(True)
                            Next j
                    End Select
                End If
            Next i
        End If
    End Function

    ''' <summary>
    ''' Prepares the bed-day detail report from message group 41 with EReportBedDayDetail slots 3 to
    ''' 7 and the usual currency slots. The report file comes from
    ''' ContractFollowUpBedDay/ReportDetail, and Action is set to 1.
    ''' </summary>
    Private Sub EditReportBedDayDetail(ByRef CR1 As GUI.GReportDoc, ByRef Destination As GUI.GReportViewer.DestinationEnum)
        Dim Ok As Boolean
        Dim ReportFile As String = ""
        Dim Company_Renamed As New GBasic.GBString
        Dim DevisePrint As String

        CR1.Reset()

        'Titre du report
        CR1.ReportTitle = MMessage.FindMessage(41, EReportBedDayDetail.ERBDDTitle)
        CR1.WindowTitle = CR1.ReportTitle

        CR1.Formulas(0) = "FRHNow='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(41, EReportBedDayDetail.ERBDDEdit)) & " " & Now & "'"
        CR1.Formulas(1) = "FPFCopyRight='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(41, EReportBedDayDetail.ERBDDCopyRight)) & "'"

        Company_Renamed.Value = UI.Company.Name.Value & " (" & UI.Company.Code.Value & ")"
        CR1.Formulas(2) = "FHRCompany='" & Company_Renamed.VBtoCR & "'"

        CR1.Formulas(EReportBedDayDetail.ERBDDFRHAccountingDate) = "FRHAccountingDate='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(41, EReportBedDayDetail.ERBDDFRHAccountingDate)) & "'"
        CR1.Formulas(EReportBedDayDetail.ERBDDFRHQuantity) = "FRHQuantity='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(41, EReportBedDayDetail.ERBDDFRHQuantity)) & "'"
        CR1.Formulas(EReportBedDayDetail.ERBDDAmount) = "FRHAmount='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(41, EReportBedDayDetail.ERBDDAmount)) & "'"
        CR1.Formulas(EReportBedDayDetail.ERBDDAmountRemain) = "FRHAmountRemain='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(41, EReportBedDayDetail.ERBDDAmountRemain)) & "'"
        CR1.Formulas(EReportBedDayDetail.ERBDDGroup) = "FRHGroup='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(41, EReportBedDayDetail.ERBDDGroup)) & "'"
        CR1.Formulas(8) = "FFormat='" & GDataGDGlobal_definst.GD.MainCurrency.CFormat.Value & "'"
        DevisePrint = GDataGDGlobal_definst.GD.MainCurrency.CodeAlpha.VBtoCR
        If GDataGDGlobal_definst.GD.MainCurrency.WithBlank.Value Then
            If GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value Then
                DevisePrint = DevisePrint & " "
            Else
                DevisePrint = " " & DevisePrint
            End If
        End If
        CR1.Formulas(9) = "FCurrency='" & DevisePrint & "'"
        CR1.Formulas(10) = "FSymbolPlace='" & IIf(GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value, "Before", "After") & "'"

        Ok = Config.ReadString("ContractFollowUpBedDay", "ReportDetail", "", ReportFile, False)
        CR1.ReportFileName = GBasicGBGlobal_definst.GB.G7Path & "\" & ReportFile
        CR1.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CR1.Destination = Destination
        connectCR(CR1)
        CR1.Action = 1

    End Sub

    ''' <summary>
    ''' Prepares and runs the invoice list for the current InvoiceStatus. It fills 19 label formulas
    ''' from message group 23, filters on company and status plus the caller's QueryLimit, and
    ''' applies the caller's sort fields. It then chooses the portrait, landscape or by-tax layout
    ''' from ReportCtrl. A failed read of the report-file key shows GI's error after the report has
    ''' been started.
    ''' </summary>
    Public Sub EditCtrl(ByRef CR2 As GUI.GReportDoc, ByVal Destination As GUI.GReportViewer.DestinationEnum, ByRef QueryLimit As String, ByRef OrderByQuery As GBasic.GGenericCollection(Of String))

        Dim Company_Renamed As New GBasic.GBString
        Dim ReportFile As String = ""
        Dim Ok As Boolean
        Dim DevisePrint As New GBasic.GBDate
        Dim j As Short
        Dim SortField As String

        CR2.Reset()

        Ok = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' Only the control and valid statuses set a title. For any other status the window and
        ' report titles keep whatever Reset left.
        Select Case GGlobal.InvoiceStatus
            Case GInvoicing.GDeclaration.EInvoiceStatus.EISControl
                CR2.WindowTitle = MMessage.FindMessage(23, 15)
            Case GInvoicing.GDeclaration.EInvoiceStatus.EISValid
                CR2.WindowTitle = MMessage.FindMessage(23, 18)
        End Select
        CR2.ReportTitle = CR2.WindowTitle

        CR2.Formulas(0) = "FRHNow='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(23, 0)) & " " & Now & "'"
        CR2.Formulas(1) = "FPFCopyRight='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(23, 1)) & "'"
        Company_Renamed.Value = UI.Company.Name.Value & " (" & UI.Company.Code.Value & ")"
        CR2.Formulas(2) = "FHRCompany='" & Company_Renamed.VBtoCR & "'"
        CR2.Formulas(3) = "TDate='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(23, 2)) & "'"
        CR2.Formulas(4) = "TNum='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(23, 3)) & "'"
        CR2.Formulas(5) = "TCust='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(23, 4)) & "'"
        CR2.Formulas(6) = "TAmountTTC='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(23, 7)) & "'"
        CR2.Formulas(7) = "TAmountHT='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(23, 8)) & "'"
        CR2.Formulas(8) = "TTaxAmount='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(23, 9)) & "'"
        CR2.Formulas(9) = "TNoTVA='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(23, 10)) & "'"
        CR2.Formulas(10) = "TSaleAmount='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(23, 11)) & "'"
        CR2.Formulas(11) = "TExtraAmount='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(23, 12)) & "'"
        CR2.Formulas(12) = "TPartialPay='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(23, 13)) & "'"
        CR2.Formulas(13) = "TInvoiceAmount='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(23, 14)) & "'"
        CR2.Formulas(14) = "TSale='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(23, 5)) & "'"
        CR2.Formulas(15) = "TAdj='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(23, 6)) & "'"
        ' The total label carries the message text followed by the range DateBegin - DateEnd.
        CR2.Formulas(16) = "TTotal='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(23, 16)) & "  " & DateBegin.Value & " - " & DateEnd.Value & "'"
        CR2.Formulas(17) = "TAu=''"
        CR2.Formulas(18) = "FFormat='" & GDataGDGlobal_definst.GD.MainCurrency.CFormat.Value & "'"

        If Ok Then
            ' QueryLimit is appended directly after the status test, so it must begin with its own
            ' operator, for example " AND {Invoice.InvoiceDate} >= …". Status is written as the
            ' enum's integer value.
            CR2.SelectionFormula = "{Invoice.CompanyCode}" & UI.Company.Code.VBtoSQLEgal & " AND {Invoice.Status}=" & CInt(GGlobal.InvoiceStatus) & QueryLimit

            j = 0
            ' Sort fields are assigned in the collection's order, starting at index 0, so the
            ' first entry is the main sort.
            For Each SortField In OrderByQuery
                CR2.SortFields(j) = SortField
                j += 1
            Next


            Select Case GGlobal.ReportCtrl
                ' Layout 0 reads Valid/Report and connects only to GI's DSN.
                Case 0
                    Ok = Config.ReadString("Valid", "Report", "", ReportFile, False)
                    CR2.ReportFileName = GBasicGBGlobal_definst.GB.G7Path & "\" & ReportFile
                    CR2.Connect = "DSN=" & GInvoicingGIGlobal_definst.GI.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
                Case 1
                    Ok = Config.ReadString("Valid", "ReportLandscape", "", ReportFile, False)
                    CR2.ReportFileName = GBasicGBGlobal_definst.GB.G7Path & "\" & ReportFile

                    ' The landscape layout has a CCName subreport. Its connection to GD's DSN is
                    ' set while SubreportToChange names CCName, and GI's DSN is set after
                    ' SubreportToChange is cleared, so the two Connect assignments go to different
                    ' targets.
                    CR2.SubreportToChange = "CCName"
                    CR2.Connect = "DSN=" & GDataGDGlobal_definst.GD.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
                    CR2.SubreportToChange = String.Empty
                    CR2.Connect = "DSN=" & GInvoicingGIGlobal_definst.GI.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"

                Case 2
                    ' The by-tax layout adds two labels in slots 19 and 20, which EditCtrl blanks
                    ' nowhere else, before the same two-source connection as layout 1.
                    CR2.Formulas(19) = "TLabelTva='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(23, 20)) & "'"
                    CR2.Formulas(20) = "TCommAmount='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(23, 19)) & "'"
                    Ok = Config.ReadString("Valid", "ReportByTVA", "", ReportFile, False)
                    CR2.ReportFileName = GBasicGBGlobal_definst.GB.G7Path & "\" & ReportFile
                    CR2.SubreportToChange = "CCName"
                    CR2.Connect = "DSN=" & GDataGDGlobal_definst.GD.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
                    CR2.SubreportToChange = String.Empty
                    CR2.Connect = "DSN=" & GInvoicingGIGlobal_definst.GI.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
            End Select

            CR2.WindowState = System.Windows.Forms.FormWindowState.Maximized
            CR2.Destination = Destination
            ' The wait cursor is set back to the default before Action starts the report.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            CR2.Action = 1
        End If
        If Not Ok Then
            GErrorMessage.Display(GInvoicingGIGlobal_definst.GI.Error_Renamed, True, "")
        End If
    End Sub

    ''' <summary>
    ''' Builds a SELECT joining InvoiceDetail to Invoice on company and invoice code, limited to the
    ''' company and the current InvoiceStatus. QueryLimit and QueryOrderBy are appended as is, so
    ''' each must begin with its own keyword and a leading space.
    ''' </summary>
    Private Function MakeReq(ByRef QueryLimit As String, ByRef QueryOrderBy As String) As String
        Dim Query As String = "SELECT InvoiceDetail.Invoice_Code,InvoiceDetail.TaxRate,InvoiceDetail.IDType,InvoiceDetail.Amount"
        Query = Query & ", Invoice.Code,Invoice.IType,Invoice.InvoiceDate,Invoice.Status,Invoice.DetailAmount"
        Query = Query & ", Invoice.InvoiceAmount,Invoice.TaxAmount,Invoice.SaleAmount,Invoice.AdjustmentAmount"
        Query = Query & ", Invoice.ContractDiscount,Invoice.ExtraDiscount,Invoice.PartialPayment"
        Query = Query & ", Invoice.Group_Code,Invoice.ContractCustomer_Code,Invoice.Report"
        Query = Query & " FROM InvoiceDetail, Invoice"
        Query = Query & " WHERE Invoice.CompanyCode=InvoiceDetail.CompanyCode"
        Query = Query & " AND Invoice.Code=InvoiceDetail.Invoice_Code"
        Query = Query & " AND Invoice.CompanyCode" & UI.Company.Code.VBtoSQLEgal
        Query = Query & " AND Status=" & CInt(GGlobal.InvoiceStatus)
        Query = Query & QueryLimit
        Query = Query & QueryOrderBy
        MakeReq = Query
    End Function

    ''' <summary>
    ''' Rebuilds the B2BLabel table that maps contract customer codes to names. It drops and
    ''' recreates the table, inserts one row per contract customer in the item list, then adds a row
    ''' for each invoiced customer code missing from the table. A missing code is stored with the
    ''' current company and with the code also used as its label. Results of DROP and CREATE are not
    ''' checked, so a first run with no existing table still goes on.
    ''' </summary>
    Friend Sub InitB2BLabel()
        Dim ok As Boolean
        Dim query As String
        Dim Code As GBasic.GBString
        query = "SELECT CompanyCode, Code, Name"
        query = query & " FROM ContractCustomer WHERE CompanyCode " & UI.Company.ConfigCodeToSQLEgal(True)
        Dim B2BList As New GBasic.GItemList(True, True)

        ' The list takes its item Code, Suffix and Label from the query's Code, CompanyCode and
        ' Name columns, as the inserts below read them.
        B2BList = GData.GGData.MakeItemList( _
           True, _
           UI.Company.IsOtherConfigSuppliers, _
           query, "Code", "CompanyCode", "Name")

        'Re open the table
        ok = GInvoicingGIGlobal_definst.GI.ExecuteQuery("DROP TABLE B2BLabel")
        ' Unicode databases get nchar and nvarchar columns so that names with non-Latin characters
        ' are kept. Codes are limited to 5 characters and labels to 255.
        If GInvoicingGIGlobal_definst.GI.IsDataBaseUnicode() Then
            query = "CREATE TABLE B2BLabel (CompanyCode nchar(5) not null, Code nchar(5) not null, Label nvarchar(255) null)"
        Else
            query = "CREATE TABLE B2BLabel (CompanyCode char(5) not null, Code char(5) not null, Label varchar(255) null)"
        End If
        ok = GInvoicingGIGlobal_definst.GI.ExecuteQuery(query)

        ' A single GBString converts each value in turn, so every value goes through the same
        ' VBtoSQL formatting before it is inserted.
        Code = New GBasic.GBString
        For Each item In B2BList
            query = "INSERT INTO B2BLabel (CompanyCode, Code, Label) VALUES ("
            Code.Value = item.Suffix
            query = query & Code.VBtoSQL & ","
            Code.Value = item.Code
            query = query & Code.VBtoSQL & ","
            Code.Value = item.Label
            query = query & Code.VBtoSQL & ")"
            ok = GInvoicingGIGlobal_definst.GI.ExecuteQuery(query)
        Next

        Dim rs As GBasic.GMDBResultSet = Nothing
        Dim rows As Integer = 0
        query = "SELECT DISTINCT ContractCustomer_Code FROM Invoice WHERE ContractCustomer_Code NOT IN (SELECT Code From B2BLabel)"

        ok = GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(query, rs, rows)

        If ok Then
            While Not rs.EOF
                Code.SQLToVB(rs.rdoColumns("ContractCustomer_Code").Value)
                ' A negative SearchItem result means the code is not in the list for the current
                ' company. Only such codes are added, and each one gets its own code as its label.
                If B2BList.SearchItem(Code.Value, UI.Company.Code.Value) < 0 Then
                    query = "INSERT INTO B2BLabel (CompanyCode, Code, Label) VALUES ("
                    query = query & UI.Company.Code.VBtoSQL & ","
                    query = query & Code.VBtoSQL & "," & Code.VBtoSQL & ")"
                    ok = GInvoicingGIGlobal_definst.GI.ExecuteQuery(query)
                End If

                rs.MoveNext()
            End While
        End If

    End Sub
    ''' <summary>
    ''' Goes through every contract customer of the company and creates letter data for each whose
    ''' invoice total is larger than its payment total. For example, 1200 invoiced against 1000 paid
    ''' is handled, while 1000 against 1000 is skipped. The method returns False at the first
    ''' customer whose letter cannot be saved, and otherwise returns the result of loading the
    ''' customer list.
    ''' </summary>
    Friend Function GenerateLetterData() As Boolean
        Dim Ok As Boolean = False
        Dim allB2B As New List(Of GData.GContractCustomer)
        Dim inv As GInvoicing.GInvoice = Nothing

        Ok = GDataGDGlobal_definst.GD.FindAllContractCustomer(UI.Company.Code, allB2B)
        If Ok = True AndAlso Not allB2B Is Nothing AndAlso allB2B.Count > 0 Then
            For Each cc In allB2B
                Dim TotalInvoice As New GBasic.GBDouble
                GInvoicingGIGlobal_definst.GI.GetInvoiceTotal(cc, TotalInvoice)
                Dim TotalPayment As New GBasic.GBDouble
                GInvoicingGIGlobal_definst.GI.GetPaymentTotal(cc, TotalPayment)
                If TotalInvoice.Value > TotalPayment.Value Then
                    If Not MakeLetterDataFromB2B(cc, TotalInvoice, TotalPayment) Then
                        Return False
                    End If
                End If
            Next
        End If
        Return Ok
    End Function
    ''' <summary>
    ''' Builds one dunning letter for a customer. Each unpaid invoice is placed in the late or the
    ''' current list by its due date, taken from PaymentDate or from InvoiceDate when PaymentDate is
    ''' null. A letter is written only when at least one invoice is late and CalcLetterLevel gives a
    ''' level above 0. The letter and up to eight details per list are saved inside a single
    ''' transaction.
    ''' </summary>
    Private Function MakeLetterDataFromB2B(ByVal B2B As GData.GContractCustomer, InvAmount As GBasic.GBDouble, PayAmount As GBasic.GBDouble) As Boolean

        Dim allUnpaidInvoices = GInvoicingGIGlobal_definst.GI.GetAllInvoicesUnpaid(B2B)
        If allUnpaidInvoices Is Nothing OrElse allUnpaidInvoices.Count = 0 Then
            Return True
        End If

        Dim CurrentLetterItems As New List(Of GInvoicing.GLetterDetail)
        Dim LateLetterItems As New List(Of GInvoicing.GLetterDetail)
        For Each iv In allUnpaidInvoices
            Dim dateIV As DateTime
            If iv.PaymentDate.DateIsNull Then
                dateIV = iv.InvoiceDate.Value
            Else
                dateIV = iv.PaymentDate.Value
            End If
            Dim ltr As New GInvoicing.GLetterDetail
            ltr.ItemAmount.Value = iv.InvoiceAmount.Value
            ltr.ItemCode.Value = iv.Code.Value
            ltr.ItemDate.Value = dateIV

            ' Today is midnight of the current day, so an invoice due today counts as current and
            ' one due yesterday as late.
            If dateIV < Today Then
                ltr.ItemType = GInvoicing.GDeclaration.eLetterDetailType.ELDInvoiceMustBePaid
                LateLetterItems.Add(ltr)
            Else
                ltr.ItemType = GInvoicing.GDeclaration.eLetterDetailType.ELDInvoiceToPay
                CurrentLetterItems.Add(ltr)
            End If
        Next
        If LateLetterItems.Count = 0 Then
            Return True
        End If

        ' Eight is the number of invoice slots per list in the CSV layout. More invoices only
        ' raise a message and the extras are not saved, as the counters below show.
        If LateLetterItems.Count > 8 Then
            GErrorMessage.DisplaySingleMessage(MMessage.FindMessage(59, ELetter.ErrTooMuchInvoiceToPay) _
                                               & vbCrLf & B2B.Name.Value & " (" & B2B.Code.Value & ")")
        End If
        If CurrentLetterItems.Count > 8 Then
            GErrorMessage.DisplaySingleMessage(MMessage.FindMessage(59, ELetter.ErrTooMuchInvoice) _
                                               & vbCrLf & B2B.Name.Value & " (" & B2B.Code.Value & ")")
        End If

        Dim Letter As New GInvoicing.GLetter(B2B, InvAmount.Value, PayAmount.Value)
        Letter.LetterLevel = CalcLetterLevel(B2B)
        ' Level 0 means the waiting period since the last letter has not passed, so the method
        ' returns True without saving anything.
        If Letter.LetterLevel = 0 Then
            Return True
        End If

        ' If BeginTransaction fails, Ok is False, AndAlso skips every AddNew, and EndTransaction
        ' is still called with False.
        Dim Ok As Boolean = GInvoicingGIGlobal_definst.GI.BeginTransaction()
        If Ok = True Then
            Ok = Letter.AddNew(False)
        End If

        Dim cpt As Integer = 0
        For Each ltr In LateLetterItems
            cpt = cpt + 1
            ' Each detail is linked to the letter through the InternalRef the letter holds after
            ' its AddNew.
            ltr.LetterInternalRef.Value = Letter.InternalRef.Value
            Ok = Ok AndAlso ltr.AddNew(False)
            If Not Ok Then Exit For
            If cpt = 8 Then Exit For
        Next
        cpt = 0
        For Each ltr In CurrentLetterItems
            cpt = cpt + 1
            ltr.LetterInternalRef.Value = Letter.InternalRef.Value
            Ok = Ok AndAlso ltr.AddNew(False)
            If Not Ok Then Exit For
            If cpt = 8 Then Exit For
        Next

        ' The transaction is closed with the final Ok, which covers the letter and every detail
        ' written.
        GInvoicingGIGlobal_definst.GI.EndTransaction(Ok)
        Return Ok

    End Function

    ''' <summary>
    ''' Works out the next dunning level from the customer's previous letters. With no letter the
    ''' level is 1. Otherwise it takes the level and date of the most recent letter; on equal dates
    ''' the first letter in the list is kept. A payment made after that letter starts again at 1.
    ''' Otherwise the level goes up by one and stays at 3 once it gets there.
    ''' </summary>
    Private Function CalcLetterLevel(ByVal B2B As GData.GContractCustomer) As Integer
        Dim allLetters = GInvoicingGIGlobal_definst.GI.GetLettersOfB2B(B2B)
        If allLetters Is Nothing OrElse allLetters.Count = 0 Then
            Return 1
        End If
        Dim LastDate As DateTime = DateTime.MinValue
        Dim LetterLevel As Integer = 0
        For Each L In allLetters
            If L.LetterDate.Value > LastDate Then
                LastDate = L.LetterDate.Value
                LetterLevel = L.LetterLevel
            End If
        Next
        ' Levels 1 and 2 can be held back by a waiting period. The customer's dunning calendar
        ' code is looked up in the system calendar list and converted to a number of days. For
        ' example, with 15 days and a level 2 letter sent 10 days ago the result is 0. Sent 20
        ' days ago, and with no payment since, the result is 3. Level 3 is not held back.
        If (LetterLevel = 1 Or LetterLevel = 2) AndAlso Not String.IsNullOrEmpty(B2B.DunningDate_Code.Value) Then
            Dim ilt As New GData.GInfoListItem
            If GDataGDGlobal_definst.GD.FindInfoListItem(B2B.DunningDate_CompanyCode, New GBasic.GBString(GDataGDGlobal_definst.GD.GetSystemInfoList(GData.GDeclaration.eInfoListType.eCalendar).Code), B2B.DunningDate_Code, ilt) Then
                Dim days As Short = 0
                If GInvoicingGIGlobal_definst.GI.IConfig.FindPaymentDateCalculation(ilt, days) Then
                    Dim nextLetterDate As DateTime = LastDate.AddDays(days)
                    If nextLetterDate > Now Then
                        Return 0
                    End If
                End If
            End If
        End If
        Dim LastPaymentDate As New GBasic.GBDate
        ' The payment check comes after the waiting period, so a customer still inside the waiting
        ' period gets 0 even if they paid after the last letter.
        If GInvoicingGIGlobal_definst.GI.GetLastPaymentDate(B2B, LastPaymentDate) Then
            If LastPaymentDate.Value > LastDate Then
                Return 1
            End If
        End If
        If LetterLevel = 3 Then
            Return 3
        Else
            Return LetterLevel + 1
        End If
    End Function


    ''' <summary>
    ''' Writes every letter that GetUnprintLetters returns to the letter CSV file, through
    ''' MakeLetter.
    ''' </summary>
    Public Function MakeAllLetter() As Boolean
        Dim UnprintLetters = GInvoicingGIGlobal_definst.GI.GetUnprintLetters()
        Return MakeLetter(UnprintLetters)
    End Function
    ''' <summary>
    ''' Rewrites the file workdb\InvoiceLetter.csv under G7Path. It clears the file, writes the
    ''' header row, then writes one row per letter: the letter's own fields, then eight late-invoice
    ''' slots, then eight current-invoice slots. The letters are not changed here, and the method
    ''' returns True once the rows are written.
    ''' </summary>
    Public Function MakeLetter(ByVal lts As List(Of GInvoicing.GLetter)) As Boolean
        If lts Is Nothing OrElse lts.Count = 0 Then
            'nothing to print
            Return True
        End If

        Dim LogFile As New GBasic.GLogFile
        LogFile.Init(GBasicGBGlobal_definst.GB.G7Path & "\workdb\InvoiceLetter.csv")
        LogFile.Reset()
        LogFile.Log(MakeLetterHeader, False, True)

        For Each L In lts
            Dim S As String = L.ToString
            S = S & MakeSubItemInString(L.GetLateInvoice)
            S = S & MakeSubItemInString(L.GetInvoiceToPay)
            LogFile.Log(S, False, True)
        Next

        Return True

    End Function

    ''' <summary>
    ''' Joins the items into semicolon-led fields, then pads each empty slot with ";;;" up to eight
    ''' slots, so every row has as many columns as the header. For example, 3 items get 5 paddings.
    ''' With more than 8 items there is no padding and all of them are written.
    ''' </summary>
    Private Function MakeSubItemInString(ByVal items As List(Of GInvoicing.GLetterDetail)) As String
        Dim fields As String = String.Empty
        Dim cpt As Integer = 0
        If Not items Is Nothing Then
            For Each item In items
                fields = fields & ";" & item.ToString()
                cpt = cpt + 1
            Next
        End If
        For i = cpt To 7
            fields = fields & ";;;"
        Next
        Return fields
    End Function

 
    ''' <summary>
    ''' The header columns come from message group 59 in the order the row fields are written.
    ''' Nationality comes before Name even though their enum values are the other way round, so a
    ''' change to the row order needs the same change here.
    ''' </summary>
    Private Function MakeLetterHeader() As String
        Dim s As String = MMessage.FindMessage(59, ELetter.ELB2BCode)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELB2BNationality)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELB2BName)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELB2BContactName)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELB2BContactSurname)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELB2BAddress1)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELB2BAddress2)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELB2BAddress3)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELB2BZipCode)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELB2BTown)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELB2BCountry)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELB2BMail)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELB2BDefaultPayment)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELB2BDebit)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELB2BCredit)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELB2BBalance)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELLetterLevel)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELLateInvoiceCode1)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELLateInvoiceDate1)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELLateInvoiceAmount1)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELLateInvoiceCode2)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELLateInvoiceDate2)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELLateInvoiceAmount2)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELLateInvoiceCode3)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELLateInvoiceDate3)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELLateInvoiceAmount3)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELLateInvoiceCode4)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELLateInvoiceDate4)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELLateInvoiceAmount4)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELLateInvoiceCode5)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELLateInvoiceDate5)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELLateInvoiceAmount5)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELLateInvoiceCode6)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELLateInvoiceDate6)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELLateInvoiceAmount6)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELLateInvoiceCode7)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELLateInvoiceDate7)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELLateInvoiceAmount7)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELLateInvoiceCode8)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELLateInvoiceDate8)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELLateInvoiceAmount8)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELCurrentInvoiceCode1)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELCurrentInvoiceDate1)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELCurrentInvoiceAmount1)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELCurrentInvoiceCode2)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELCurrentInvoiceDate2)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELCurrentInvoiceAmount2)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELCurrentInvoiceCode3)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELCurrentInvoiceDate3)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELCurrentInvoiceAmount3)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELCurrentInvoiceCode4)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELCurrentInvoiceDate4)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELCurrentInvoiceAmount4)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELCurrentInvoiceCode5)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELCurrentInvoiceDate5)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELCurrentInvoiceAmount5)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELCurrentInvoiceCode6)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELCurrentInvoiceDate6)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELCurrentInvoiceAmount6)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELCurrentInvoiceCode7)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELCurrentInvoiceDate7)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELCurrentInvoiceAmount7)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELCurrentInvoiceCode8)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELCurrentInvoiceDate8)
        s = s & ";" & MMessage.FindMessage(59, ELetter.ELCurrentInvoiceAmount8)

        Return s
    End Function

    ''' <summary>
    ''' Forwards to the four-argument overload with False as the last argument.
    ''' </summary>
    Public Sub ProduceWordDocument(ByVal dictionaryFileName As String, _
                               ByVal templateFileName As String, _
                               ByVal mergeFileName As String)
        ProduceWordDocument(dictionaryFileName, templateFileName, mergeFileName, False)
    End Sub
    ''' <summary>
    ''' One Word instance shared by printing, preview and printer setup. The appWord property
    ''' creates it on first use, and CloseWord quits it and clears the field, so the next use starts
    ''' a new instance.
    ''' </summary>
    Private _appword As Microsoft.Office.Interop.Word.Application = Nothing
    Public ReadOnly Property appWord As Microsoft.Office.Interop.Word.Application
        Get
            If _appword Is Nothing Then
                _appword = New Microsoft.Office.Interop.Word.Application
            End If
            Return _appword
        End Get
    End Property
    ''' <summary>
    ''' Passed for every optional COM argument left unspecified in the Word calls.
    ''' </summary>
    Private _missing As Object = System.Type.Missing
    ''' <summary>
    ''' Prints an existing file through the shared Word instance. It returns False at once when the
    ''' file is missing. Otherwise Word is hidden with alerts turned off, the chosen printer is made
    ''' active, and the document is opened and printed in the background. The method waits for the
    ''' background job to finish, closes the document without saving and releases it. Any exception
    ''' is stored in Error_Renamed with the file, printer and copy count, and the method returns
    ''' False.
    ''' </summary>
    Public Function PrintDocument(ByVal fileName As String, ByVal printerName As String, ByVal copiesQuantity As Integer) As Boolean
        Dim object_missing As Object = System.Reflection.Missing.Value
        Dim application_true As Object = True
        Dim application_false As Object = False

        If Not File.Exists(fileName) Then
            Return False
        End If

        Try
            appWord.Visible = False
            appWord.DisplayAlerts = Microsoft.Office.Interop.Word.WdAlertLevel.wdAlertsNone

            ' The printer must be set before printing, because PrintOut uses Word's active
            ' printer.
            SetWordPrinter(printerName)

            Dim document As Microsoft.Office.Interop.Word.Document
            Dim stdocName As Object = fileName
            document = appWord.Documents.OpenOld(stdocName, _missing, _missing, _missing, _missing, _
                    _missing, _missing, _missing, _missing, _missing)

            ' PrintOut's positional arguments are, in order: background, append, range, output
            ' file, from, to, item, copies, pages, page type, print to file, collate, printer file
            ' name and manual duplex. Background printing is on, printing to a file is off and
            ' collation is on.
            Dim pPageRange As Object = Microsoft.Office.Interop.Word.WdPrintOutRange.wdPrintAllDocument
            Dim pItem As Object = Microsoft.Office.Interop.Word.WdPrintOutItem.wdPrintDocumentContent
            Dim pCopies As Object = copiesQuantity
            Dim pPages As Object = copiesQuantity.ToString
            Dim pPageType As Object = Microsoft.Office.Interop.Word.WdPrintOutPages.wdPrintAllPages

            'http://support.microsoft.com/kb/318304
            'http://support.microsoft.com/kb/826763
            document.PrintOutOld(application_true,
                    application_false,
                    pPageRange,
                    _missing, _missing, _missing, _
                    pItem,
                    pCopies,
                    pPages, pPageType,
                    application_false, _
                    application_true, _
                    _missing, _
                    application_false)

            ' Polls every 250 ms until Word reports no background job left, so the document is not
            ' closed while Word is still printing it.
            While appWord.BackgroundPrintingStatus > 0
                Threading.Thread.Sleep(250)
            End While

            Dim wDoNotSave As Object = Microsoft.Office.Interop.Word.WdSaveOptions.wdDoNotSaveChanges


            document.Close(wDoNotSave, _missing, _missing)
            If Marshal.IsComObject(document) Then Marshal.ReleaseComObject(document)

        Catch ex As Exception
            Error_Renamed.InitWithString(String.Format("Error PrintDocument {0} on {1} copies={2} : {3}", fileName, printerName, copiesQuantity, ex.ToString), _
                                       GBasic.GDeclaration.EErrorLevel.EError, "GGUIInvoicing", "PrintDocument", "", "", 0, "")

            Return False
        End Try
        Return True
    End Function


    ''' <summary>
    ''' Makes Word visible and opens the file for the user. The document is left open in the shared
    ''' instance, and a missing file returns without doing anything.
    ''' </summary>
    Public Sub PreviewDocument(ByVal fileName As String)
        Dim stdocName As Object = fileName
        If Not File.Exists(fileName) Then
            Exit Sub
        End If

        appWord.Visible = True
        Dim document As Microsoft.Office.Interop.Word.Document
        document = appWord.Documents.OpenOld(stdocName, _missing, _missing, _missing, _missing, _
                                          _missing, _missing, _missing, _missing, _missing)

    End Sub

    ''' <summary>
    ''' Quits the shared Word instance without saving, releases its COM object and clears the field.
    ''' Errors during quit are ignored, so the field is always cleared.
    ''' </summary>
    Public Sub CloseWord()
        If _appword Is Nothing Then
            Exit Sub
        End If

        Try
            Dim wDoNotSave As Object = Microsoft.Office.Interop.Word.WdSaveOptions.wdDoNotSaveChanges
            _appword.Quit(wDoNotSave, _missing, _missing)
            Marshal.ReleaseComObject(_appword)
        Catch ex As Exception
        End Try
        _appword = Nothing
    End Sub
    ''' <summary>
    ''' Calls WordBasic's FilePrintSetup by late binding with the named arguments Printer and
    ''' DoNotSetAsSysDefault=1. This changes Word's active printer while leaving the Windows default
    ''' printer as it was.
    ''' </summary>
    Private Sub SetWordPrinter(ByVal printerName As String)
        Dim vBasic As Object = appWord.WordBasic
        Dim args As Object() = New Object() {printerName, 1}
        Dim paraNames As String() = New String() {"Printer", _
                                                  "DoNotSetAsSysDefault"}
        vBasic.GetType.InvokeMember("FilePrintSetup", _
                            System.Reflection.BindingFlags.InvokeMethod, _
                             Nothing, vBasic, args, _
                             Nothing, Nothing, paraNames)


    End Sub
    ''' <summary>
    ''' Reads the default value of the App Paths key for winword.exe, first under the current user
    ''' and then under the local machine, and returns an empty string when neither key gives a
    ''' value. Read errors are swallowed, so a missing key simply falls through.
    ''' </summary>
    Private Function GetWordPath() As String
        Dim sReturn As String = String.Empty
        Dim appName As String = "winword.exe"

        Dim key As RegistryKey = Registry.CurrentUser

        Try
            key = key.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\App Paths\" & appName, False)
            If key IsNot Nothing Then
                sReturn = key.GetValue(String.Empty).ToString
            End If
        Catch ex As Exception
        End Try

        key = Registry.LocalMachine
        If String.IsNullOrEmpty(sReturn) Then

            Try
                key = key.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\App Paths\" & appName, False)
                If key IsNot Nothing Then
                    sReturn = key.GetValue(String.Empty).ToString
                End If
            Catch ex As Exception
            End Try
        End If

        If key IsNot Nothing Then
            key.Close()
        End If

        Return sReturn
    End Function
    ''' <summary>
    ''' Returns the major file version of the executable found by GetWordPath, or 0 when no path is
    ''' found or its version cannot be read.
    ''' </summary>
    Public Function GetWinWordVersion() As Integer
        Dim wordVersion As Integer = 0
        Dim wordPath As String = GetWordPath()

        If File.Exists(wordPath) Then
            Try
                Dim versionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(wordPath)
                wordVersion = versionInfo.FileMajorPart
            Catch ex As Exception
            End Try
        End If
        Return wordVersion
    End Function

    Private Enum ComboValue As Integer
        PeriodDate = 0
        InvoicingDate = 1
        ValidationDate = 2
        PaymentDate = 3
    End Enum

    ''' <summary>
    ''' Message numbers in group 59: values 0 to 64 name the CSV header columns, in slots of code,
    ''' date and amount for eight late and eight current invoices, and 65 and 66 are the
    ''' too-many-invoices messages.
    ''' </summary>
    Private Enum ELetter As Integer
        ELB2BCode = 0
        ELB2BName = 1
        ELB2BNationality = 2
        ELB2BContactName = 3
        ELB2BContactSurname = 4
        ELB2BAddress1 = 5
        ELB2BAddress2 = 6
        ELB2BAddress3 = 7
        ELB2BZipCode = 8
        ELB2BTown = 9
        ELB2BCountry = 10
        ELB2BMail = 11
        ELB2BDefaultPayment = 12
        ELB2BDebit = 13
        ELB2BCredit = 14
        ELB2BBalance = 15
        ELLetterLevel = 16
        ELLateInvoiceCode1 = 17
        ELLateInvoiceDate1 = 18
        ELLateInvoiceAmount1 = 19
        ELLateInvoiceCode2 = 20
        ELLateInvoiceDate2 = 21
        ELLateInvoiceAmount2 = 22
        ELLateInvoiceCode3 = 23
        ELLateInvoiceDate3 = 24
        ELLateInvoiceAmount3 = 25
        ELLateInvoiceCode4 = 26
        ELLateInvoiceDate4 = 27
        ELLateInvoiceAmount4 = 28
        ELLateInvoiceCode5 = 29
        ELLateInvoiceDate5 = 30
        ELLateInvoiceAmount5 = 31
        ELLateInvoiceCode6 = 32
        ELLateInvoiceDate6 = 33
        ELLateInvoiceAmount6 = 34
        ELLateInvoiceCode7 = 35
        ELLateInvoiceDate7 = 36
        ELLateInvoiceAmount7 = 37
        ELLateInvoiceCode8 = 38
        ELLateInvoiceDate8 = 39
        ELLateInvoiceAmount8 = 40
        ELCurrentInvoiceCode1 = 41
        ELCurrentInvoiceDate1 = 42
        ELCurrentInvoiceAmount1 = 43
        ELCurrentInvoiceCode2 = 44
        ELCurrentInvoiceDate2 = 45
        ELCurrentInvoiceAmount2 = 46
        ELCurrentInvoiceCode3 = 47
        ELCurrentInvoiceDate3 = 48
        ELCurrentInvoiceAmount3 = 49
        ELCurrentInvoiceCode4 = 50
        ELCurrentInvoiceDate4 = 51
        ELCurrentInvoiceAmount4 = 52
        ELCurrentInvoiceCode5 = 53
        ELCurrentInvoiceDate5 = 54
        ELCurrentInvoiceAmount5 = 55
        ELCurrentInvoiceCode6 = 56
        ELCurrentInvoiceDate6 = 57
        ELCurrentInvoiceAmount6 = 58
        ELCurrentInvoiceCode7 = 59
        ELCurrentInvoiceDate7 = 60
        ELCurrentInvoiceAmount7 = 61
        ELCurrentInvoiceCode8 = 62
        ELCurrentInvoiceDate8 = 63
        ELCurrentInvoiceAmount8 = 64
        ErrTooMuchInvoice = 65
        ErrTooMuchInvoiceToPay = 66
    End Enum

    ''' <summary>
    ''' Message numbers in group 16; values 3 to 7 are also the formula slots EditReportBedDay
    ''' fills.
    ''' </summary>
    Private Enum EReportBedDay As Integer
        ERBDTitle = 0
        ERBDEdit = 1
        ERBDCopyRight = 2
        EHRBDLabel = 3
        EHRBDDTurnOver = 4
        EHRBdTurnOver = 5
        EHRBDInvoiceAmount = 6
        EHRBDInvoiceAmountNow = 7
    End Enum

    ''' <summary>
    ''' Message numbers in group 41; values 3 to 7 are also the formula slots in the bed-day detail
    ''' report.
    ''' </summary>
    Private Enum EReportBedDayDetail As Integer
        ERBDDTitle = 0
        ERBDDEdit = 1
        ERBDDCopyRight = 2
        ERBDDFRHAccountingDate = 3
        ERBDDFRHQuantity = 4
        ERBDDAmount = 5
        ERBDDAmountRemain = 6
        ERBDDGroup = 7
    End Enum

    ''' <summary>
    ''' Message numbers in group 39 used by EditReportBlock, where the turnover and discount entries
    ''' are not used as their own slots.
    ''' </summary>
    Private Enum EReportBlock As Integer
        ERBTitle = 0
        ERBEdit = 1
        ERBCopyRight = 2
        EHRBLabel = 3
        EHRBTurnOver = 4
        EHRBdisTurnOver = 5
        EHRBDiscount = 6
        EHRBInvoiceAmount = 7
    End Enum

    ''' <summary>
    ''' Message numbers in group 47 used by EditReportComm, with the same crossed slot use as the
    ''' block report.
    ''' </summary>
    Private Enum EReportComm As Integer
        ERCOTitle = 0
        ERCOEdit = 1
        ERCOCopyRight = 2
        EHRCOLabel = 3
        EHRCOTurnOver = 4
        EHRCOdisTurnOver = 5
        EHRCODiscount = 6
        EHRCOInvoiceAmount = 7
    End Enum

    ''' <summary>
    ''' Message numbers in group 22; values 3 to 15 are also the formula slots EditControl fills.
    ''' </summary>
    Private Enum EReportControl As Integer
        ERCTitle = 0
        ERCEdit = 1
        ERCCopyRight = 2
        ERCLVoucher = 3
        ERCLAmount = 4
        ERCLTermAmount = 5
        ERCLSaleAmount = 6
        ERCLTotalCustomer = 7
        ERCFTCashDesk = 8
        ERCTTicket = 9
        ERCTPrice = 10
        ERCTQte = 11
        ERCTAmount = 12
        ERCTAmountVoucher = 13
        ERCTVoucher = 14
        ERCTPriceGroupCode = 15
    End Enum

    ''' <summary>
    ''' Message numbers in group 42 for the status text shown while details are generated.
    ''' </summary>
    Private Enum EReportDetail As Integer
        ERDWorkingOnContract = 0
    End Enum

    ''' <summary>
    ''' Message numbers in group 13; values 3 to 7 are also the formula slots of the standard
    ''' follow-up report.
    ''' </summary>
    Private Enum ereport As Integer
        ERTitle = 0
        EREdit = 1
        ERCopyRight = 2
        EHRLabel = 3
        EHRTurnOver = 4
        EHRSaleAmount = 5
        EHRTermAmount = 6
        EHRInvoiceAmount = 7
    End Enum
End Class
