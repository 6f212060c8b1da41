''' <summary>
''' Loyalty card read as a barcode. Reading, writing and ejecting do nothing and report success. No
''' header is coded or decoded.
''' </summary>
Friend Class GWLoyaltyG7Barcode
  Implements _GWCSInterface

  Private _printer As GDevice.GPrinter
  ''' <summary>
  ''' Set only by InitReader and cleared again when driver initialization fails, so
  ''' IsReaderAvailable and InsertCard see a reader only after a full successful InitReader.
  ''' </summary>
  Private _reader As GDevice.GReader
  ''' <summary>
  ''' Taken from the view support's ReaderSource in InitReader and later passed to the driver by
  ''' InsertCard; it keeps its value even if the driver then fails to initialize.
  ''' </summary>
  Private _paperSource As GDevice.GDeclaration.EPaperSource

  Public Function GetReader() As GDevice.GReader Implements _GWCSInterface.GetReader
    GetReader = _reader
  End Function

  ''' <summary>
  ''' Nothing is assigned, so the prompt returned is Nothing.
  ''' </summary>
  Public Function GetMessageInsertCard(ByRef PaperSource As GDevice.GDeclaration.EPaperSource) As String Implements _GWCSInterface.GetMessageInsertCard

  End Function

  ''' <summary>
  ''' Constant answer: printing is always requested for this card kind.
  ''' </summary>
  Public Function NeedsGTSKPrinting() As Boolean Implements _GWCSInterface.NeedsGTSKPrinting
    NeedsGTSKPrinting = True
  End Function

  Public Function FindPrinter() As GDevice.GPrinter Implements _GWCSInterface.FindPrinter
    FindPrinter = _printer
  End Function

  Public Function IsReaderAvailable() As Boolean Implements _GWCSInterface.IsReaderAvailable
    IsReaderAvailable = Not _reader Is Nothing
  End Function

  ''' <summary>
  ''' Looks up a view support for the support and company codes, then initializes that reader's
  ''' driver; each of the two failure paths returns False.
  ''' </summary>
  Public Function InitReader(ByRef CompanyCode As GBasic.GBString, ByRef SupportCode As GBasic.GBString) As Boolean Implements _GWCSInterface.InitReader
    Dim viewSupport As GData.GViewSupport
    ' GCodeAndCompany takes the support code first and the company code second, the reverse of
    ' this method's parameter order.
    viewSupport = GData.GViewSupport.GetViewSupport(New GBasic.GCodeAndCompany(SupportCode.Value, CompanyCode.Value))
    If viewSupport Is Nothing Then
      InitReader = False
      Exit Function
    End If

    ' Reader and paper source are stored before the driver is initialized, because
    ' InitReaderDriver works on the stored reader.
    _reader = viewSupport.Reader
    _paperSource = viewSupport.ReaderSource.Value

    If Not GDriverFactory.GReaderFactory.InitReaderDriver(_reader) Then
      _reader = Nothing
      InitReader = False
      Exit Function
    End If

    InitReader = True
  End Function

  ''' <summary>
  ''' Sets _printer from the first valid print support found for the company and support codes; on
  ''' failure _printer keeps any earlier value.
  ''' </summary>
  Public Function InitPrinter(ByRef CompanyCode As GBasic.GBString, ByRef SupportCode As GBasic.GBString) As Boolean Implements _GWCSInterface.InitPrinter
    Dim printSupport As GData.GPrintSupport
    ' Uses the same support type as the key card, but needs no reader and does not check that the
    ' printer matches one.
    printSupport = GData.GPrintSupport.FindValidPrintSupport(CompanyCode.Value, SupportCode.Value, GDevice.GDeclaration.SupportTypeEnum.KeycardReaderWriter)
    If printSupport Is Nothing Then
      InitPrinter = False
      Exit Function
    End If

    _printer = printSupport.Printer
    InitPrinter = True
  End Function

  Public Function InsertCard() As Boolean Implements _GWCSInterface.InsertCard
    ' Needs a successful InitReader, because _reader is read unchecked and the stored paper source
    ' is used.
    InsertCard = _reader.ReaderDriver.InsertCard(_paperSource)
  End Function

  ''' <summary>
  ''' PaperSource is ignored, and success is reported without any device call.
  ''' </summary>
  Public Function EjectCard(Optional ByRef PaperSource As GDevice.GDeclaration.EPaperSource = 0) As Boolean Implements _GWCSInterface.EjectCard
    EjectCard = True
  End Function

  Public Function FollowEjectCard(Optional ByRef PaperSource As GDevice.GDeclaration.EPaperSource = 0) As Boolean Implements _GWCSInterface.FollowEjectCard
    FollowEjectCard = True
  End Function

  ''' <summary>
  ''' WithEject and PaperSource are ignored, so no eject follows even when one is requested.
  ''' </summary>
  Public Function ReadCard(ByRef InfoCard As String, ByRef SerialNumber As String, ByVal WithEject As Boolean, Optional ByVal PaperSource As GDevice.GDeclaration.EPaperSource = 0) As Boolean Implements _GWCSInterface.ReadCard

    ' InfoCard and SerialNumber are left as the caller passed them.
    Return True

  End Function

  Public Function WriteCard(ByVal InfoCard As String, ByRef SerialNumber As String, ByVal WithEject As Boolean, Optional ByVal PaperSource As GDevice.GDeclaration.EPaperSource = 0) As Boolean Implements _GWCSInterface.WriteCard
    Return True
  End Function

  Public Function PrintCard(ByRef PrintingFormatCode As GBasic.GBString, ByRef PrintingSupportCode As GBasic.GBString, ByRef PaperSource As GDevice.GDeclaration.EPaperSource) As Boolean Implements _GWCSInterface.PrintCard
    ' Uses the printer stored by InitPrinter, so InitPrinter should succeed first; the caller's
    ' PaperSource is passed instead of the one InitReader stored.
    PrintCard = GGlobal.MCardSystem.PrintCard(_printer, PrintingFormatCode, PaperSource, PrintingSupportCode)
  End Function

  Public Function GetJob() As GDeclaration.ECardSystemJob Implements _GWCSInterface.GetJob
    GetJob = GDeclaration.ECardSystemJob.ECSJLoyalty
  End Function

  ''' <summary>
  ''' Empty body, so CardNumber is returned exactly as passed and no formatting is applied.
  ''' </summary>
  Public Sub FormatCardNumber(ByRef CardNumber As String) Implements _GWCSInterface.FormatCardNumber

  End Sub

  Public Function GetCardNumberInputMask() As String Implements _GWCSInterface.GetCardNumberInputMask
    ' Card numbers of up to 10 digits.
    GetCardNumberInputMask = New String("#"c, 10)
  End Function

  Public Function IsCardGroupNumberingTypeAllowed(ByRef NumberingTypeType As GDeclaration.ENumberingType) As Boolean Implements _GWCSInterface.IsCardGroupNumberingTypeAllowed
    ' Any other numbering type, including values outside the enumeration, falls to Case Else and
    ' is refused.
    Select Case NumberingTypeType
      ' Both interval and enumerated numbering are allowed.
      Case GDeclaration.ENumberingType.ENTInterval, GDeclaration.ENumberingType.ENTEnumeration
        IsCardGroupNumberingTypeAllowed = True

      Case Else
        IsCardGroupNumberingTypeAllowed = False

    End Select
  End Function

  Public Function IsCardGroupClientVisible() As Boolean Implements _GWCSInterface.IsCardGroupClientVisible
    ' Constant False, so no client is shown for card groups of this kind.
    IsCardGroupClientVisible = False
  End Function

  Public Function IsNumberingKeyCard() As Boolean Implements _GWCSInterface.IsNumberingKeyCard
    ' Constant False: this card kind does not number key cards.
    IsNumberingKeyCard = False
  End Function

  Public Function IsAllowed(ByRef Cashier As GData.GCashier) As Boolean Implements _GWCSInterface.IsAllowed
    ' The same right name is checked here for the cashier and in IsCompanyAllowed for the company,
    ' so both checks grant or refuse access to the same feature.
    IsAllowed = Cashier.Allow("SEPLoyaltyCardG7Barcode")
  End Function

  Private Function _GWCSInterface_IsCompanyAllowed(ByRef Company As GData.GCompany) As Boolean Implements _GWCSInterface.IsCompanyAllowed
    _GWCSInterface_IsCompanyAllowed = Company.Allow("SEPLoyaltyCardG7Barcode")
  End Function

  Public Function CreateCard(ByRef previewPathFile As String, ByRef LeadWork As Object, ByRef PrintingFormatCode As GBasic.GBString, ByRef PrintingSupportCode As GBasic.GBString, ByRef CSClient As GCSClient, ByRef CardNumber As GBasic.GBString) As Boolean Implements _GWCSInterface.CreateCard
    ' None of the arguments are used, and no preview file or card number is produced, yet success
    ' is reported.
    CreateCard = True
  End Function

  Private Function IsInfoCardValid(ByRef InfoCard As String) As Boolean
    ' Uses the runtime IsNumeric test, so for example "12345" passes and "12A4" fails.
    IsInfoCardValid = IsNumeric(InfoCard)
  End Function

  ''' <summary>
  ''' No value is assigned, so this returns False and leaves InfoCard unchanged.
  ''' </summary>
  Public Function CodeHeader(ByRef InfoCard As String, ByVal CardType As GData.GDeclaration.ECardType,
                             ByVal CardOwner As String, ByVal CardNumber As String) As Boolean Implements _GWCSInterface.CodeHeader
  End Function

  ''' <summary>
  ''' Returns False with every output left as passed.
  ''' </summary>
  Public Function DecodeHeader(ByVal InfoCard As String, ByRef CardType As GData.GDeclaration.ECardType, ByRef CardOwner As String, ByRef CardNumber As String, ByRef InfoConso As String) As Boolean Implements _GWCSInterface.DecodeHeader
  End Function
End Class
