' Implements the shared card-system interface for key cards handled by a contactless reader that
' also prints through its own printer. InitReader must succeed before InitPrinter or any card
' operation, because those methods dereference the stored reader. InitReader also records the
' paper source that read, write and eject calls fall back to when they are given 0. ReadCard and
' WriteCard keep the card's serial number, which DecodeHeader later returns as the card number, so
' decoding describes the card last read or written. Valid card data is 26 digits: a 6-digit header
' (2-digit type, 4-digit owner) followed by the payload.
Imports Microsoft.VisualBasic.Compatibility

Friend Class GWG7KeyCard
  Implements _GWCSInterface

  ''' <summary>
  ''' Set by InitPrinter only when the print support's printer is the reader's own printer;
  ''' PrintCard passes whatever value it holds.
  ''' </summary>
  Private _printer As GDevice.GPrinter
  Private _reader As GDevice.GReader
  ''' <summary>
  ''' Default source taken from the view support in InitReader; used whenever a card call receives
  ''' PaperSource 0.
  ''' </summary>
  Private _paperSource As GDevice.GDeclaration.EPaperSource
  ''' <summary>
  ''' Serial number from the last ReadCard, whatever its outcome, or from the last successful
  ''' WriteCard; DecodeHeader hands it back as CardNumber.
  ''' </summary>
  Private mvarCardNumber As String

  ''' <summary>
  ''' Values passed as the variant index of the loyalty insert-card message.
  ''' </summary>
  Private Enum EGWG7KeyCard
    EEPSOnitContactLess = 0
    EEPSFrontKeyCard
  End Enum

  Private Const CLASSNAME As String = "GWG7KeyCard"

  Public Function GetReader() As GDevice.GReader Implements _GWCSInterface.GetReader
    GetReader = _reader
  End Function

  Public Function GetMessageInsertCard(ByRef PaperSource As GDevice.GDeclaration.EPaperSource) As String Implements _GWCSInterface.GetMessageInsertCard
    Dim userChoice As Short

    ' Back maps to 0 and Front maps to 1; any other source gives -1.
    Select Case PaperSource
      Case GDevice.GDeclaration.EPaperSource.EPSBack
        userChoice = EGWG7KeyCard.EEPSOnitContactLess

      Case GDevice.GDeclaration.EPaperSource.EPSFront
        userChoice = EGWG7KeyCard.EEPSFrontKeyCard

      Case Else
        userChoice = -1

    End Select

    GetMessageInsertCard = GGlobal.MMessage.FindMessage(GDevice.GDeclaration.EMessageNo.EMNInsertCardLoyalty, userChoice)
  End Function

  Public Function NeedsGTSKPrinting() As Boolean Implements _GWCSInterface.NeedsGTSKPrinting
    NeedsGTSKPrinting = True
  End Function

  Public Function IsReaderAvailable() As Boolean Implements _GWCSInterface.IsReaderAvailable
    IsReaderAvailable = Not _reader Is Nothing
  End Function

  Public Function FindPrinter() As GDevice.GPrinter Implements _GWCSInterface.FindPrinter
    FindPrinter = _printer
  End Function

  ''' <summary>
  ''' Looks up the view support by support code and company code, in that order in GCodeAndCompany.
  ''' The reader and paper source are stored before the driver is initialised. If the driver fails,
  ''' the reader is cleared so IsReaderAvailable reports False, while the paper source keeps the
  ''' looked-up value.
  ''' </summary>
  Public Function InitReader(ByRef CompanyCode As GBasic.GBString, ByRef SupportCode As GBasic.GBString) As Boolean Implements _GWCSInterface.InitReader
    Dim viewSupport As GData.GViewSupport
    viewSupport = GData.GViewSupport.GetViewSupport(New GBasic.GCodeAndCompany(SupportCode.Value, CompanyCode.Value))
    If viewSupport Is Nothing Then
      InitReader = False
      Exit Function
    End If
    _reader = viewSupport.Reader
    _paperSource = viewSupport.ReaderSource.Value
    If Not GDriverFactory.GReaderFactory.InitReaderDriver(_reader) Then
      _reader = Nothing
      InitReader = False
      Exit Function
    End If
    InitReader = True
  End Function

  Public Function InitPrinter(ByRef CompanyCode As GBasic.GBString, ByRef SupportCode As GBasic.GBString) As Boolean Implements _GWCSInterface.InitPrinter

    ' Precondition: InitReader has set _reader. Only a contactless reader can print key cards.
    If _reader.ReaderType.Code <> GDevice.GDeclaration.EReaderType.ERTContactLess Then
      InitPrinter = False
      Exit Function
    End If

    Dim printSupport As GData.GPrintSupport
    printSupport = GData.GPrintSupport.FindValidPrintSupport(CompanyCode.Value, SupportCode.Value, GDevice.GDeclaration.SupportTypeEnum.KeycardReaderWriter)
    ' The printer found must equal the printer attached to the reader; otherwise _printer is left
    ' unchanged and False is returned.
    If printSupport Is Nothing OrElse Not printSupport.Printer.Equals(_reader.Printer) Then
      InitPrinter = False
      Exit Function
    End If

    _printer = printSupport.Printer

    InitPrinter = True
  End Function

  ''' <summary>
  ''' Reports success without calling the driver; the card is handled through the paper source given
  ''' to the read, write and eject calls.
  ''' </summary>
  Public Function InsertCard() As Boolean Implements _GWCSInterface.InsertCard
    InsertCard = True
  End Function

  Public Function EjectCard(Optional ByRef PaperSource As GDevice.GDeclaration.EPaperSource = 0) As Boolean Implements _GWCSInterface.EjectCard
    Dim numSource As GDevice.GDeclaration.EPaperSource

    ' IIf treats 0 as "not given". EjectCard() uses the source from InitReader, while
    ' EjectCard(EPSFront) uses Front.
    numSource = IIf(PaperSource = 0, _paperSource, PaperSource)
    EjectCard = _reader.ReaderDriver.EjectCard(numSource)
  End Function

  Public Function FollowEjectCard(Optional ByRef PaperSource As GDevice.GDeclaration.EPaperSource = 0) As Boolean Implements _GWCSInterface.FollowEjectCard
    Dim numSource As GDevice.GDeclaration.EPaperSource

    numSource = IIf(PaperSource = 0, _paperSource, PaperSource)
    FollowEjectCard = _reader.ReaderDriver.FollowEjectCard(numSource)
  End Function

  Public Function ReadCard(ByRef InfoCard As String, ByRef SerialNumber As String, ByVal WithEject As Boolean, Optional ByVal PaperSource As GDevice.GDeclaration.EPaperSource = 0) As Boolean Implements _GWCSInterface.ReadCard
    Dim numSource As GDevice.GDeclaration.EPaperSource

    numSource = IIf(PaperSource = 0, _paperSource, PaperSource)
    ReadCard = _reader.ReaderDriver.ReadCard(numSource, InfoCard, SerialNumber, WithEject)

    ' Stored even when the driver reports failure, so DecodeHeader reflects the serial number of
    ' this attempt.
    mvarCardNumber = SerialNumber
  End Function

  Public Function WriteCard(ByVal InfoCard As String, ByRef SerialNumber As String, ByVal WithEject As Boolean, Optional ByVal PaperSource As GDevice.GDeclaration.EPaperSource = 0) As Boolean Implements _GWCSInterface.WriteCard
    Dim numSource As GDevice.GDeclaration.EPaperSource
    Dim result As Boolean

    numSource = IIf(PaperSource = 0, _paperSource, PaperSource)
    result = _reader.ReaderDriver.WriteCard(numSource, InfoCard, SerialNumber, WithEject)

    ' Only a successful write replaces the remembered serial number.
    If result Then mvarCardNumber = SerialNumber
    WriteCard = result
  End Function

  Public Function PrintCard(ByRef PrintingFormatCode As GBasic.GBString, ByRef PrintingSupportCode As GBasic.GBString, ByRef PaperSource As GDevice.GDeclaration.EPaperSource) As Boolean Implements _GWCSInterface.PrintCard
    PrintCard = GGlobal.MCardSystem.PrintCard(_printer, PrintingFormatCode, PaperSource, PrintingSupportCode)
  End Function

  Public Function GetJob() As GDeclaration.ECardSystemJob Implements _GWCSInterface.GetJob
    GetJob = GDeclaration.ECardSystemJob.ECSJPrivateCard
  End Function

  Public Sub FormatCardNumber(ByRef CardNumber As String) Implements _GWCSInterface.FormatCardNumber

  End Sub

  Public Function GetCardNumberInputMask() As String Implements _GWCSInterface.GetCardNumberInputMask
    ' Thirty digit placeholders; FormatCardNumber leaves card numbers as they are.
    GetCardNumberInputMask = New String("#"c, 30)
  End Function

  Public Function IsCardGroupNumberingTypeAllowed(ByRef NumberingTypeType As GDeclaration.ENumberingType) As Boolean Implements _GWCSInterface.IsCardGroupNumberingTypeAllowed

    ' Only enumeration numbering is accepted for key card groups.
    Select Case NumberingTypeType
      Case GDeclaration.ENumberingType.ENTEnumeration
        IsCardGroupNumberingTypeAllowed = True

      Case Else
        IsCardGroupNumberingTypeAllowed = False

    End Select
  End Function

  Public Function IsCardGroupClientVisible() As Boolean Implements _GWCSInterface.IsCardGroupClientVisible
    IsCardGroupClientVisible = True
  End Function

  Public Function IsNumberingKeyCard() As Boolean Implements _GWCSInterface.IsNumberingKeyCard
    IsNumberingKeyCard = True
  End Function

  Public Function IsAllowed(ByRef Cashier As GData.GCashier) As Boolean Implements _GWCSInterface.IsAllowed
    ' The cashier and the company are both checked against the same right,
    ' "SEPPrivateCardG7Keycard".
    IsAllowed = Cashier.Allow("SEPPrivateCardG7Keycard")
  End Function

  Private Function _GWCSInterface_IsCompanyAllowed(ByRef Company As GData.GCompany) As Boolean Implements _GWCSInterface.IsCompanyAllowed
    _GWCSInterface_IsCompanyAllowed = Company.Allow("SEPPrivateCardG7Keycard")
  End Function

  Public Function CodeHeader(ByRef InfoCard As String, ByVal CardType As GData.GDeclaration.ECardType,
                             ByVal CardOwner As String, ByVal CardNumber As String) As Boolean Implements _GWCSInterface.CodeHeader
    Dim header As String

    On Error GoTo ErrorHandler

    ' The header is the type and then the owner, each zero-padded. CardType 3 and CardOwner "12"
    ' give "030012", which is prepended to InfoCard.
    header = VB6.Format(CardType, "00")
    header &= VB6.Format(CardOwner, "0000")
    InfoCard = header & InfoCard

    CodeHeader = True

    Exit Function

' Any formatting error is logged with the class and method name, and the method reports False.
ErrorHandler:
    GGLobal.GGCSI.Error.InitWithString("Erreur de codage", GBasic.GDeclaration.EErrorLevel.EError, CLASSNAME, "CodeHeader", "", Err.Description, Err.Number, "")

    CodeHeader = False
  End Function

  Public Function DecodeHeader(ByVal InfoCard As String, ByRef CardType As GData.GDeclaration.ECardType, ByRef CardOwner As String, ByRef CardNumber As String, ByRef InfoConso As String) As Boolean Implements _GWCSInterface.DecodeHeader

    On Error GoTo ErrorHandler

    ' Valid data is exactly 26 numeric characters: the 6-character header plus 20 characters of
    ' payload.
    DecodeHeader = IsInfoCardValid(InfoCard)
    If DecodeHeader Then

      CardNumber = mvarCardNumber

      CardType = CShort(Mid$(InfoCard, 1, 2))
      ' Val and then Trim drop the owner's leading zeros, so "0012" becomes "12".
      CardOwner = Trim$(Val(Mid$(InfoCard, 3, 4)))
    End If

    ' Assigned whether or not the header is valid; on valid data it is the 20 characters after the
    ' header.
    InfoConso = Mid$(InfoCard, 7)

    Exit Function

ErrorHandler:
    GGLobal.GGCSI.Error.InitWithString("Format non reconnu", GBasic.GDeclaration.EErrorLevel.EError, CLASSNAME, "DecodeHeader", InfoCard, Err.Description, Err.Number, "")

    DecodeHeader = False
  End Function

  Public Function CreateCard(ByRef previewPathFile As String, ByRef LeadWork As Object, ByRef PrintingFormatCode As GBasic.GBString, ByRef PrintingSupportCode As GBasic.GBString, ByRef CSClient As GCSClient, ByRef CardNumber As GBasic.GBString) As Boolean Implements _GWCSInterface.CreateCard
    CreateCard = True
  End Function

  ''' <summary>
  ''' Each check runs only if the earlier ones passed. A failure is logged before False is returned.
  ''' </summary>
  Private Function IsInfoCardValid(ByRef InfoCard As String) As Boolean
    Dim valid As Boolean

    valid = True
    If valid Then valid = (Len(InfoCard) = 26)
    If valid Then valid = IsNumeric(InfoCard)

    If Not valid Then GGlobal.GGCSI.Error.InitWithString("Format de carte non reconnu", GBasic.GDeclaration.EErrorLevel.EError, CLASSNAME, "IsInfoCardValid", InfoCard, "", 0, "")
    IsInfoCardValid = valid
  End Function

End Class
