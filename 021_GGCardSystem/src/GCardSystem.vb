' Holds one row of table CardSystem; Find fills it, and Update and FindCardTypeInfos go to
' GGlobal.MCardSystem. Every device and card-format method goes through CS, which builds and
' caches a technology object. That object is picked by Code, and its reader is started from
' CompanyCode and ViewSupportCode. The cache is kept for the Code and view support it was built
' for. Changing either field between two calls makes the next call build a fresh technology and
' start its reader again. The fields must therefore be set, for example by Find, before any device
' call.
Option Strict Off
Option Explicit On

''' <summary>
''' One card system of a company (table CardSystem): its settings, and the card technology that
''' reads, writes and prints its cards, chosen by its Code (magnetic card, key card, loyalty
''' barcode, loyalty key card). Its reader and printer are those of its view support.
''' </summary>
Public Class GCardSystem
    ''' <summary>
    ''' Together with Code, identifies the row for Find and Update.
    ''' </summary>
    Public CompanyCode As New GBasic.GBString
    ''' <summary>Its GDeclaration.ECardSystem, held as the number the lists show and read back (CShort).</summary>
    Public Code As Short
    Public Label As New GBasic.GBString
    Public PrintingFormatCode As New GBasic.GBString
    Public ViewSupportCode As New GBasic.GBString
    Public DefaultCardType As GData.GDeclaration.ECardType
    Public DefaultEndValidity As New GBasic.GBDate
    Public WriteClientId As New GBasic.GBBoolean

    ''' <summary>
    ''' The cached technology that CS returns. The next two fields hold the Code and ViewSupportCode
    ''' it was built for.
    ''' </summary>
    Private mvarTechnology As _GWCSInterface
    Private mvarTechnologyCode As GDeclaration.ECardSystem
    Private mvarTechnologySupport As String

    ''' <summary>
    ''' The card technology of Code with the reader of ViewSupportCode started, made again when
    ''' either has changed.
    ''' </summary>
    Private ReadOnly Property CS() As _GWCSInterface
        Get
            ' Example: built for ECSG7MagCard on support "A". If Code becomes ECSG7KeyCard, the
            ' codes differ and a GWG7KeyCard is made. Same Code on support "B" also rebuilds.
            If mvarTechnology Is Nothing OrElse mvarTechnologyCode <> Code OrElse mvarTechnologySupport <> ViewSupportCode.Value Then
                Select Case Code
                    Case GDeclaration.ECardSystem.ECSG7MagCard
                        mvarTechnology = New GWG7MagCard
                    Case GDeclaration.ECardSystem.ECSG7KeyCard
                        mvarTechnology = New GWG7KeyCard
                    Case GDeclaration.ECardSystem.ECSLoyaltyG7Barcode
                        mvarTechnology = New GWLoyaltyG7Barcode
                    ' Any other Code gets the loyalty key card technology, including values that
                    ' match none of the three cases above.
                    Case Else
                        mvarTechnology = New GWLoyaltyG7Keycard
                End Select
                ' These are recorded whatever InitReader returns, so the next access reuses this
                ' object. A caller that needs the reader's state calls InitReader, which starts it
                ' again.
                mvarTechnologyCode = Code
                mvarTechnologySupport = ViewSupportCode.Value
                mvarTechnology.InitReader(CompanyCode, ViewSupportCode)
            End If
            Return mvarTechnology
        End Get
    End Property

    ''' <summary>
    ''' The CompanyCode parameter hides the field of the same name; MCardSystem fills this object's
    ''' fields from the row found.
    ''' </summary>
    Public Function Find(ByVal CompanyCode As GBasic.GBString, ByVal Code As GDeclaration.ECardSystem) As Boolean
        Return GGlobal.MCardSystem.FindCardSystem(CompanyCode, Code, Me)
    End Function
    Public Function Update(ByVal GCommit As Boolean) As Boolean
        Return GGlobal.MCardSystem.UpdateCardSystem(Me, GCommit)
    End Function
    ''' <summary>
    ''' DefaultMMCode and CTPrintingFormatCode are filled by MCardSystem for the card type given.
    ''' </summary>
    Public Function FindCardTypeInfos(ByVal CardType As GData.GDeclaration.ECardType, ByRef DefaultMMCode As GBasic.GBString, ByRef CTPrintingFormatCode As GBasic.GBString) As Boolean
        Return GGlobal.MCardSystem.FindCardTypeInfos(Me, CardType, DefaultMMCode, CTPrintingFormatCode)
    End Function

    Public Function IsAllowed(ByVal Cashier As GData.GCashier) As Boolean
        Return CS.IsAllowed(Cashier)
    End Function
    Public Function IsCompanyAllowed(ByVal Company As GData.GCompany) As Boolean
        Return CS.IsCompanyAllowed(Company)
    End Function
    Public Function GetJob() As GDeclaration.ECardSystemJob
        Return CS.GetJob
    End Function

    ''' <summary>Starts the reader of the view support ViewSupportCode.</summary>
    Public Function InitReader() As Boolean
        ' When CS has just rebuilt the technology, the reader is started twice in a row: once
        ' inside CS, once here.
        Return CS.InitReader(CompanyCode, ViewSupportCode)
    End Function
    ''' <summary>Finds the printer of the view support ViewSupportCode.</summary>
    Public Function InitPrinter() As Boolean
        Return CS.InitPrinter(CompanyCode, ViewSupportCode)
    End Function
    Public Function IsReaderAvailable() As Boolean
        Return CS.IsReaderAvailable
    End Function
    Public Function IsPrinterAvailable() As Boolean
        ' Each call asks the technology for its printer again; no result is cached here.
        Return CS.FindPrinter IsNot Nothing
    End Function
    Public Function GetReader() As GDevice.GReader
        Return CS.GetReader
    End Function
    Public Function FindPrinter() As GDevice.GPrinter
        Return CS.FindPrinter
    End Function
    Public Function NeedsGTSKPrinting() As Boolean
        Return CS.NeedsGTSKPrinting
    End Function
    Public Function GetMessageInsertCard(ByVal PaperSource As GDevice.GDeclaration.EPaperSource) As String
        Return CS.GetMessageInsertCard(PaperSource)
    End Function

    ''' <summary>
    ''' The view supports of the company read by the same reader as ViewSupportCode (all of the
    ''' company's when that support has no reader); Nothing when there are none.
    ''' </summary>
    Public Function GetReaderDSupportViewList() As GData.GViewSupport()
        ' Own may be Nothing when the support is not found; every row is then kept below.
        Dim own As GData.GViewSupport = GData.GViewSupport.GetViewSupport(New GBasic.GCodeAndCompany(ViewSupportCode.Value, CompanyCode.Value))
        Dim result As GBasic.GMDBResultSet = Nothing
        Dim list As New List(Of GData.GViewSupport)
        Using db As New GBasic.GMDB
            ' A database failure also returns Nothing, the same as finding no supports.
            If Not db.Init(GDataGDGlobal_definst.GD.DSN) OrElse Not db.ExecuteParameterQueryWithResult("SELECT Support_Code, ReaderCode FROM ViewSupport WHERE CompanyCode=? ORDER BY Support_Code", result, CompanyCode.Value) Then Return Nothing
        End Using
        Do While Not result.EOF
            ' Example: own reader "R1" keeps only rows whose ReaderCode is "R1". With an own
            ' reader of "" or no own support, every row is kept.
            If own Is Nothing OrElse own.ReaderCode.Value = "" OrElse CStr(result.rdoColumns("ReaderCode").Value) = own.ReaderCode.Value Then
                Dim vs As GData.GViewSupport = GData.GViewSupport.GetViewSupport(New GBasic.GCodeAndCompany(CStr(result.rdoColumns("Support_Code").Value), CompanyCode.Value))
                ' Rows whose support cannot be loaded are dropped silently.
                If vs IsNot Nothing Then list.Add(vs)
            End If
            result.MoveNext()
        Loop
        result.Close()
        ' An empty result is Nothing, not an empty array, so callers test for Nothing.
        If list.Count = 0 Then Return Nothing
        Return list.ToArray()
    End Function
    ''' <summary>The print supports of the printer found by InitPrinter; Nothing without one.</summary>
    Public Function GetPrinterDSupportList() As GData.GPrintSupport()
        If CS.FindPrinter Is Nothing Then Return Nothing
        ' Only supports of type KeycardReaderWriter for that printer's code are returned.
        Return GData.GPrintSupport.FindAllSupportsForPrinter(CStr(CS.FindPrinter.Code), GDevice.GDeclaration.SupportTypeEnum.KeycardReaderWriter)
    End Function

    Public Function InsertCard() As Boolean
        Return CS.InsertCard
    End Function
    Public Function EjectCard(Optional ByVal PaperSource As GDevice.GDeclaration.EPaperSource = 0) As Boolean
        Return CS.EjectCard(PaperSource)
    End Function
    Public Function FollowEjectCard(Optional ByVal PaperSource As GDevice.GDeclaration.EPaperSource = 0) As Boolean
        Return CS.FollowEjectCard(PaperSource)
    End Function
    Public Function ReadCard(ByRef InfoCard As String, Optional ByRef SerialNumber As String = "", Optional ByVal WithEject As Boolean = False, Optional ByVal PaperSource As GDevice.GDeclaration.EPaperSource = 0) As Boolean
        Return CS.ReadCard(InfoCard, SerialNumber, WithEject, PaperSource)
    End Function
    Public Function WriteCard(ByVal InfoCard As String, Optional ByRef SerialNumber As String = "", Optional ByVal WithEject As Boolean = False, Optional ByVal PaperSource As GDevice.GDeclaration.EPaperSource = 0) As Boolean
        Return CS.WriteCard(InfoCard, SerialNumber, WithEject, PaperSource)
    End Function
    Public Function PrintCard(ByVal SupportCode As GBasic.GBString, ByVal PaperSource As GDevice.GDeclaration.EPaperSource, ByVal PrintingFormatCode As GBasic.GBString) As Boolean
        ' The arguments are reordered: this method takes SupportCode first, while the technology's
        ' PrintCard takes PrintingFormatCode first.
        Return CS.PrintCard(PrintingFormatCode, SupportCode, PaperSource)
    End Function
    Public Function CreateCard(ByRef previewPathFile As String, ByRef LeadWork As Object, ByRef PrintingFormatCode As GBasic.GBString, ByRef PrintingSupportCode As GBasic.GBString, ByRef CSClient As GCSClient, ByRef CardNumber As GBasic.GBString) As Boolean
        ' Every argument is ByRef, so whatever the technology assigns to them, such as a card
        ' number or preview path, reaches the caller.
        Return CS.CreateCard(previewPathFile, LeadWork, PrintingFormatCode, PrintingSupportCode, CSClient, CardNumber)
    End Function

    ''' <summary>
    ''' The header layout belongs to the technology picked by Code, so DecodeHeader must run under
    ''' the same Code that coded it.
    ''' </summary>
    Public Function CodeHeader(ByRef InfoCard As String, ByVal CardType As GData.GDeclaration.ECardType, ByVal CardOwner As String, ByVal CardNumber As String) As Boolean
        Return CS.CodeHeader(InfoCard, CardType, CardOwner, CardNumber)
    End Function
    Public Function DecodeHeader(ByVal InfoCard As String, ByRef CardType As GData.GDeclaration.ECardType, ByRef CardOwner As String, ByRef CardNumber As String, ByRef InfoConso As String) As Boolean
        Return CS.DecodeHeader(InfoCard, CardType, CardOwner, CardNumber, InfoConso)
    End Function
    Public Sub FormatCardNumber(ByRef CardNumber As String)
        CS.FormatCardNumber(CardNumber)
    End Sub
    Public Function GetCardNumberInputMask() As String
        Return CS.GetCardNumberInputMask
    End Function
    Public Function IsCardGroupNumberingTypeAllowed(ByVal NumberingType As GDeclaration.ENumberingType) As Boolean
        Return CS.IsCardGroupNumberingTypeAllowed(NumberingType)
    End Function
    Public Function IsCardGroupClientVisible() As Boolean
        Return CS.IsCardGroupClientVisible
    End Function
    Public Function IsNumberingKeyCard() As Boolean
        Return CS.IsNumberingKeyCard
    End Function
End Class
