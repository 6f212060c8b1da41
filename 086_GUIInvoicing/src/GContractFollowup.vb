' Contract-based follow-up that plugs into the invoicing engine by overriding the abstract
' follow-up hooks. Most hooks forward to the shared engine GInvoicingGIGlobal_definst.GI and pass
' this object as the follow-up context. Invoice creation first looks for an existing standard
' invoice for the contract customer and group, and builds a new one only when none is found.
' Calculation, validation and generation are plain delegations, while the two detail hooks add
' nothing and report success. The constructor zeroes the inherited running totals before use.
Option Strict Off
Option Explicit On

Friend Class GContractFollowup
Inherits GInvoicing.GAbstractContractFollowup
    '__________________________________________________
    'Data Member 
    Public Contract As New GData.GContract
    'END Data Member
    '__________________________________________________


    Public Overrides Function AddNewInvoice(ByRef StartDate As GBasic.GBDate, ByRef EndDate As GBasic.GBDate, ByRef Inv As GBasic.GBDate, ByRef Group As GData.GGroup, ByRef InvoiceVouchers As GBasic.GCollectionGBString, ByRef IDateMode As GInvoicing.GDeclaration.EIDateMode, ByRef NbInvoice As System.Int16) As Boolean
        ' Only the Boolean outcome of the lookup below decides the path; this object is passed to
        ' the lookup as its last argument.
        Dim ContractInvoice As New GInvoicing.GInvoice
        Dim FunctionReturnValue As Boolean
        ' Template for the new invoice, filled with the UI price group, the date mode and the
        ' vouchers before the engine creates it, and released afterwards.
        Dim MoreInvoice As GInvoicing.GInvoice
        Const c_ModuleName As String = "GUIInvoicing.GContractFollowup.AddNewInvoice"


        '___________________________________________________________________________________
100:        GInvoicing.Trace.WriteStart(c_ModuleName)

102:        FunctionReturnValue = True

        ' Test if a same invoice was already created
106:        If (Not GInvoicingGIGlobal_definst.GI.FindInvoiceWithContractCustomer(ContractCustomer.CompanyCode, ContractCustomer.Code, Group, GInvoicing.GDeclaration.EInvoiceType.EITStandard, ContractInvoice)) Then
108:            MoreInvoice = New GInvoicing.GInvoice
            ' Initiates the Price group of the invoice
110:            MoreInvoice.PriceGroup.Value = GGlobal.UI.PriceGroup.Value
            ' Initiates the Date mode of the invoice
112:            MoreInvoice.IDateMode = IDateMode
            ' Initiates the Vouchers of the invoice
114:            MoreInvoice.InvoiceVouchers = InvoiceVouchers
            ' Add a new invoice
116:            FunctionReturnValue = GInvoicingGIGlobal_definst.GI.AddNewInvoice(StartDate, EndDate, Inv, Group, Me, False, MoreInvoice, NbInvoice, Nothing)
118:            MoreInvoice = Nothing
        End If


        '___________________________________________________________________________________
170:        GInvoicing.Trace.WriteEnd(c_ModuleName)

        ' True when a matching standard invoice already exists and nothing was created; otherwise
        ' the engine's result from AddNewInvoice.
        AddNewInvoice = FunctionReturnValue

        '___________________________________________________________________________________
    End Function


Function AddNew(ByRef GCommit As Boolean) As Boolean
Dim IsAddNew As Boolean

IsAddNew = True

' Saving goes through GGlobal.MContractFollowUp with this follow-up and the commit flag, and that
' result becomes the return value.
IsAddNew = GGlobal.MContractFollowUp.AddNewContractFollowUp(Me, GCommit)

AddNew = IsAddNew
End Function

Public Overrides Function CalculateInvoice(ByRef Invoice As GInvoicing.GInvoice, ByRef WithPersist As Boolean, ByRef IGlobal As Boolean) As Boolean
Dim FunctReturn As Boolean

FunctReturn = True

FunctReturn = GInvoicingGIGlobal_definst.GI.CalculateInvoice(Invoice, WithPersist, IGlobal, Me, False, Nothing)

CalculateInvoice = FunctReturn
End Function

    ''' <summary>
    ''' Contract follow-ups add no extra invoice detail lines, so this hook succeeds without
    ''' touching the invoice.
    ''' </summary>
    Public Overrides Function CalculateMoreInvoiceDetail(ByRef Invoice As GInvoicing.GInvoice, ByRef n As Short) As Boolean
        Dim FunctReturn As Boolean

        FunctReturn = True
        ' Nothing to do
        CalculateMoreInvoiceDetail = FunctReturn

        '___________________________________________________________________________________
    End Function

    Function CalculateInformationDetail(ByRef Invoice As GInvoicing.GInvoice) As Boolean
        Dim FunctReturn As Boolean

        FunctReturn = True

        CalculateInformationDetail = FunctReturn

        '___________________________________________________________________________________
    End Function

Public Overrides Function Generate() As Boolean
Generate = GInvoicingGIGlobal_definst.GI.Generate(Me, False)
End Function

''' <summary>
''' Runs from the constructor right after MyBase.New and resets the inherited turnover, sale
''' payment, invoice rest and term payment totals to zero, including their EUR and invoice variants.
''' </summary>
Private Sub Class_Initialize_Renamed()
'====================================================================================
' Called on object creation
'====================================================================================
TurnOver.Value = 0
TurnOverEUR.Value = 0
SalePayment.Value = 0
SalePaymentEUR.Value = 0
TurnOverInvoice.Value = 0
SalePaymentInvoice.Value = 0
InvoiceRest.Value = 0
InvoiceRestEUR.Value = 0
TermPayment.Value = 0
TermPaymentEUR.Value = 0
End Sub


''' <summary>
''' Validation belongs to the invoice itself; the commit flag is passed straight to
''' Invoice.Validate.
''' </summary>
Public Overrides Function ValidateInvoice(ByRef Invoice As GInvoicing.GInvoice, ByRef GCommit As Boolean) As Boolean
Dim FunctReturn As Boolean

FunctReturn = True

FunctReturn = Invoice.Validate(GCommit)

ValidateInvoice = FunctReturn
End Function

Public Sub New()
MyBase.New()
Class_Initialize_Renamed()
End Sub
End Class
