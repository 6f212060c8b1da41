' Implements the card-system interface for the G7 keycard loyalty system, where only the reader is
' really set up. InitReader resolves a reader and paper source from a company and support code and
' starts its driver, and GetReader and IsReaderAvailable expose the result. Card input, output,
' reading, writing, printing and creation calls report success without touching a device. The
' system declares itself a loyalty job with no printer, and both the cashier and the company
' permission checks use the same right key. InitReader must succeed before GetReader returns
' anything but Nothing.
Imports GData.GDeclaration
Imports GDevice.GDeclaration
Imports GBasic.GDeclaration.ESystemLog
Imports GDriverFactory

Class GWLoyaltyG7Keycard
    Implements _GWCSInterface

    Private mvarOwnerCompanyCode As String          'Code Loyalty de la société propriétaire
    Private mvarCardType As GData.GDeclaration.ECardType 'Type de la carte
    Private mvarCardNumber As String                'Numéro de la carte
    '----------------------------------------------------------------------
    Private _reader As GDevice.GReader
    Private _paperSource As EPaperSource

    ''' <summary>
    ''' Returns Nothing until InitReader has succeeded. It returns Nothing again after a driver
    ''' start failure, because InitReader clears the field then.
    ''' </summary>
    Public Function GetReader() As GDevice.GReader Implements _GWCSInterface.GetReader
        GetReader = _reader
    End Function

    Public Function GetMessageInsertCard(ByRef PaperSource As EPaperSource) As String Implements _GWCSInterface.GetMessageInsertCard

    End Function

	Public Function NeedsGTSKPrinting() As Boolean Implements _GWCSInterface.NeedsGTSKPrinting
		NeedsGTSKPrinting = True
	End Function

	Public Function IsReaderAvailable() As Boolean Implements _GWCSInterface.IsReaderAvailable
		' True only after InitReader found a support record and its driver started.
		IsReaderAvailable = _reader IsNot Nothing
	End Function

	Public Function FindPrinter() As GDevice.GPrinter Implements _GWCSInterface.FindPrinter

	End Function

	Public Function InitReader(ByRef CompanyCode As GBasic.GBString, ByRef SupportCode As GBasic.GBString) As Boolean Implements _GWCSInterface.InitReader

		Dim ReaderSupport As GData.GViewSupport

		' Looks up the reader support keyed by SupportCode within CompanyCode. If none exists, it
		' returns False and leaves the existing reader and paper source as they were.
		ReaderSupport = GData.GViewSupport.GetViewSupport(New GBasic.GCodeAndCompany(SupportCode.Value, CompanyCode.Value))
		If ReaderSupport Is Nothing Then InitReader = False : Exit Function

		_reader = ReaderSupport.Reader
		' The paper source is stored before the driver starts, so it keeps the looked-up value
		' even when the driver fails and the reader is cleared.
		_paperSource = ReaderSupport.ReaderSource.Value
		If Not GReaderFactory.InitReaderDriver(_reader) Then
			' Clearing the reader on driver failure keeps IsReaderAvailable and GetReader
			' consistent with whether a usable device exists.
			_reader = Nothing
			InitReader = False
			Exit Function
		End If

		InitReader = True
	End Function

	Public Function InitPrinter(ByRef CompanyCode As GBasic.GBString, ByRef SupportCode As GBasic.GBString) As Boolean Implements _GWCSInterface.InitPrinter
		' No printer is set up for this system, so printer initialisation always reports failure.
		InitPrinter = False
	End Function

	Public Function InsertCard() As Boolean Implements _GWCSInterface.InsertCard
		InsertCard = True
	End Function

	Public Function EjectCard(Optional ByRef PaperSource As EPaperSource = 0) As Boolean Implements _GWCSInterface.EjectCard
		EjectCard = True
	End Function

	Public Function FollowEjectCard(Optional ByRef PaperSource As EPaperSource = 0) As Boolean Implements _GWCSInterface.FollowEjectCard
		FollowEjectCard = True
	End Function

	Public Function ReadCard(ByRef InfoCard As String, ByRef SerialNumber As String, ByVal WithEject As Boolean, Optional ByVal PaperSource As EPaperSource = 0) As Boolean Implements _GWCSInterface.ReadCard
		' Reports success at once. InfoCard and SerialNumber come back as the caller passed them,
		' and WithEject and PaperSource are ignored.
		ReadCard = True
	End Function


	Public Function WriteCard(ByVal InfoCard As String, ByRef SerialNumber As String, ByVal WithEject As Boolean, Optional ByVal PaperSource As EPaperSource = 0) As Boolean Implements _GWCSInterface.WriteCard
		' Reports success without writing, so SerialNumber is left as the caller passed it.
		WriteCard = True
	End Function

	Public Function PrintCard(ByRef PrintingFormatCode As GBasic.GBString, ByRef PrintingSupportCode As GBasic.GBString, ByRef PaperSource As EPaperSource) As Boolean Implements _GWCSInterface.PrintCard
		PrintCard = True
	End Function

	Public Function GetJob() As GDeclaration.ECardSystemJob Implements _GWCSInterface.GetJob
		' Reports the loyalty job (value 2), as opposed to the private-card job (value 1).
		GetJob = GDeclaration.ECardSystemJob.ECSJLoyalty
	End Function

	Public Sub FormatCardNumber(ByRef CardNumber As String) Implements _GWCSInterface.FormatCardNumber

	End Sub

	Public Function GetCardNumberInputMask() As String Implements _GWCSInterface.GetCardNumberInputMask
		' Builds a mask of thirty '#' characters, one per card-number position.
		GetCardNumberInputMask = New String("#"c, 30)
	End Function

	Public Function IsCardGroupNumberingTypeAllowed(ByRef NumberingTypeType As GGCardSystem.GDeclaration.ENumberingType) As Boolean Implements _GWCSInterface.IsCardGroupNumberingTypeAllowed

		' Both numbering types are refused, and any other value leaves the function's default of
		' False, so card groups can never be numbered for this system.
		Select Case NumberingTypeType
			Case GGCardSystem.GDeclaration.ENumberingType.ENTInterval
				IsCardGroupNumberingTypeAllowed = False
			Case GGCardSystem.GDeclaration.ENumberingType.ENTEnumeration
				IsCardGroupNumberingTypeAllowed = False
		End Select
	End Function

	Public Function IsCardGroupClientVisible() As Boolean Implements _GWCSInterface.IsCardGroupClientVisible
		IsCardGroupClientVisible = False
	End Function

	Public Function IsNumberingKeyCard() As Boolean Implements _GWCSInterface.IsNumberingKeyCard
		IsNumberingKeyCard = True
	End Function

	Public Function IsAllowed(ByRef Cashier As GData.GCashier) As Boolean Implements _GWCSInterface.IsAllowed
		' The cashier check and the company check use the same right key.
		IsAllowed = Cashier.Allow("SEPLoyaltyCardG7Keycard")
	End Function

	''' <summary>
	''' Because it is Private, this is reachable only through an _GWCSInterface reference.
	''' </summary>
	Private Function IsCompanyAllowed(ByRef Company As GData.GCompany) As Boolean Implements _GWCSInterface.IsCompanyAllowed
		IsCompanyAllowed = Company.Allow("SEPLoyaltyCardG7Keycard")
	End Function

	Public Function CreateCard(ByRef previewPathFile As String, _
	                            ByRef LeadWork As Object, _
	                            ByRef PrintingFormatCode As GBasic.GBString, _
	                            ByRef PrintingSupportCode As GBasic.GBString, _
	                            ByRef CSClient As GCSClient, _
	                            ByRef CardNumber As GBasic.GBString) As Boolean Implements _GWCSInterface.CreateCard
		' Reports success without creating anything; CardNumber and the other ByRef arguments are
		' left untouched.
		CreateCard = True

	End Function

	Private Function IsInfoCardValid(ByRef InfoCard As String) As Boolean

		IsInfoCardValid = True

	End Function

	Public Function CodeHeader(ByRef InfoCard As String, ByVal CardType As GData.GDeclaration.ECardType, ByVal CardOwner As String, ByVal CardNumber As String) As Boolean Implements _GWCSInterface.CodeHeader

	End Function

	Public Function DecodeHeader(ByVal InfoCard As String, ByRef CardType As GData.GDeclaration.ECardType, ByRef CardOwner As String, ByRef CardNumber As String, ByRef InfoConso As String) As Boolean Implements _GWCSInterface.DecodeHeader

	End Function

End Class
