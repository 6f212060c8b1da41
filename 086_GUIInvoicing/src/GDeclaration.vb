' Declares the shared enumerations of the invoicing interface: numeric domain codes, adjustment
' kinds, which date a control filters on, report label keys and print-list choices. The module
' only holds declarations, so every value here is a fixed number that other code compares against
' or stores.
Option Strict Off
Option Explicit On
Module GDeclaration
	
	Public Enum EUIInvoicingDomain
		''' <summary>
		''' Every member has an explicit value, and the numbering has gaps (17, 18 and 21 are not
		''' used). A code therefore cannot be worked out by counting members, and a new member needs
		''' a number that is still free.
		''' </summary>
		EUIIDUIInvoicing = 0
		
		'USED DOMAINS
		EUIIDInvoicing = 1
		EUIIDConnect = 2
		EUIIDGlobalConfig = 3
		EUIIDStdContractList = 4
		EUIIDStdContract = 5
		EUIIDNewInvoice = 6
		EUIIDInvoicelist = 7
		EUIIDInvoice = 8
        EUIIDEIRollUpCompany = 9
		EUIIDInvoiceValidList = 10
		EUIIDInvoiceValid = 11
		EEUIIDStartPaymentDateCalculation = 12
		EUIIDReportContractFollowUp = 13
        EUIIDBedDayContractList = 14
        EUIIDBedDayContract = 15
        EUIIDReportBedDay = 16
        EUIIDPrintList = 19
        EUIIDPrintListStd = 20
		EUIIDReportControl = 22
		EUIIDReportControlValid = 23
        EUIIDAdjustmentlist = 24
		EUIIDAdjustment = 25
        EUIIDPrintValid = 26
        EUIIDPrintPaymentList = 27
        EUIIDPaymentList = 28
        EUIIDPayment = 29
        EUIIDNewPayment = 30
        EUIIDReportInvoiceVentil = 31
		EUIIDAbout = 32
		EUIIDCustomerAccountList = 33
		EUIIDPrintListCustomerAccount = 34
        EUIIDCustomerAccountReport = 35
        EUIIDBlockContractList = 36
        EUIIDBlockContract = 37
        EUIIDPrintListInvoiceValid = 38
        EUIIDReportBlock = 39
        EUIIDPrintListBedDay = 40
        EUIIDReportBedDayDetail = 41
        EUIIDReportDetail = 42
        EUIIDReservationContractList = 43
        EUIIDReservationContract = 44
        EUIIDCommContractList = 45
        EUIIDCommContract = 46
        EUIIDReportComm = 47
		EUIIDfrmConfig = 48
		EUIIDAccountingDate = 49
        EUIIDPrintListBlock = 50
		EUIIDPrintListInvoice = 51
		EUIIDPrintValidlist = 52
        EUIDDReportPaymentList = 53
		EUIIDfrmDeleteInvoice = 54
		EUIIDmdiRideContract = 55
        EUIIDfrmRideContractList = 56
        EUIIDIRideDetail = 57
		EUIIDIRideDetailPrintList = 58
        EUIIDLetter = 59
        EUIIDLetterList = 60
		EUIIDMailList = 61
	End Enum
	
	''' <summary>
	''' Numbering starts at 1, so EATBED is 2, EATRide is 3 and EATBlock is 4. A variable of this
	''' type that was never assigned holds 0, which matches no member.
	''' </summary>
	Public Enum EAdjustType
		EATComm = 1
		EATBED
		EATRide
		EATBlock
	End Enum
	
    ''' <summary>
    ''' With no explicit values, PeriodDate is 0 and PaymentDate is 3.
    ''' </summary>
    Public Enum ECtrlDate
        PeriodDate
        InvoicingDate
        ValidationDate
        PaymentDate
    End Enum
    
    ''' <summary>
    ''' This enum is visible only inside this assembly. Its PaymentDate is 0, which is not the same
    ''' number as ECtrlDate.PaymentDate (3), so the two enums' values must not be mixed.
    ''' </summary>
    Friend Enum ECtrlPaymentDate
        PaymentDate
        InsertDate
    End Enum
	
	''' <summary>
	''' The values are implicit and run from 0 (ECRCEdit) to 20 (ETLabelTva). Inserting or
	''' reordering a member shifts every later number.
	''' </summary>
	Public Enum ECtrlReport
		ECRCEdit
		ECRCCopyRight
		ETDate
		ETNum
		ETCust
		ETSale
		ETReg
		ETAmountTTC
		ETAmountHT
		ETTaxAmount
		ETNoTVA
		ETSaleAmount
		ETExtraAmount
		ETPartialPay
		ETInvoiceAmount
        ETRCTitle
        ETtotal
        ETAu
		ETRCTitle2
        ETCommAmount
		ETLabelTva
	End Enum

    ''' <summary>The reports of the print dialog (frmPrintList): each is the code of its message in the list's domain.</summary>
    Public Enum EPrintFactureList
        EFLContractFollowUp = 0
        EFLContractDetail = 1
    End Enum

    Public Enum enumReportItems
        ePrinter = 0
    End Enum

    Public Enum EPrintItem
        EPLPayList = 0
        EPLVentil = 1
    End Enum
End Module
