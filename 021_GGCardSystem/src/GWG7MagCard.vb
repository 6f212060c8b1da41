' Implements the shared card-system interface for private cards read through a reader that has no
' printer of its own. InitPrinter returns False, and PrintCard reports success without printing.
' Every driver call uses EPSNothing and ignores the caller's paper source. CodeHeader and
' DecodeHeader work as a pair over three layouts: a checksummed 37-character standard layout, a
' 15-character layout for the OBVODEX_SPORTS_PROMOTION owner, and, for barcode readers, a bare
' card number. InitReader must succeed before any card operation, because those operations
' dereference the stored reader.
Imports Microsoft.VisualBasic.Compatibility

Friend Class GWG7MagCard
    Implements _GWCSInterface

    ''' <summary>
    ''' Set only when InitReader's driver initialisation succeeds; DecodeHeader uses its reader type
    ''' to choose the barcode layout.
    ''' </summary>
    Private _reader As GDevice.GReader

    Private Enum EGWG7MagCard
        EMessageInsertCard
    End Enum
  Private Const CLASSNAME As String = "GWG7MagCard"
  ''' <summary>
  ''' Owner code whose cards use the short "===" layout in CodeHeader and DecodeHeader.
  ''' </summary>
  Private Const OBVODEX_SPORTS_PROMOTION As String = "199"

  Public Function GetReader() As GDevice.GReader Implements _GWCSInterface.GetReader
    GetReader = _reader
  End Function

  Public Function GetMessageInsertCard(ByRef PaperSource As GDevice.GDeclaration.EPaperSource) As String Implements _GWCSInterface.GetMessageInsertCard
    GetMessageInsertCard = GGlobal.MMessage.FindMessage(GDevice.GDeclaration.EMessageNo.EMNInsertCardPrivate, 0)
  End Function

  Public Function NeedsGTSKPrinting() As Boolean Implements _GWCSInterface.NeedsGTSKPrinting
    NeedsGTSKPrinting = False
  End Function

  Public Function IsReaderAvailable() As Boolean Implements _GWCSInterface.IsReaderAvailable
    IsReaderAvailable = Not _reader Is Nothing
  End Function

  Public Function FindPrinter() As GDevice.GPrinter Implements _GWCSInterface.FindPrinter
    FindPrinter = Nothing
  End Function

  Public Function InitReader(ByRef CompanyCode As GBasic.GBString, ByRef SupportCode As GBasic.GBString) As Boolean Implements _GWCSInterface.InitReader
    Dim viewSupport As GData.GViewSupport
    viewSupport = GData.GViewSupport.GetViewSupport(New GBasic.GCodeAndCompany(SupportCode.Value, CompanyCode.Value))
    If viewSupport Is Nothing Then
      InitReader = False
      Exit Function
    End If

    ' A barcode reader also needs this cashier right. When the right is refused, _reader keeps its
    ' previous value.
    If viewSupport.Reader.ReaderType.Code = GDevice.GDeclaration.EReaderType.ERTBarcode Then
      If Not GGLobal.Cashier.Allow("SEPPrivateCardG7Barcode") Then
        InitReader = False
        Exit Function
      End If
    End If

    _reader = viewSupport.Reader
    If Not GDriverFactory.GReaderFactory.InitReaderDriver(_reader) Then
      _reader = Nothing
      InitReader = False
      Exit Function
    End If
    InitReader = True
  End Function

  Public Function InitPrinter(ByRef CompanyCode As GBasic.GBString, ByRef SupportCode As GBasic.GBString) As Boolean Implements _GWCSInterface.InitPrinter
    InitPrinter = False
  End Function

  Public Function InsertCard() As Boolean Implements _GWCSInterface.InsertCard
    InsertCard = _reader.ReaderDriver.InsertCard(GDevice.GDeclaration.EPaperSource.EPSNothing)
  End Function

  Public Function EjectCard(Optional ByRef PaperSource As GDevice.GDeclaration.EPaperSource = 0) As Boolean Implements _GWCSInterface.EjectCard
    EjectCard = _reader.ReaderDriver.EjectCard(GDevice.GDeclaration.EPaperSource.EPSNothing)
  End Function

  Public Function FollowEjectCard(Optional ByRef PaperSource As GDevice.GDeclaration.EPaperSource = 0) As Boolean Implements _GWCSInterface.FollowEjectCard
    FollowEjectCard = _reader.ReaderDriver.FollowEjectCard(GDevice.GDeclaration.EPaperSource.EPSNothing)
  End Function

  Public Function ReadCard(ByRef InfoCard As String, ByRef SerialNumber As String, ByVal WithEject As Boolean, Optional ByVal PaperSource As GDevice.GDeclaration.EPaperSource = 0) As Boolean Implements _GWCSInterface.ReadCard
    Return _reader.ReaderDriver.ReadCard(GDevice.GDeclaration.EPaperSource.EPSNothing, InfoCard, SerialNumber, WithEject)
  End Function

  Public Function WriteCard(ByVal InfoCard As String, ByRef SerialNumber As String, ByVal WithEject As Boolean, Optional ByVal PaperSource As GDevice.GDeclaration.EPaperSource = 0) As Boolean Implements _GWCSInterface.WriteCard
    Return _reader.ReaderDriver.WriteCard(GDevice.GDeclaration.EPaperSource.EPSNothing, InfoCard, SerialNumber, WithEject)
  End Function

  Public Function PrintCard(ByRef PrintingFormatCode As GBasic.GBString, ByRef PrintingSupportCode As GBasic.GBString, ByRef PaperSource As GDevice.GDeclaration.EPaperSource) As Boolean Implements _GWCSInterface.PrintCard
    PrintCard = True
  End Function

  Public Function GetJob() As GDeclaration.ECardSystemJob Implements _GWCSInterface.GetJob
    GetJob = GDeclaration.ECardSystemJob.ECSJPrivateCard
  End Function

  Public Sub FormatCardNumber(ByRef CardNumber As String) Implements _GWCSInterface.FormatCardNumber
    ' Pads to six digits, so "45" gives "000045". This is the width of the number field in the
    ' standard header and of the input mask.
    CardNumber = VB6.Format(CardNumber, "000000")
  End Sub

  Public Function GetCardNumberInputMask() As String Implements _GWCSInterface.GetCardNumberInputMask
    GetCardNumberInputMask = "######"
  End Function

  Public Function IsCardGroupNumberingTypeAllowed(ByRef NumberingTypeType As GDeclaration.ENumberingType) As Boolean Implements _GWCSInterface.IsCardGroupNumberingTypeAllowed

    Select Case NumberingTypeType
      Case GDeclaration.ENumberingType.ENTInterval, GDeclaration.ENumberingType.ENTEnumeration
        IsCardGroupNumberingTypeAllowed = True

      Case Else
        IsCardGroupNumberingTypeAllowed = False

    End Select
  End Function

  Public Function IsCardGroupClientVisible() As Boolean Implements _GWCSInterface.IsCardGroupClientVisible
    IsCardGroupClientVisible = True
  End Function

  Public Function IsNumberingKeyCard() As Boolean Implements _GWCSInterface.IsNumberingKeyCard
    IsNumberingKeyCard = False
  End Function

  Public Function IsAllowed(ByRef Cashier As GData.GCashier) As Boolean Implements _GWCSInterface.IsAllowed
    ' The cashier and the company are both checked against the same right,
    ' "SEPPrivateCardG7Magcard".
    IsAllowed = Cashier.Allow("SEPPrivateCardG7Magcard")
  End Function

  Private Function _GWCSInterface_IsCompanyAllowed(ByRef Company As GData.GCompany) As Boolean Implements _GWCSInterface.IsCompanyAllowed
    _GWCSInterface_IsCompanyAllowed = Company.Allow("SEPPrivateCardG7Magcard")
  End Function

  Public Function CodeHeader(ByRef InfoCard As String, ByVal CardType As GData.GDeclaration.ECardType,
                             ByVal CardOwner As String, ByVal CardNumber As String) As Boolean Implements _GWCSInterface.CodeHeader
    Dim header As String

    On Error GoTo ErrorHandler

    ' Short layout: "===" plus the number padded to 7 digits, with no owner, type or check digits.
    ' DecodeHeader accepts it back only when the whole string is 15 characters, so InfoCard must
    ' be 5 characters here.
    If CardOwner = OBVODEX_SPORTS_PROMOTION Then
      InfoCard = "===" & VB6.Format(CardNumber, "0000000") & InfoCard
      Return True
    End If

    ' The standard header is 13 characters: "==", owner (3), type (2) and number (6). Owner "12",
    ' type 3 and number "45" give "==01203000045".
    header = "=="
    header = header & VB6.Format(CardOwner, "000")
    header = header & VB6.Format(CardType, "00")
    header = header & VB6.Format(CardNumber, "000000")
    InfoCard = header & InfoCard

    ' Four check digits from CalcCWISO2 over the header and payload are appended. IsInfoCardValid
    ' recomputes them over the first 33 characters, so the payload must be 20 characters.
    InfoCard = InfoCard & VB6.Format(UpgradeSupport.GBasicGBGlobal_definst.GB.CalcCWISO2(InfoCard), "0000")

    Return True

ErrorHandler:
    GGLobal.GGCSI.Error.InitWithString("Erreur de codage", GBasic.GDeclaration.EErrorLevel.EError, CLASSNAME, "CodeHeader", "", Err.Description, Err.Number, "")
    Return False
  End Function

  Public Function DecodeHeader(ByVal InfoCard As String, ByRef CardType As GData.GDeclaration.ECardType, ByRef CardOwner As String, ByRef CardNumber As String, ByRef InfoConso As String) As Boolean Implements _GWCSInterface.DecodeHeader
    Dim isBarcodeReader As Boolean
    Dim result As Boolean

    On Error GoTo ErrorHandler

    ' With no reader set, the barcode branch is skipped and the text layouts are tried.
    If _reader IsNot Nothing Then isBarcodeReader = _reader.ReaderType.Code = GDevice.GDeclaration.EReaderType.ERTBarcode
    If isBarcodeReader Then

      ' Barcode data carries only the number, so the owner comes from the current cashier's
      ' company and the type is 0.
      CardOwner = GGCardSystem.GGLobal.Cashier.CompanyCode.Value

      CardType = 0
      ' CInt removes leading zeros, so "00045" gives "45". Text that CInt cannot convert raises an
      ' error, and the handler then returns False.
      CardNumber = CStr(CInt(InfoCard))

      InfoConso = ""

      result = True

    ElseIf Len(InfoCard) = 15 And Left$(InfoCard, 3) = "===" And IsNumeric(Mid$(InfoCard, 4)) Then

      ' Short layout: chars 4-10 are the 7-digit number, kept with its zeros, and chars 11-15 are
      ' the payload. The type is fixed at 3.
      result = True

      CardOwner = OBVODEX_SPORTS_PROMOTION
      CardType = 3

      CardNumber = Mid$(InfoCard, 4, 7)

      InfoConso = Mid$(InfoCard, 11, 5)

    Else

      result = IsInfoCardValid(InfoCard)
      If result Then

        ' The owner comes from chars 3-5 through Val, so "012" gives 12. The type comes from chars
        ' 6-7, and the number from chars 8-13 with its zeros removed by CInt.
        CardOwner = Val(Mid$(InfoCard, 3, 3))
        CardType = CShort(Mid$(InfoCard, 6, 2))
        CardNumber = CStr(CInt(Mid$(InfoCard, 8, 6)))

      End If

      ' Runs from char 14 to the end, so on valid data it holds the 20 payload characters and the
      ' 4 check digits.
      InfoConso = Mid$(InfoCard, 14)

    End If

    Return result

ErrorHandler:
    GGLobal.GGCSI.Error.InitWithString("Format non reconnu", GBasic.GDeclaration.EErrorLevel.EError, CLASSNAME, "DecodeHeader", InfoCard, Err.Description, Err.Number, "")
    Return False
  End Function

  Public Function CreateCard(ByRef previewPathFile As String, ByRef LeadWork As Object, ByRef PrintingFormatCode As GBasic.GBString, ByRef PrintingSupportCode As GBasic.GBString, ByRef CSClient As GCSClient, ByRef CardNumber As GBasic.GBString) As Boolean Implements _GWCSInterface.CreateCard
    CreateCard = True
  End Function

  ''' <summary>
  ''' Checks run in order and stop at the first failure: total length 37, a "==" prefix, digits from
  ''' char 3 on, and then check digits in chars 34-37 matching CalcCWISO2 of the first 33
  ''' characters.
  ''' </summary>
  Private Function IsInfoCardValid(ByRef InfoCard As String) As Boolean
    Dim valid As Boolean

    valid = True
    If valid Then valid = (Len(InfoCard) = 37)
    If valid Then valid = (Mid$(InfoCard, 1, 2) = "==")
    If valid Then valid = IsNumeric(Mid$(InfoCard, 3))
    If valid Then valid = (VB6.Format(UpgradeSupport.GBasicGBGlobal_definst.GB.CalcCWISO2(Left$(InfoCard, 33)), "0000") = Mid$(InfoCard, 34, 4))

    If Not valid Then GGlobal.GGCSI.Error.InitWithString("Format de carte non reconnu", GBasic.GDeclaration.EErrorLevel.EError, CLASSNAME, "IsInfoCardValid", InfoCard, "", 0, "")
    IsInfoCardValid = valid
  End Function

End Class
