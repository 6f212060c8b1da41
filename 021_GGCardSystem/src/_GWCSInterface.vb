' Declares the contract every card-system class meets. It lets callers set up readers and
' printers, move cards in and out, read, write and print them, and check numbering and permissions
' without knowing which system is active.
Imports GBasic

Interface _GWCSInterface
	Function GetReader() As GDevice.GReader
	''' <summary>
	''' PaperSource is ByRef, so an implementation may change the caller's paper source.
	''' </summary>
	Function GetMessageInsertCard(ByRef PaperSource As GDevice.GDeclaration.EPaperSource) As String
	Function NeedsGTSKPrinting() As Boolean
	Function IsReaderAvailable() As Boolean
	Function FindPrinter() As GDevice.GPrinter
	Function InitPrinter(ByRef CompanyCode As GBasic.GBString, ByRef SupportCode As GBasic.GBString) As Boolean
	Function InitReader(ByRef CompanyCode As GBasic.GBString, ByRef SupportCode As GBasic.GBString) As Boolean
	Function InsertCard() As Boolean
	''' <summary>
	''' When PaperSource is omitted it defaults to 0, here and in FollowEjectCard.
	''' </summary>
	Function EjectCard(Optional ByRef PaperSource As GDevice.GDeclaration.EPaperSource = 0) As Boolean
	Function FollowEjectCard(Optional ByRef PaperSource As GDevice.GDeclaration.EPaperSource = 0) As Boolean
	Function PrintCard(ByRef PrintingFormatCode As GBasic.GBString, ByRef PrintingSupportCode As GBasic.GBString, ByRef PaperSource As GDevice.GDeclaration.EPaperSource) As Boolean
	Function GetJob() As GDeclaration.ECardSystemJob
	''' <summary>
	''' ReadCard hands back InfoCard and SerialNumber by reference. WriteCard takes InfoCard by
	''' value and hands back only SerialNumber.
	''' </summary>
	Function ReadCard(ByRef InfoCard As String, ByRef SerialNumber As String, ByVal WithEject As Boolean, Optional ByVal PaperSource As GDevice.GDeclaration.EPaperSource = 0) As Boolean
	Function WriteCard(ByVal InfoCard As String, ByRef SerialNumber As String, ByVal WithEject As Boolean, Optional ByVal PaperSource As GDevice.GDeclaration.EPaperSource = 0) As Boolean
	Sub FormatCardNumber(ByRef CardNumber As String)
	Function GetCardNumberInputMask() As String
	Function IsCardGroupNumberingTypeAllowed(ByRef NumberingTypeType As GDeclaration.ENumberingType) As Boolean
	Function IsCardGroupClientVisible() As Boolean
	Function IsNumberingKeyCard() As Boolean
	Function IsAllowed(ByRef Cashier As GData.GCashier) As Boolean
	Function IsCompanyAllowed(ByRef Company As GData.GCompany) As Boolean
	''' <summary>
	''' CodeHeader receives type, owner and number by value and hands InfoCard back by reference.
	''' DecodeHeader runs the other way and also returns InfoConso.
	''' </summary>
	Function CodeHeader(ByRef InfoCard As String, ByVal CardType As GData.GDeclaration.ECardType, ByVal CardOwner As String, ByVal CardNumber As String) As Boolean
	Function DecodeHeader(ByVal InfoCard As String, ByRef CardType As GData.GDeclaration.ECardType, ByRef CardOwner As String, ByRef CardNumber As String, ByRef InfoConso As String) As Boolean
	''' <summary>
	''' Every argument is ByRef, so an implementation may hand back a new preview path, card number
	''' or client.
	''' </summary>
	Function CreateCard(ByRef previewPathFile As String, _
	                    ByRef LeadWork As Object, _
	                    ByRef PrintingFormatCode As GBasic.GBString, _
	                    ByRef PrintingSupportCode As GBasic.GBString, _
	                    ByRef CSClient As GCSClient, _
	                    ByRef CardNumber As GBasic.GBString) As Boolean
End Interface
