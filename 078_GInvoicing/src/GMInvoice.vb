' Reads and writes a company's invoicing data through the shared connection GGlobal.MDB, building
' SQL text for invoice headers and their child rows, the invoicing configuration, group invoice
' codes, payment delay settings, adjustment accounts and operations, and extra commissions. Write
' methods take GCommit: True makes the method begin and end its own transaction, and False leaves
' it inside the caller's transaction, which is how ChangeInvoiceCode chains AddNewInvoice and the
' child updates. Failures are recorded on GGlobal.GII.Error_Renamed. Several scans keep an open
' result set in a public field from a FindFirst call through its FindNext calls, so each pair runs
' in order, one scan of a kind at a time.
Option Strict Off
Option Explicit On
Imports System.Drawing.Image
Imports Microsoft.VisualBasic.ApplicationServices
Public Class GMInvoice
	
    ''' <summary>
    ''' Open cursor shared by FindFirstInformationDetailByCustomer, which fills it, and
    ''' FindNextInformationDetailByCustomer, which advances it. Either one closes it once no row is
    ''' left. A new FindFirst call replaces whatever set it held.
    ''' </summary>
    Public resultInfoDetail As GBasic.GMDBResultSet ''' Result Information detail
    ''' <summary>
    ''' Open cursor shared by FindFirstInvoiceDetailByCustomer and FindNextInvoiceDetailByCustomer.
    ''' It stays open between calls and is closed by whichever of the two reaches the end.
    ''' </summary>
    Public resultInvoiceDetail As GBasic.GMDBResultSet ''' Result Invoice detail
    ''' <summary>
    ''' Open cursor shared by FindFirstMoreCommission and FindNextMoreCommission. It lives from the
    ''' first call until the pair reports that no row is left.
    ''' </summary>
    Public resultMoreComm As GBasic.GMDBResultSet ''' Result More Commission
    ''' <summary>
    ''' Open cursor shared by FindFirstTicketByTax and FindNextTicketByTax. It is closed when the
    ''' first call finds no row or when the next call passes the last row.
    ''' </summary>
    Public resultTaxTicket As GBasic.GMDBResultSet ''' Return a ticket by Tax
    ''' <summary>
    ''' Open cursor shared by FindFirstAdjBedContractbycustomer and
    ''' FindNextAdjBedContractbycustomer. It holds grouped rows, not single detail lines.
    ''' </summary>
    Public resultAdjBedContract As GBasic.GMDBResultSet ''' Result of Adj Commission for Bed Contract
	
	''' <summary>
	''' Error codes handed to GGlobal.GII.Error_Renamed.Init by the single-row Find methods when
	''' their query returns a row count other than one. Each value is used by exactly one method.
	''' The numbers are explicit, so reordering the members does not change the codes the error
	''' handler receives.
	''' </summary>
	Private Enum Error_Renamed
		EFindInvoice = 0
		EFindConfig = 1
		EFindControlInvoiceWithContractCustomer = 2
		EFindInvoiceCode = 3
		EFindAdjustmentOperation = 4
		EFindAdjAccount = 5
	End Enum
    ''<Summary>
    ''Modifie le code d'une facture
    ''</Summary>
    Public Function ChangeInvoiceCode(ByRef Invoice As GInvoice, ByRef NewCode As GBasic.GBString, ByRef GCommit As Boolean) As Boolean
        ' Moves an invoice to NewCode by copying rather than renaming the key. The header is
        ' inserted under the new code, every child table is pointed from the old code to the new
        ' one, and only then is the old header deleted. In this order the new row exists before
        ' any child refers to it, and no child still names the old code when that row goes. With
        ' GCommit False all steps run inside the caller's transaction and nothing here ends it.
        Dim SQLQy As String
        Dim bResult As Boolean
        ' OldCode keeps the current code because Invoice.Code is overwritten before the insert,
        ' and the old value is still needed for every WHERE clause and for the final delete.
        Dim OldCode As GBasic.GBString
        Dim group As GData.GGroup

        OldCode = New GBasic.GBString
        group = Nothing

        ' bResult starts True, so when GCommit is False and no transaction is begun the first
        ' block still runs.
        bResult = True

        If GCommit Then bResult = GGlobal.MDB.BeginTransaction()

        If bResult Then
            ' Invoice.Code is switched to the new value before AddNewInvoice because that method
            ' inserts whatever code the object carries at that moment.
            OldCode.Value = Invoice.Code.Value
            Invoice.Code.Value = NewCode.Value

            ' The group is looked up only when the invoice carries a group code. With no group
            ' code, AddNewInvoice gets Nothing.
            If Invoice.Group_Code.Value <> "" Then
                group = New GData.GGroup
                GDataGDGlobal_definst.GD.FindGroup(Invoice.CompanyCode, GDataGDGlobal_definst.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.EGTCInvoice), Invoice.Group_Code, group)
            End If

            ' AddNewInvoice joins this transaction (GCommit False). withNumberManagement is False:
            ' NewCode is the caller's own, so the numbering counters stay as they are.
            bResult = AddNewInvoice(Invoice, group, False, False)

        End If

        ' Each child update runs only while every earlier step succeeded. The first failure
        ' therefore skips all later steps and reaches EndTransaction with False.
        If bResult Then
            SQLQy = "UPDATE InvoiceDetail SET Invoice_Code=" & NewCode.VBtoSQL
            ' The text from VBtoSQLEgal is appended straight after the column name, so it supplies
            ' the comparison together with the value, and no equals sign is written here.
            SQLQy = SQLQy & " WHERE CompanyCode" & Invoice.CompanyCode.VBtoSQLEgal
            SQLQy = SQLQy & " AND Invoice_Code" & OldCode.VBtoSQLEgal
            bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
        End If

        If bResult Then
            SQLQy = "UPDATE SalePaymentDetail SET Invoice_Code=" & NewCode.VBtoSQL
            SQLQy = SQLQy & " WHERE CompanyCode" & Invoice.CompanyCode.VBtoSQLEgal
            SQLQy = SQLQy & " AND Invoice_Code" & OldCode.VBtoSQLEgal
            bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
        End If

        If bResult Then
            SQLQy = "UPDATE InformationDetail SET Invoice_Code=" & NewCode.VBtoSQL
            SQLQy = SQLQy & " WHERE CompanyCode" & Invoice.CompanyCode.VBtoSQLEgal
            SQLQy = SQLQy & " AND Invoice_Code" & OldCode.VBtoSQLEgal
            bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
        End If
        ' Voucher rows are moved only when the object's LimitVoucher flag is set, the same test
        ' DeleteInvoice applies. The flag on the object must therefore match what is stored for
        ' this invoice.
        If bResult And Invoice.LimitVoucher.Value = True Then
            SQLQy = "UPDATE InvoiceVoucher SET Invoice_Code=" & NewCode.VBtoSQL
            SQLQy = SQLQy & " WHERE CompanyCode" & Invoice.CompanyCode.VBtoSQLEgal
            SQLQy = SQLQy & " AND Invoice_Code" & OldCode.VBtoSQLEgal
            bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
        End If
        ' Ride links are moved only for ride invoices, the same condition DeleteInvoice uses for
        ' that table.
        If bResult And Invoice.IType = GDeclaration.EInvoiceType.EITRide Then
            ' Unlike the other updates, this one binds its values as parameters, in the order of
            ' the question marks: new code, company, old code.
            bResult = GGlobal.MDB.ExecuteParameterQuery("UPDATE InvoiceRide SET Invoice_Code = ? WHERE CompanyCode = ? AND Invoice_Code = ?", NewCode.Value, Invoice.CompanyCode.Value, OldCode.Value)
        End If
        If bResult Then
            ' The old code is put back on the object so that Delete targets the original header
            ' row. The object leaves this method carrying the old code, so callers that need the
            ' new one take it from NewCode. Delete is passed False, the same value given as
            ' GCommit to AddNewInvoice above.
            Invoice.Code.Value = OldCode.Value
            bResult = Invoice.Delete(False)
        End If

        ' The transaction is ended only when this method began it, and EndTransaction receives the
        ' combined outcome of every step.
        If GCommit Then GGlobal.MDB.EndTransaction(bResult)

        ChangeInvoiceCode = bResult

    End Function
	
	''<Summary>
	''Ajoute une facture dans la base
	''</Summary>
	Public Function AddNewInvoice(ByRef Invoice As GInvoice, ByRef group As GData.GGroup, ByRef GCommit As Boolean, Optional ByVal withNumberManagement As Boolean = True) As Boolean
	    ' Inserts one Invoice header and, unless withNumberManagement is False, advances the
	    ' stored next-invoice code in the same transaction. With no group that counter is
	    ' IConfig.IInvoiceCode, saved through IConfig.Update. With a group it is passed to
	    ' IConfig.UpdateInvoiceCode together with the group. RoundAmount is called on the object
	    ' before its amounts are read, so the object is changed even if the insert later fails.
	    Dim SQLQy As String
	    Dim bResult As Boolean
	    Dim nextCode As GBasic.GBString
	    Dim iUnpaid As GBasic.GBBoolean
	    nextCode = New GBasic.GBString
	    iUnpaid = New GBasic.GBBoolean
	    ' iUnpaid is never set to anything but False here. Every new invoice row therefore gets
	    ' False in the Report column, which sits at the matching position in the VALUES list.
	    iUnpaid.Value = False
	    bResult = True
	    Call Invoice.RoundAmount()
	    ' The column list and the VALUES list are built in the same order and must stay aligned
	    ' one to one. Adding a column means adding its value at the matching position, since a
	    ' shift can write values into the wrong columns.
	    SQLQy = "INSERT INTO Invoice (CompanyCode,Code,IType,Comment,ExternalRef,CreationDate,StartDate,"
	    SQLQy = SQLQy & "EndDate,InvoiceDate,ValidationDate,PaymentDate,IrrecoverableDate,Status,Edit,"
	    SQLQy = SQLQy & "Irrecoverable,CurrencyCode,SaveSaleAmount,DetailAmount,SalePayDetailAmount,"
	    SQLQy = SQLQy & "TermPayDetailAmount,InvoiceAmount,TaxAmount,SaleAmount,AdjustmentAmount,InvoiceAmountTotal,"
	    SQLQy = SQLQy & "PaymentAmountTotal,CreditAmount,CreditAmountRest,PaymentAmountRest,ContractDiscount,"
	    SQLQy = SQLQy & "MoreInfo,InformationAmount,TaxInformationAmount,ExtraDiscount,EDComment,PartialPayment,"
	    SQLQy = SQLQy & "PPComment,DetailPresentation,TotalsPresentation,Rollup,Group_CompanyCode,Group_Type,"
	    SQLQy = SQLQy & "Group_Code,ContractCustomer_CompanyCode,ContractCustomer_Code,Report,PriceGroup,Adjustment"
	    SQLQy = SQLQy & ",LimitVoucher, IDateMode, BAlreadySent"
	    SQLQy = SQLQy & ")"
	    SQLQy = SQLQy & " VALUES (" & Invoice.CompanyCode.VBtoSQL
	    SQLQy = SQLQy & "," & Invoice.Code.VBtoSQL
	    ' IType, Status, the presentation settings and Rollup are written as their numbers through
	    ' CStr. InitInvoice reads them back by assigning the stored number to the enum field.
	    SQLQy = SQLQy & "," & CStr(Invoice.IType)
	    SQLQy = SQLQy & "," & Invoice.Comment.VBtoSQL
	    SQLQy = SQLQy & "," & Invoice.ExternalRef.VBtoSQL
	    SQLQy = SQLQy & "," & Invoice.CreationDate.DateVBtoSQL(GGlobal.MDB.BaseType)
	    ' StartDate and EndDate are the only header values written with DateTimeVBtoSQL; the other
	    ' dates use DateVBtoSQL. InvoicingAdjustmentOperation later compares AccountingDate
	    ' against these two bounds. Both conversions take the database type because the literal
	    ' text depends on it.
	    SQLQy = SQLQy & "," & Invoice.StartDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
	    SQLQy = SQLQy & "," & Invoice.EndDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
	    SQLQy = SQLQy & "," & Invoice.InvoiceDate.DateVBtoSQL(GGlobal.MDB.BaseType)
	    SQLQy = SQLQy & "," & Invoice.ValidationDate.DateVBtoSQL(GGlobal.MDB.BaseType)
	    SQLQy = SQLQy & "," & Invoice.PaymentDate.DateVBtoSQL(GGlobal.MDB.BaseType)
	    SQLQy = SQLQy & "," & Invoice.IrrecoverableDate.DateVBtoSQL(GGlobal.MDB.BaseType)
	    SQLQy = SQLQy & "," & CStr(Invoice.Status)
	    SQLQy = SQLQy & "," & Invoice.Edit.VBtoSQL(GGlobal.MDB.BaseType)
	    SQLQy = SQLQy & "," & Invoice.Irrecoverable.VBtoSQL(GGlobal.MDB.BaseType)
	    SQLQy = SQLQy & "," & Invoice.CurrencyCode.VBtoSQL
	    SQLQy = SQLQy & "," & Invoice.SaveSaleAmount.VBtoSQL(GGlobal.MDB.BaseType)
	    SQLQy = SQLQy & "," & Invoice.DetailAmount.VBtoSQL
	    SQLQy = SQLQy & "," & Invoice.SalePayDetailAmount.VBtoSQL
	    SQLQy = SQLQy & "," & Invoice.TermPayDetailAmount.VBtoSQL
	    SQLQy = SQLQy & "," & Invoice.InvoiceAmount.VBtoSQL
	    SQLQy = SQLQy & "," & Invoice.TaxAmount.VBtoSQL
	    SQLQy = SQLQy & "," & Invoice.SaleAmount.VBtoSQL
	    SQLQy = SQLQy & "," & Invoice.AdjustmentAmount.VBtoSQL
	    SQLQy = SQLQy & "," & Invoice.InvoiceAmountTotal.VBtoSQL
	    SQLQy = SQLQy & "," & Invoice.PaymentAmountTotal.VBtoSQL
	    SQLQy = SQLQy & "," & Invoice.CreditAmount.VBtoSQL
	    SQLQy = SQLQy & "," & Invoice.CreditAmountRest.VBtoSQL
	    SQLQy = SQLQy & "," & Invoice.PaymentAmountRest.VBtoSQL
	    SQLQy = SQLQy & "," & Invoice.ContractDiscount.VBtoSQL
	    SQLQy = SQLQy & "," & Invoice.MoreInfo.VBtoSQL(GGlobal.MDB.BaseType)
	    SQLQy = SQLQy & "," & Invoice.InformationAmount.VBtoSQL
	    SQLQy = SQLQy & "," & Invoice.TaxInformationAmount.VBtoSQL
	    SQLQy = SQLQy & "," & Invoice.ExtraDiscount.VBtoSQL
	    SQLQy = SQLQy & "," & Invoice.EDComment.VBtoSQL
	    SQLQy = SQLQy & "," & Invoice.PartialPayment.VBtoSQL
	    SQLQy = SQLQy & "," & Invoice.PPComment.VBtoSQL
	    SQLQy = SQLQy & "," & CStr(Invoice.DetailPresentation)
	    SQLQy = SQLQy & "," & CStr(Invoice.TotalsPresentation)
	    SQLQy = SQLQy & "," & CStr(Invoice.Rollup)
	    SQLQy = SQLQy & "," & Invoice.Group_CompanyCode.VBtoSQL
	    SQLQy = SQLQy & "," & Invoice.Group_Type.VBtoSQL
	    SQLQy = SQLQy & "," & Invoice.Group_Code.VBtoSQL
	    SQLQy = SQLQy & "," & Invoice.ContractCustomer_CompanyCode.VBtoSQL
	    SQLQy = SQLQy & "," & Invoice.ContractCustomer_Code.VBtoSQL
	    ' Report receives iUnpaid, not a property of the invoice; UpdateInvoice never rewrites
	    ' this column afterwards.
	    SQLQy = SQLQy & "," & iUnpaid.VBtoSQL(GGlobal.MDB.BaseType)
	    SQLQy = SQLQy & "," & Invoice.PriceGroup.VBtoSQL(GGlobal.MDB.BaseType)
	    SQLQy = SQLQy & "," & Invoice.Adjustment.VBtoSQL(GGlobal.MDB.BaseType)
	    SQLQy = SQLQy & "," & Invoice.LimitVoucher.VBtoSQL(GGlobal.MDB.BaseType)
	    SQLQy = SQLQy & "," & CInt(Invoice.IDateMode)
	    SQLQy = SQLQy & "," & Invoice.IsAlreadySent.VBtoSQL(GGlobal.MDB.BaseType)
	    SQLQy = SQLQy & ")"
	    If GCommit Then bResult = GGlobal.MDB.BeginTransaction()
	    If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
	    If bResult And withNumberManagement = True Then
	        ' The next code keeps the first two characters as a prefix and adds one to the number
	        ' formed by the rest. For Code "IN1041", Left gives "IN", Mid$ from position 3 gives
	        ' "1041", CDbl makes 1041, and the next code is "IN1042". A tail that CDbl cannot read
	        ' as a number throws an exception instead of returning False.
	        nextCode.Value = Left(Invoice.Code.Value, 2) & CStr(CDbl(Mid$(Invoice.Code.Value, 3)) + 1)
	        ' ChangeInvoiceCode reaches neither branch because it passes withNumberManagement
	        ' False. The counters only advance for codes that came from the numbering itself.
	        If group Is Nothing Then
	            GGlobal.GII.IConfig.IInvoiceCode.Value = nextCode.Value
	            bResult = GGlobal.GII.IConfig.Update(False)
	        Else
	            bResult = GGlobal.GII.IConfig.UpdateInvoiceCode(group, nextCode, False)
	        End If
	    End If
	    ' The transaction ends after the counter update. When this method owns the transaction,
	    ' the header insert and the counter change are therefore settled together by one
	    ' EndTransaction call.
	    If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
	    If Not bResult Then
	        ' Only Class, Method and Info are filled on the shared error object, with Info set to
	        ' the company and code separated by a space. Init is not called here, unlike in the
	        ' Find methods.
	        GGlobal.GII.Error_Renamed.Class = "GMInvoice"
	        GGlobal.GII.Error_Renamed.Method = "AddNewInvoice"
	        GGlobal.GII.Error_Renamed.Info = Invoice.CompanyCode.Value & " " & Invoice.Code.Value
	    End If
	    AddNewInvoice = bResult
	End Function
	
	''<Summary>
	''Modifie une facture
	''</Summary>
	Public Function UpdateInvoice(ByRef Invoice As GInvoice, ByRef GCommit As Boolean) As Boolean
		' Rewrites every stored field of one invoice header, found by CompanyCode and Code, from
		' the object. CompanyCode, Code, CreationDate and the Report column are not in the SET
		' list, so they keep the values written by AddNewInvoice. Changing the key goes through
		' ChangeInvoiceCode.
		Dim SQLQy As String
		Dim bResult As Boolean
		
		bResult = True

        ' RoundAmount runs before the amounts are read, as in AddNewInvoice, so insert and update
        ' store amounts prepared the same way.
        Call Invoice.RoundAmount()
        SQLQy = " UPDATE Invoice SET Comment = " & Invoice.Comment.VBtoSQL
        SQLQy = SQLQy & ", ExternalRef=" & Invoice.ExternalRef.VBtoSQL
        SQLQy = SQLQy & ", IType=" & CStr(Invoice.IType)
		SQLQy = SQLQy & ", StartDate=" & Invoice.StartDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
		SQLQy = SQLQy & ", EndDate=" & Invoice.EndDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
		SQLQy = SQLQy & ", InvoiceDate=" & Invoice.InvoiceDate.DateVBtoSQL(GGlobal.MDB.BaseType)
		SQLQy = SQLQy & ", ValidationDate=" & Invoice.ValidationDate.DateVBtoSQL(GGlobal.MDB.BaseType)
		SQLQy = SQLQy & ", PaymentDate=" & Invoice.PaymentDate.DateVBtoSQL(GGlobal.MDB.BaseType)
		SQLQy = SQLQy & ", IrrecoverableDate=" & Invoice.IrrecoverableDate.DateVBtoSQL(GGlobal.MDB.BaseType)
		SQLQy = SQLQy & ", Status=" & CStr(Invoice.Status)
		SQLQy = SQLQy & ", Edit=" & Invoice.Edit.VBtoSQL(GGlobal.MDB.BaseType)
        SQLQy = SQLQy & ", SaveSaleAmount=" & Invoice.SaveSaleAmount.VBtoSQL(GGlobal.MDB.BaseType)
        SQLQy = SQLQy & ", Irrecoverable=" & Invoice.Irrecoverable.VBtoSQL(GGlobal.MDB.BaseType)
        SQLQy = SQLQy & ", CurrencyCode=" & Invoice.CurrencyCode.VBtoSQL
        SQLQy = SQLQy & ", InvoiceAmount=" & Invoice.InvoiceAmount.VBtoSQL
        SQLQy = SQLQy & ", DetailAmount=" & Invoice.DetailAmount.VBtoSQL
        SQLQy = SQLQy & ", SalePayDetailAmount=" & Invoice.SalePayDetailAmount.VBtoSQL
        SQLQy = SQLQy & ", TermPayDetailAmount=" & Invoice.TermPayDetailAmount.VBtoSQL
        SQLQy = SQLQy & ", SaleAmount=" & Invoice.SaleAmount.VBtoSQL
        SQLQy = SQLQy & ", AdjustmentAmount=" & Invoice.AdjustmentAmount.VBtoSQL
        SQLQy = SQLQy & ", InvoiceAmountTotal=" & Invoice.InvoiceAmountTotal.VBtoSQL
        SQLQy = SQLQy & ", PaymentAmountTotal=" & Invoice.PaymentAmountTotal.VBtoSQL
        SQLQy = SQLQy & ", CreditAmount=" & Invoice.CreditAmount.VBtoSQL
        SQLQy = SQLQy & ", CreditAmountRest=" & Invoice.CreditAmountRest.VBtoSQL
        SQLQy = SQLQy & ", PaymentAmountRest=" & Invoice.PaymentAmountRest.VBtoSQL
        SQLQy = SQLQy & ", ContractDiscount=" & Invoice.ContractDiscount.VBtoSQL
        SQLQy = SQLQy & ", ExtraDiscount=" & Invoice.ExtraDiscount.VBtoSQL
        SQLQy = SQLQy & ", TaxAmount=" & Invoice.TaxAmount.VBtoSQL
        SQLQy = SQLQy & ", InformationAmount=" & Invoice.InformationAmount.VBtoSQL
        SQLQy = SQLQy & ", TaxInformationAmount=" & Invoice.TaxInformationAmount.VBtoSQL
        SQLQy = SQLQy & ", MoreInfo=" & Invoice.MoreInfo.VBtoSQL(GGlobal.MDB.BaseType)
        SQLQy = SQLQy & ", EDComment=" & Invoice.EDComment.VBtoSQL
        SQLQy = SQLQy & ", PartialPayment=" & Invoice.PartialPayment.VBtoSQL
        SQLQy = SQLQy & ", PPComment=" & Invoice.PPComment.VBtoSQL
        SQLQy = SQLQy & ", DetailPresentation=" & CStr(Invoice.DetailPresentation)
        SQLQy = SQLQy & ", TotalsPresentation=" & CStr(Invoice.TotalsPresentation)
        SQLQy = SQLQy & ", Rollup=" & CStr(Invoice.Rollup)
        SQLQy = SQLQy & ", Group_CompanyCode=" & Invoice.Group_CompanyCode.VBtoSQL
        SQLQy = SQLQy & ", Group_Type=" & Invoice.Group_Type.VBtoSQL
        SQLQy = SQLQy & ", Group_Code=" & Invoice.Group_Code.VBtoSQL
        SQLQy = SQLQy & ", ContractCustomer_CompanyCode=" & Invoice.ContractCustomer_CompanyCode.VBtoSQL
        SQLQy = SQLQy & ", ContractCustomer_Code=" & Invoice.ContractCustomer_Code.VBtoSQL
        SQLQy = SQLQy & ", PriceGroup=" & Invoice.PriceGroup.VBtoSQL(GGlobal.MDB.BaseType)
        SQLQy = SQLQy & ", Adjustment=" & Invoice.Adjustment.VBtoSQL(GGlobal.MDB.BaseType)
        SQLQy = SQLQy & ", LimitVoucher=" & Invoice.LimitVoucher.VBtoSQL(GGlobal.MDB.BaseType)
        SQLQy = SQLQy & ", IDateMode=" & CInt(Invoice.IDateMode)
        SQLQy = SQLQy & ", BAlreadySent=" & Invoice.IsAlreadySent.VBtoSQL(GGlobal.MDB.BaseType)
        ' Only the key identifies the row. Every other listed column is overwritten from the
        ' object, so fields the caller did not load are written back with whatever the object
        ' holds.
        SQLQy = SQLQy & " WHERE CompanyCode " & Invoice.CompanyCode.VBtoSQLEgal
		SQLQy = SQLQy & " AND Code " & Invoice.Code.VBtoSQLEgal
		If GCommit Then bResult = GGlobal.MDB.BeginTransaction
        If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
        If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
        If Not bResult Then
            GGlobal.GII.Error_Renamed.Class = "GMInvoice"
            GGlobal.GII.Error_Renamed.Method = "UpdateInvoice"
            GGlobal.GII.Error_Renamed.Info = Invoice.CompanyCode.Value & " " & Invoice.Code.Value
        End If
        UpdateInvoice = bResult
    End Function
	
	''<Summary>
	''Supprime une facture
	''</Summary>
	Public Function DeleteInvoice(ByRef Invoice As GInvoice, ByRef GCommit As Boolean) As Boolean
		' Removes an invoice with its child rows in this order: detail lines, sale payment lines,
		' information lines, vouchers and ride links when they apply, then the header. Children go
		' first so no child row is left naming a header that no longer exists. Each step runs only
		' if every earlier one succeeded. Adjustment operations linked to the invoice are not
		' changed here; UnInvoicingAdjustmentOperation clears those links.
		Dim SQLQy As String
		Dim bResult As Boolean
		
		bResult = True
		If GCommit Then bResult = GGlobal.MDB.BeginTransaction()
		If bResult Then
			SQLQy = "DELETE FROM InvoiceDetail "
			SQLQy = SQLQy & " WHERE CompanyCode " & Invoice.CompanyCode.VBtoSQLEgal
			SQLQy = SQLQy & " AND Invoice_Code " & Invoice.Code.VBtoSQLEgal
            bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
        End If
        If bResult Then
            SQLQy = "DELETE FROM SalePaymentDetail"
            SQLQy = SQLQy & " WHERE CompanyCode " & Invoice.CompanyCode.VBtoSQLEgal
            SQLQy = SQLQy & " AND Invoice_Code " & Invoice.Code.VBtoSQLEgal
            bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
        End If
        If bResult Then
            SQLQy = "DELETE FROM InformationDetail"
            SQLQy = SQLQy & " WHERE CompanyCode " & Invoice.CompanyCode.VBtoSQLEgal
            SQLQy = SQLQy & " AND Invoice_Code " & Invoice.Code.VBtoSQLEgal
            bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
        End If
        ' Which optional tables are cleared depends on the object's LimitVoucher and IType, not on
        ' the database. The object should therefore come from FindInvoice or carry the same values
        ' as the stored row.
        If bResult And Invoice.LimitVoucher.Value = True Then
            SQLQy = "DELETE FROM InvoiceVoucher"
            SQLQy = SQLQy & " WHERE CompanyCode" & Invoice.CompanyCode.VBtoSQLEgal
            SQLQy = SQLQy & " AND Invoice_Code" & Invoice.Code.VBtoSQLEgal
            bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
        End If
        If bResult And Invoice.IType = GDeclaration.EInvoiceType.EITRide Then
            SQLQy = "DELETE FROM InvoiceRide"
            SQLQy = SQLQy & " WHERE CompanyCode " & Invoice.CompanyCode.VBtoSQLEgal
            SQLQy = SQLQy & " AND Invoice_Code " & Invoice.Code.VBtoSQLEgal
            bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
        End If
        If bResult Then
            SQLQy = "DELETE FROM Invoice"
            SQLQy = SQLQy & " WHERE CompanyCode " & Invoice.CompanyCode.VBtoSQLEgal
            SQLQy = SQLQy & " AND Code " & Invoice.Code.VBtoSQLEgal
            bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
        End If
        If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
        If Not bResult Then
            GGlobal.GII.Error_Renamed.Class = "GMInvoice"
            GGlobal.GII.Error_Renamed.Method = "DeleteInvoice"
            GGlobal.GII.Error_Renamed.Info = Invoice.CompanyCode.Value & " " & Invoice.Code.Value
        End If
        DeleteInvoice = bResult
    End Function
	
	''<Summary>
	''Recherche une facture
	''</Summary>
	Public Function FindInvoice(ByRef CompanyCode As GBasic.GBString, ByRef Code As GBasic.GBString, ByRef Invoice As GInvoice) As Boolean
        ' Loads one invoice by company and code into the object passed in. Exactly one row must
        ' match. Zero rows, or more than one, register EFindInvoice on the shared error object,
        ' return False, and leave the object as it was. For a row with LimitVoucher set, the
        ' voucher list is loaded too, so InvoiceVouchers is filled only for such invoices.
        Dim MyResult As GBasic.GMDBResultSet
		Dim SQLQy As String
		Dim bResult As Boolean
		Dim NbLines As Integer
		
		MyResult = Nothing
		
		bResult = True
        SQLQy = " SELECT CompanyCode,Code,IType,Comment,ExternalRef,CreationDate,StartDate,EndDate,"
        SQLQy = SQLQy & "InvoiceDate,ValidationDate,PaymentDate,IrrecoverableDate,Status,Edit,"
        SQLQy = SQLQy & "Irrecoverable,CurrencyCode,SaveSaleAmount,DetailAmount,SalePayDetailAmount,"
        SQLQy = SQLQy & "TermPayDetailAmount,InvoiceAmount,TaxAmount,SaleAmount,AdjustmentAmount,"
        SQLQy = SQLQy & "InvoiceAmountTotal,PaymentAmountTotal,CreditAmount,CreditAmountRest,"
        SQLQy = SQLQy & "PaymentAmountRest,ContractDiscount,InformationAmount,TaxInformationAmount,MoreInfo,"
		SQLQy = SQLQy & "ExtraDiscount,EDComment,PartialPayment,PPComment,DetailPresentation,"
		SQLQy = SQLQy & "TotalsPresentation,Rollup,Group_CompanyCode,Group_Type,Group_Code,"
        SQLQy = SQLQy & "ContractCustomer_CompanyCode,ContractCustomer_Code,PriceGroup,Adjustment"
        SQLQy = SQLQy & ", LimitVoucher, IDateMode, BAlreadySent"
        SQLQy = SQLQy & " FROM Invoice"
		SQLQy = SQLQy & " WHERE CompanyCode " & CompanyCode.VBtoSQLEgal
		SQLQy = SQLQy & " AND Code " & Code.VBtoSQLEgal
		' ExecuteQueryWithResult returns both the result set and its row count, and the count
		' drives the exactly-one rule.
		bResult = GGlobal.MDB.ExecuteQueryWithResult(SQLQy, MyResult, NbLines)
		If bResult Then
			If NbLines = 1 Then
                InitInvoice(MyResult, Invoice)
                ' Vouchers are read in a second query after InitInvoice has set Code and
                ' LimitVoucher, which both this test and the voucher query need.
                If Invoice.LimitVoucher.Value = True Then LoadAllInvoiceVouchers(Invoice)
            Else
				Call GGlobal.GII.Error_Renamed.Init(GGlobal.MMessage, GData.GDeclaration.EGEDatabase, Error_Renamed.EFindInvoice, GBasic.EErrorLevel.EError, "GMInvoice", "FindInvoice", CompanyCode.Value & " " & Code.Value, "", 0, "")
				bResult = False
			End If
		End If
		MyResult.Close()
		FindInvoice = bResult
	End Function
	
	''' <summary>
	''' Returns every invoice of one contract customer, in the order the database gives, since there
	''' is no ORDER BY. The result is Nothing when the query fails and an empty list when it
	''' succeeds with no rows, so callers test for Nothing before counting. Unlike FindInvoice,
	''' vouchers are not loaded for these objects.
	''' </summary>
	Public Function GetAllInvoices(ByVal ContractCustomer As GData.GContractCustomer) As System.Collections.Generic.List(Of GInvoice)
		Dim MyResult As GBasic.GMDBResultSet = Nothing
		Dim SQLQy As String
		Dim bResult As Boolean
        Dim ListInvoices As System.Collections.Generic.List(Of GInvoice) = Nothing

        SQLQy = " SELECT CompanyCode,Code,IType,Comment,ExternalRef,CreationDate,StartDate,EndDate,"
        SQLQy = SQLQy & "InvoiceDate,ValidationDate,PaymentDate,IrrecoverableDate,Status,Edit,"
        SQLQy = SQLQy & "Irrecoverable,CurrencyCode,SaveSaleAmount,DetailAmount,SalePayDetailAmount,"
        SQLQy = SQLQy & "TermPayDetailAmount,InvoiceAmount,TaxAmount,SaleAmount,AdjustmentAmount,"
        SQLQy = SQLQy & "InvoiceAmountTotal,PaymentAmountTotal,CreditAmount,CreditAmountRest,"
        SQLQy = SQLQy & "PaymentAmountRest,ContractDiscount,InformationAmount,TaxInformationAmount,MoreInfo,"
        SQLQy = SQLQy & "ExtraDiscount,EDComment,PartialPayment,PPComment,DetailPresentation,"
        SQLQy = SQLQy & "TotalsPresentation,Rollup,Group_CompanyCode,Group_Type,Group_Code,"
        SQLQy = SQLQy & "ContractCustomer_CompanyCode,ContractCustomer_Code,PriceGroup,Adjustment"
        SQLQy = SQLQy & ", LimitVoucher, IDateMode, BAlreadySent"
        SQLQy = SQLQy & " FROM Invoice"
        SQLQy = SQLQy & " WHERE ContractCustomer_CompanyCode " & ContractCustomer.CompanyCode.VBtoSQLEgal
        SQLQy = SQLQy & " AND ContractCustomer_Code " & ContractCustomer.Code.VBtoSQLEgal

        Dim NbLines As Integer
        bResult = GGlobal.MDB.ExecuteQueryWithResult(SQLQy, MyResult, NbLines)
        If bResult Then
            ListInvoices = New System.Collections.Generic.List(Of GInvoice)
            ' Rows are read until EOF rather than by the NbLines count. Each row gets a fresh
            ' GInvoice, so list items never share wrapper objects.
            Do While MyResult.EOF = False
                Dim Invoice As New GInvoice
                InitInvoice(MyResult, Invoice)
                ListInvoices.Add(Invoice)
                MyResult.MoveNext()
            Loop
            MyResult.Close()
        End If
        Return ListInvoices
    End Function


    ''' <summary>
    ''' Same shape as GetAllInvoices, narrowed to the customer's invoices whose status is not
    ''' EISStandard, whose InvoiceAmount is above zero, and whose code appears in no PaymentInvoice
    ''' row of the customer's company. An invoice of 120 linked to any PaymentInvoice row is left
    ''' out whatever amount that link covers. An invoice of 0 or less is never listed.
    ''' </summary>
    Public Function GetAllInvoicesUnpaid(ByVal ContractCustomer As GData.GContractCustomer) As System.Collections.Generic.List(Of GInvoice)
        Dim MyResult As GBasic.GMDBResultSet = Nothing
        Dim SQLQy As String
        Dim bResult As Boolean
        Dim ListInvoices As System.Collections.Generic.List(Of GInvoice) = Nothing

        SQLQy = " SELECT CompanyCode,Code,IType,Comment,ExternalRef,CreationDate,StartDate,EndDate,"
        SQLQy = SQLQy & "InvoiceDate,ValidationDate,PaymentDate,IrrecoverableDate,Status,Edit,"
        SQLQy = SQLQy & "Irrecoverable,CurrencyCode,SaveSaleAmount,DetailAmount,SalePayDetailAmount,"
        SQLQy = SQLQy & "TermPayDetailAmount,InvoiceAmount,TaxAmount,SaleAmount,AdjustmentAmount,"
        SQLQy = SQLQy & "InvoiceAmountTotal,PaymentAmountTotal,CreditAmount,CreditAmountRest,"
        SQLQy = SQLQy & "PaymentAmountRest,ContractDiscount,InformationAmount,TaxInformationAmount,MoreInfo,"
        SQLQy = SQLQy & "ExtraDiscount,EDComment,PartialPayment,PPComment,DetailPresentation,"
        SQLQy = SQLQy & "TotalsPresentation,Rollup,Group_CompanyCode,Group_Type,Group_Code,"
        SQLQy = SQLQy & "ContractCustomer_CompanyCode,ContractCustomer_Code,PriceGroup,Adjustment"
        SQLQy = SQLQy & ", LimitVoucher, IDateMode, BAlreadySent"
        SQLQy = SQLQy & " FROM Invoice"
        SQLQy = SQLQy & " WHERE ContractCustomer_CompanyCode " & ContractCustomer.CompanyCode.VBtoSQLEgal
        SQLQy = SQLQy & " AND ContractCustomer_Code " & ContractCustomer.Code.VBtoSQLEgal
        SQLQy = SQLQy & " AND Status<>" & GDeclaration.EInvoiceStatus.EISStandard
        SQLQy = SQLQy & " AND InvoiceAmount > 0"
        ' The subquery matches on Invoice_Code within the customer's company only. The exclusion
        ' is therefore by code and company, not by customer.
        SQLQy = SQLQy & " AND Code NOT IN( SELECT Invoice_Code FROM PaymentInvoice WHERE CompanyCode" & ContractCustomer.CompanyCode.VBtoSQLEgal & ")"

        Dim NbLines As Integer
        bResult = GGlobal.MDB.ExecuteQueryWithResult(SQLQy, MyResult, NbLines)
        If bResult Then
            ListInvoices = New System.Collections.Generic.List(Of GInvoice)
            Do While MyResult.EOF = False
                Dim Invoice As New GInvoice
                InitInvoice(MyResult, Invoice)
                ListInvoices.Add(Invoice)
                MyResult.MoveNext()
            Loop
            MyResult.Close()
        End If
        Return ListInvoices
    End Function

    ''<Summary>
	''Recherche une facture
	''</Summary>
	Public Function FindControlInvoiceWithContractCustomer(ByRef CCCompanyCode As GBasic.GBString, ByRef CCCode As GBasic.GBString, ByRef group As GData.GGroup, ByRef InvType As GDeclaration.EInvoiceType, ByRef Invoice As GInvoice) As Boolean
		' Looks for the single invoice of a customer that has status EISStandard and type InvType,
		' limited to one group when group is not Nothing. Exactly one match fills the object and,
		' for LimitVoucher invoices, its vouchers. No match or several matches register
		' EFindControlInvoiceWithContractCustomer and return False. For example, with group
		' Nothing, two such invoices in different groups make the call fail.
		Dim MyResult As GBasic.GMDBResultSet = Nothing
		Dim SQLQy As String
		Dim bResult As Boolean
		Dim NbLines As Integer
		
		bResult = True
        SQLQy = " SELECT CompanyCode,Code,IType,Comment,ExternalRef,CreationDate,StartDate,EndDate,"
        SQLQy = SQLQy & " InvoiceDate,ValidationDate,PaymentDate,IrrecoverableDate,Status,Edit,"
        SQLQy = SQLQy & " Irrecoverable,CurrencyCode,SaveSaleAmount,DetailAmount,SalePayDetailAmount,"
        SQLQy = SQLQy & " TermPayDetailAmount,InvoiceAmount,TaxAmount,SaleAmount,AdjustmentAmount,"
        SQLQy = SQLQy & " InvoiceAmountTotal,PaymentAmountTotal,CreditAmount,CreditAmountRest,"
        SQLQy = SQLQy & " PaymentAmountRest,ContractDiscount,InformationAmount,TaxInformationAmount,"
        SQLQy = SQLQy & " MoreInfo,ExtraDiscount,EDComment,PartialPayment,PPComment,DetailPresentation,"
        SQLQy = SQLQy & " TotalsPresentation,Rollup,Group_CompanyCode,Group_Type,Group_Code,"
        SQLQy = SQLQy & " ContractCustomer_CompanyCode,ContractCustomer_Code,PriceGroup,Adjustment,"
        ' IDateMode and LimitVoucher are listed in a different order than in the other invoice
        ' queries. InitInvoice reads columns by name, so the order does not matter.
        SQLQy = SQLQy & " IDateMode, LimitVoucher, BAlreadySent"
        SQLQy = SQLQy & " FROM Invoice"
        SQLQy = SQLQy & " WHERE ContractCustomer_CompanyCode " & CCCompanyCode.VBtoSQLEgal
        SQLQy = SQLQy & " AND ContractCustomer_Code " & CCCode.VBtoSQLEgal
		' A Nothing group drops all three group tests, so invoices of every group count toward the
		' one-row rule.
		If group IsNot Nothing Then
			SQLQy = SQLQy & " AND Group_CompanyCode " & group.CompanyCode.VBtoSQLEgal
			SQLQy = SQLQy & " AND Group_Type " & group.GroupType_Code.VBtoSQLEgal
			SQLQy = SQLQy & " AND Group_Code " & group.Code.VBtoSQLEgal
		End If
		SQLQy = SQLQy & " AND (Status=" & GDeclaration.EInvoiceStatus.EISStandard & ")"
		SQLQy = SQLQy & " AND (IType=" & CStr(InvType) & ")"
		bResult = GGlobal.MDB.ExecuteQueryWithResult(SQLQy, MyResult, NbLines)
		If bResult Then
			If NbLines = 1 Then
                InitInvoice(MyResult, Invoice)
                If Invoice.LimitVoucher.Value = True Then LoadAllInvoiceVouchers(Invoice)
            Else
				Call GGlobal.GII.Error_Renamed.Init(GGlobal.MMessage, GData.GDeclaration.EGEDatabase, Error_Renamed.EFindControlInvoiceWithContractCustomer, GBasic.EErrorLevel.EError, "GMTicketInvoice", "FindInvoiceWithContractCustomer", CCCompanyCode.Value & " " & CCCode.Value, "", 0, "")
				bResult = False
			End If
		End If
		MyResult.Close()
		FindControlInvoiceWithContractCustomer = bResult
    End Function

    ''' <summary>
    ''' List form of the previous lookup: every EISStandard invoice of the customer, of any type,
    ''' optionally limited to one group. It returns Nothing on query failure and an empty list when
    ''' nothing matches, and it does not load vouchers. The result set is closed only if the query
    ''' produced one.
    ''' </summary>
    Public Function FindAllControlInvoicesWithContractCustomer(ByVal CCCompanyCode As GBasic.GBString, ByVal CCCode As GBasic.GBString, ByVal group As GData.GGroup) As System.Collections.Generic.List(Of GInvoice)
        Dim MyResult As GBasic.GMDBResultSet = Nothing
        Dim SQLQy As String
        Dim NbLines As Integer

        SQLQy = " SELECT CompanyCode,Code,IType,Comment,ExternalRef,CreationDate,StartDate,EndDate,"
        SQLQy = SQLQy & " InvoiceDate,ValidationDate,PaymentDate,IrrecoverableDate,Status,Edit,"
        SQLQy = SQLQy & " Irrecoverable,CurrencyCode,SaveSaleAmount,DetailAmount,SalePayDetailAmount,"
        SQLQy = SQLQy & " TermPayDetailAmount,InvoiceAmount,TaxAmount,SaleAmount,AdjustmentAmount,"
        SQLQy = SQLQy & " InvoiceAmountTotal,PaymentAmountTotal,CreditAmount,CreditAmountRest,"
        SQLQy = SQLQy & " PaymentAmountRest,ContractDiscount,InformationAmount,TaxInformationAmount,"
        SQLQy = SQLQy & " MoreInfo,ExtraDiscount,EDComment,PartialPayment,PPComment,DetailPresentation,"
        SQLQy = SQLQy & " TotalsPresentation,Rollup,Group_CompanyCode,Group_Type,Group_Code,"
        SQLQy = SQLQy & " ContractCustomer_CompanyCode,ContractCustomer_Code,PriceGroup,Adjustment,"
        SQLQy = SQLQy & " IDateMode, LimitVoucher, BAlreadySent"
        SQLQy = SQLQy & " FROM Invoice"
        SQLQy = SQLQy & " WHERE ContractCustomer_CompanyCode " & CCCompanyCode.VBtoSQLEgal
        SQLQy = SQLQy & " AND ContractCustomer_Code " & CCCode.VBtoSQLEgal
        If group IsNot Nothing Then
            SQLQy = SQLQy & " AND Group_CompanyCode " & group.CompanyCode.VBtoSQLEgal
            SQLQy = SQLQy & " AND Group_Type " & group.GroupType_Code.VBtoSQLEgal
            SQLQy = SQLQy & " AND Group_Code " & group.Code.VBtoSQLEgal
        End If
        SQLQy = SQLQy & " AND (Status=" & GDeclaration.EInvoiceStatus.EISStandard & ")"
        Dim bResult As Boolean = GGlobal.MDB.ExecuteQueryWithResult(SQLQy, MyResult, NbLines)
        Dim AllInvoices As System.Collections.Generic.List(Of GInvoice) = Nothing
        If bResult Then
            AllInvoices = New System.Collections.Generic.List(Of GInvoice)
            Do While MyResult.EOF = False
                Dim Invoice As New GInvoice
                InitInvoice(MyResult, Invoice)
                AllInvoices.Add(Invoice)
                MyResult.MoveNext()
            Loop
        End If
        If MyResult IsNot Nothing Then MyResult.Close()
        Return AllInvoices
    End Function

	
	''<Summary>
	''Ajoute une ligne de detail de facture
	''</Summary>
	Public Function AddNewInvoiceDetail(ByRef InvoiceDetail As GInvoiceDetail, ByRef GCommit As Boolean) As Boolean
		' Inserts one detail line of an invoice. Num and IDType are written as plain numbers, and
		' Num is taken from the caller as is; nothing here checks that it is free or that the
		' header exists. The line belongs to its invoice only through CompanyCode and
		' Invoice_Code, which ChangeInvoiceCode and DeleteInvoice use to move or remove it.
		Dim SQLQy As String
		Dim bResult As Boolean
		
		bResult = True
		SQLQy = " INSERT INTO InvoiceDetail (CompanyCode,Invoice_Code,Num,AccountingDate,OperationDate,Reference,Label,"
		SQLQy = SQLQy & " Quantity,UnitPrice,TaxRate,Amount,Voucher,PriceGroup_CompanyCode,PriceGroup_Code,IDType)"
		SQLQy = SQLQy & " VALUES (" & InvoiceDetail.CompanyCode.VBtoSQL
		SQLQy = SQLQy & "," & InvoiceDetail.Invoice_Code.VBtoSQL
		SQLQy = SQLQy & "," & CStr(InvoiceDetail.Num)
		SQLQy = SQLQy & "," & InvoiceDetail.AccountingDate.DateVBtoSQL(GGlobal.MDB.BaseType)
		SQLQy = SQLQy & "," & InvoiceDetail.OperationDate.DateVBtoSQL(GGlobal.MDB.BaseType)
		SQLQy = SQLQy & "," & InvoiceDetail.Reference.VBtoSQL
		SQLQy = SQLQy & "," & InvoiceDetail.Label.VBtoSQL
		SQLQy = SQLQy & "," & InvoiceDetail.Quantity.VBtoSQL
		SQLQy = SQLQy & "," & InvoiceDetail.UnitPrice.VBtoSQL
		SQLQy = SQLQy & "," & InvoiceDetail.TaxRate.VBtoSQL
		SQLQy = SQLQy & "," & InvoiceDetail.Amount.VBtoSQL
		SQLQy = SQLQy & "," & InvoiceDetail.Voucher.VBtoSQL
		SQLQy = SQLQy & "," & InvoiceDetail.PriceGroup_CompanyCode.VBtoSQL
		SQLQy = SQLQy & "," & InvoiceDetail.PriceGroup_Code.VBtoSQL
		SQLQy = SQLQy & "," & CStr(InvoiceDetail.IDType)
		SQLQy = SQLQy & ")"
		If GCommit Then bResult = GGlobal.MDB.BeginTransaction()
		If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
		If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
		If Not bResult Then
			GGlobal.GII.Error_Renamed.Class = "GMInvoice"
			GGlobal.GII.Error_Renamed.Method = "AddNewInvoiceDetail"
			' The error info names company, invoice code and line number, so the failing line can
			' be told apart from others of the same invoice.
			GGlobal.GII.Error_Renamed.Info = InvoiceDetail.CompanyCode.Value & " " & InvoiceDetail.Invoice_Code.Value & " " & CStr(InvoiceDetail.Num)
		End If
		AddNewInvoiceDetail = bResult
	End Function
	
	''<Summary>
	''Supprime les lignes detail d'une facture
	''</Summary>
	Public Function DeleteAllInvoiceDetail(ByRef Invoice As GInvoice, ByRef GCommit As Boolean) As Boolean
		' Removes every detail line of one invoice. The header, sale payment lines and information
		' lines stay in place.
		Dim SQLQy As String
		Dim bResult As Boolean
		
		' SQLQy is set to empty so it is assigned on every path. When BeginTransaction fails it
		' stays empty, but ExecuteQuery is skipped because bResult is then False.
		SQLQy = ""
		
		bResult = True
		If GCommit Then bResult = GGlobal.MDB.BeginTransaction()
		If bResult Then
			SQLQy = "DELETE FROM InvoiceDetail"
			SQLQy = SQLQy & " WHERE CompanyCode " & Invoice.CompanyCode.VBtoSQLEgal
			SQLQy = SQLQy & " AND Invoice_Code " & Invoice.Code.VBtoSQLEgal
		End If
		If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
		If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
		If Not bResult Then
			GGlobal.GII.Error_Renamed.Class = "GMInvoice"
			GGlobal.GII.Error_Renamed.Method = "DeleteAllInvoiceDetail"
			GGlobal.GII.Error_Renamed.Info = Invoice.CompanyCode.Value & " " & Invoice.Code.Value
		End If
		DeleteAllInvoiceDetail = bResult
	End Function
	
	
	''<Summary>
	''Recherche la config de facturation
	''</Summary>
	Public Function FindConfig(ByRef CompanyCode As GBasic.GBString, ByRef InvoiceConfig As GIConfig) As Boolean
		' Fills an invoicing configuration object from the single Config row of a company. A row
		' count other than one registers EFindConfig and returns False. BottomMargin and Logo are
		' assigned only when their column is not NULL, so a NULL leaves the value the object
		' already held. The logo replacement below runs after the read whether or not the row was
		' found.
		Dim MyResult As GBasic.GMDBResultSet = Nothing
		Dim bResult As Boolean
		Dim SQLQy As String
		Dim NbLines As Integer
		
		bResult = True
        SQLQy = "SELECT CompanyCode,IInvoiceModel,ICompanyPresentation, IContractCustomerPresentation,IDetailPresentation,"
        SQLQy = SQLQy & "ITotalsPresentation, ITotalsCarryOver, IRollup,IMoreInfo,IInvoiceCode,IPaymentCode,ICreditCode,"
        SQLQy = SQLQy & "IComment,IAccount_CompanyCode,IAccount_Code,NullInvoice,TaxCashing,Duplicate, ShowNegativeAmount"
        ' BottomMargin is written in brackets in every Config statement in this class. FindConfig,
        ' AddNewConfig and UpdateConfig must change together if that column changes.
        SQLQy = SQLQy & ",[BottomMargin], MailFrom, MailBody, Logo, DunningPrinter, StoreInvoice, StoreFolder"
        SQLQy = SQLQy & " FROM Config"
        SQLQy = SQLQy & " WHERE CompanyCode " & CompanyCode.VBtoSQLEgal

        bResult = GGlobal.MDB.ExecuteQueryWithResult(SQLQy, MyResult, NbLines)
		If bResult Then
			If NbLines <> 1 Then
				Call GGlobal.GII.Error_Renamed.Init(GGlobal.MMessage, GData.GDeclaration.EGEDatabase, Error_Renamed.EFindConfig, GBasic.EErrorLevel.EError, "GMInvoice", "FindConfig", InvoiceConfig.CompanyCode.Value, "", 0, "")
				bResult = False
			Else
                InvoiceConfig.CompanyCode.SQLToVB((MyResult.rdoColumns("CompanyCode").Value))
                InvoiceConfig.IInvoiceModel.SQLToVB(MyResult.rdoColumns("IInvoiceModel").Value)
                ' The presentation settings, IRollup and NullInvoice are assigned straight from
                ' the column value. With Option Strict Off the stored number is converted to the
                ' field's type at run time, and a NULL there raises an exception.
                InvoiceConfig.ICompanyPresentation = MyResult.rdoColumns("ICompanyPresentation").Value
                InvoiceConfig.IContractCustomerPresentation = MyResult.rdoColumns("IContractCustomerPresentation").Value
                InvoiceConfig.IDetailPresentation = MyResult.rdoColumns("IDetailPresentation").Value
                InvoiceConfig.ITotalsPresentation = MyResult.rdoColumns("ITotalsPresentation").Value
                ' Wrappers converted with GGlobal.MDB.BaseType, such as ITotalsCarryOver,
                ' IMoreInfo, TaxCashing, ShowNegativeAmount and StoreInvoice, receive the database
                ' type along with the column. This is the same form the GBBoolean values use
                ' elsewhere in this class.
                InvoiceConfig.ITotalsCarryOver.SQLToVB(MyResult.rdoColumns("ITotalsCarryOver"), GGlobal.MDB.BaseType)
                InvoiceConfig.IRollup = MyResult.rdoColumns("IRollup").Value
                InvoiceConfig.IMoreInfo.SQLToVB(MyResult.rdoColumns("IMoreInfo"), GGlobal.MDB.BaseType)

                InvoiceConfig.IInvoiceCode.SQLToVB(MyResult.rdoColumns("IInvoiceCode").Value)
                InvoiceConfig.IPaymentCode.SQLToVB(MyResult.rdoColumns("IPaymentCode").Value)
                InvoiceConfig.ICreditCode.SQLToVB(MyResult.rdoColumns("ICreditCode").Value)
                InvoiceConfig.IComment.SQLToVB(MyResult.rdoColumns("IComment").Value)
                InvoiceConfig.IAccount_CompanyCode.SQLToVB(MyResult.rdoColumns("IAccount_CompanyCode").Value)
                InvoiceConfig.IAccount_Code.SQLToVB(MyResult.rdoColumns("IAccount_Code").Value)
                InvoiceConfig.NullInvoice = MyResult.rdoColumns("NullInvoice").Value
                InvoiceConfig.TaxCashing.SQLToVB(MyResult.rdoColumns("TaxCashing"), GGlobal.MDB.BaseType)
                InvoiceConfig.Duplicate.SQLToVB(MyResult.rdoColumns("Duplicate").Value)
                InvoiceConfig.ShowNegativeAmount.SQLToVB(MyResult.rdoColumns("ShowNegativeAmount"), GGlobal.MDB.BaseType)
                If Not IsDBNull(MyResult.rdoColumns("BottomMargin").Value) Then _
                    InvoiceConfig.BottomMargin = MyResult.rdoColumns("BottomMargin").Value

                InvoiceConfig.MailFrom.SQLToVB(MyResult.rdoColumns("MailFrom").Value)
                InvoiceConfig.MailBody.SQLToVB(MyResult.rdoColumns("MailBody").Value)

                If Not IsDBNull(MyResult.rdoColumns("Logo").Value) Then _
                    InvoiceConfig.Logo = MyResult.rdoColumns("Logo").Value

                InvoiceConfig.DunningPrinter.SQLToVB(MyResult.rdoColumns("DunningPrinter").Value)
                InvoiceConfig.StoreInvoice.SQLToVB(MyResult.rdoColumns("StoreInvoice").Value, GGlobal.MDB.BaseType)
                InvoiceConfig.StoreFolder.SQLToVB(MyResult.rdoColumns("StoreFolder").Value)
			End If
		End If
        ' When no logo is stored (no value, or zero bytes), the blank bitmap picture\blanc.bmp
        ' under G7Path is loaded, turned into bytes and saved with Update, so later reads find a
        ' stored logo. Reading raises an exception if the file is missing.
        If InvoiceConfig.Logo Is Nothing OrElse InvoiceConfig.Logo.Length = 0 Then
            Dim ImgLogo As System.Drawing.Image = System.Drawing.Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(GBasicGBGlobal_definst.GB.G7Path + "\picture\blanc.bmp")))
            InvoiceConfig.Logo = GBasicGBGlobal_definst.GB.ImageToBytes(ImgLogo)
            ' Only the byte copy is kept.
            ImgLogo.Dispose()

            ' The result of Update does not change bResult, so FindConfig's return value reflects
            ' only the read.
            InvoiceConfig.Update(False)
        End If
        FindConfig = bResult
    End Function
	
    ''<Summary>
    ''Ajoute une config de facturation
    ''</Summary>
    Public Function AddNewConfig(ByRef InvoiceConfig As GIConfig, ByRef GCommit As Boolean) As Boolean
        ' Inserts the company's Config row with every setting except Logo, then stores Logo
        ' separately through UpdateBlob on the row just inserted, since the image bytes are not
        ' part of the SQL text. When Logo is Nothing no blob is written. Both steps fall under one
        ' EndTransaction call with their combined outcome when GCommit is True.
        Dim SQLQy As String
        Dim bResult As Boolean

        bResult = True
        SQLQy = "INSERT INTO Config (CompanyCode,"
        SQLQy = SQLQy & " IInvoiceModel,ICompanyPresentation, IContractCustomerPresentation,IDetailPresentation,ITotalsPresentation, ITotalsCarryOver,"
        SQLQy = SQLQy & "  IRollup, IMoreInfo,IInvoiceCode,IPaymentCode,ICreditCode,IComment,IAccount_CompanyCode,IAccount_Code,NullInvoice,TaxCashing,Duplicate,"
        SQLQy = SQLQy & "ShowNegativeAmount,[BottomMargin], MailFrom, MailBody,DunningPrinter, StoreInvoice, StoreFolder)"
        SQLQy = SQLQy & " VALUES (" & InvoiceConfig.CompanyCode.VBtoSQL
        SQLQy = SQLQy & "," & InvoiceConfig.IInvoiceModel.VBtoSQL
        SQLQy = SQLQy & "," & CStr(InvoiceConfig.ICompanyPresentation)
        SQLQy = SQLQy & "," & CStr(InvoiceConfig.IContractCustomerPresentation)
        SQLQy = SQLQy & "," & CStr(InvoiceConfig.IDetailPresentation)
        SQLQy = SQLQy & "," & CStr(InvoiceConfig.ITotalsPresentation)
        SQLQy = SQLQy & "," & InvoiceConfig.ITotalsCarryOver.VBtoSQL(GGlobal.MDB.BaseType)
        SQLQy = SQLQy & "," & CStr(InvoiceConfig.IRollup)
        SQLQy = SQLQy & "," & InvoiceConfig.IMoreInfo.VBtoSQL(GGlobal.MDB.BaseType)
        SQLQy = SQLQy & "," & InvoiceConfig.IInvoiceCode.VBtoSQL
        SQLQy = SQLQy & "," & InvoiceConfig.IPaymentCode.VBtoSQL
        SQLQy = SQLQy & "," & InvoiceConfig.ICreditCode.VBtoSQL
        SQLQy = SQLQy & "," & InvoiceConfig.IComment.VBtoSQL
        SQLQy = SQLQy & "," & InvoiceConfig.IAccount_CompanyCode.VBtoSQL
        SQLQy = SQLQy & "," & InvoiceConfig.IAccount_Code.VBtoSQL
        SQLQy = SQLQy & "," & CStr(InvoiceConfig.NullInvoice)
        SQLQy = SQLQy & "," & InvoiceConfig.TaxCashing.VBtoSQL(GGlobal.MDB.BaseType)
        SQLQy = SQLQy & "," & InvoiceConfig.Duplicate.VBtoSQL
        SQLQy = SQLQy & "," & InvoiceConfig.ShowNegativeAmount.VBtoSQL(GGlobal.MDB.BaseType)
        SQLQy = SQLQy & "," & InvoiceConfig.BottomMargin.ToString
        SQLQy = SQLQy & "," & InvoiceConfig.MailFrom.VBtoSQL
        SQLQy = SQLQy & "," & InvoiceConfig.MailBody.VBtoSQL
        SQLQy = SQLQy & "," & InvoiceConfig.DunningPrinter.VBtoSQL
        SQLQy = SQLQy & "," & InvoiceConfig.StoreInvoice.VBtoSQL(GGlobal.MDB.BaseType)
        SQLQy = SQLQy & "," & InvoiceConfig.StoreFolder.VBtoSQL
        SQLQy = SQLQy & ")"
        If GCommit Then bResult = GGlobal.MDB.BeginTransaction()
        If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
        If bResult And InvoiceConfig.Logo IsNot Nothing Then
            ' The blob write must come after the insert because UpdateBlob targets an existing row
            ' through this WHERE fragment.
            Dim ConditionPart As String = " WHERE CompanyCode " + InvoiceConfig.CompanyCode.VBtoSQLEgal
            bResult = GGlobal.MDB.UpdateBlob("Config", "Logo", ConditionPart, InvoiceConfig.Logo)
        End If
        If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
        If Not bResult Then
            GGlobal.GII.Error_Renamed.Class = "GMInvoice"
            GGlobal.GII.Error_Renamed.Method = "AddNewConfig"
            GGlobal.GII.Error_Renamed.Info = InvoiceConfig.CompanyCode.Value
        End If
        AddNewConfig = bResult

    End Function

    ''<Summary>
	''Ajoute un compte de vente à annuler
	''</Summary>
	Public Function AddNewAdjAccount(ByRef AdjAccount As GAdjAccount, ByRef GCommit As Boolean) As Boolean
		' Inserts one AdjAccount row holding company, commission type, tax code, ticket code and
		' TicketMinUnit. FindAdjAccount reads it back by company, type and tax code. The type is
		' written as its number.
		Dim SQLQy As String
		Dim bResult As Boolean
		
		bResult = True
		SQLQy = "INSERT INTO AdjAccount (CompanyCode,CType,TaxCode,TicketCode,TicketMinUnit)"
		SQLQy = SQLQy & " VALUES (" & AdjAccount.CompanyCode.VBtoSQL
		SQLQy = SQLQy & "," & CStr(AdjAccount.CType_Renamed)
		SQLQy = SQLQy & "," & AdjAccount.TaxCode.VBtoSQL
		SQLQy = SQLQy & "," & AdjAccount.TicketCode.VBtoSQL
		SQLQy = SQLQy & "," & CStr(AdjAccount.TicketMinUnit)
		SQLQy = SQLQy & ")"
		If GCommit Then bResult = GGlobal.MDB.BeginTransaction()
		If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
		If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
		If Not bResult Then
			GGlobal.GII.Error_Renamed.Class = "GMInvoice"
			GGlobal.GII.Error_Renamed.Method = "AddNewAdjAccount"
			GGlobal.GII.Error_Renamed.Info = AdjAccount.CompanyCode.Value & "-" & AdjAccount.TaxCode.Value
		End If
		AddNewAdjAccount = bResult
	End Function
	
	''<Summary>
	''Modifie une config de facturation
	''</Summary>
	Public Function UpdateConfig(ByRef InvoiceConfig As GIConfig, ByRef GCommit As Boolean) As Boolean
        ' Rewrites every Config column of the company except CompanyCode, then replaces the stored
        ' image through UpdateBlob when Logo is set. A Nothing Logo leaves the stored image as it
        ' is rather than clearing it.
        Dim SQLQy As String
        Dim ConditionPart As String
        Dim bResult As Boolean

        bResult = True
        SQLQy = "UPDATE Config SET IInvoiceModel=" & InvoiceConfig.IInvoiceModel.VBtoSQL
        SQLQy = SQLQy & " , ICompanyPresentation=" & CStr(InvoiceConfig.ICompanyPresentation)
        SQLQy = SQLQy & " , IContractCustomerPresentation=" & CStr(InvoiceConfig.IContractCustomerPresentation)
        SQLQy = SQLQy & " , IDetailPresentation=" & CStr(InvoiceConfig.IDetailPresentation)
        SQLQy = SQLQy & " , ITotalsPresentation=" & CStr(InvoiceConfig.ITotalsPresentation)
        SQLQy = SQLQy & " , ITotalsCarryOver=" & InvoiceConfig.ITotalsCarryOver.VBtoSQL(GGlobal.MDB.BaseType)
        SQLQy = SQLQy & " , IRollup=" & CStr(InvoiceConfig.IRollup)
        SQLQy = SQLQy & " , IMoreInfo=" & InvoiceConfig.IMoreInfo.VBtoSQL(GGlobal.MDB.BaseType)
        SQLQy = SQLQy & " , IInvoiceCode=" & InvoiceConfig.IInvoiceCode.VBtoSQL
        SQLQy = SQLQy & " , IPaymentCode=" & InvoiceConfig.IPaymentCode.VBtoSQL
        SQLQy = SQLQy & " , ICreditCode=" & InvoiceConfig.ICreditCode.VBtoSQL
        SQLQy = SQLQy & " , IComment=" & InvoiceConfig.IComment.VBtoSQL
        SQLQy = SQLQy & " , IAccount_CompanyCode=" & InvoiceConfig.IAccount_CompanyCode.VBtoSQL
        SQLQy = SQLQy & " , IAccount_Code=" & InvoiceConfig.IAccount_Code.VBtoSQL
        SQLQy = SQLQy & " , NullInvoice=" & CStr(InvoiceConfig.NullInvoice)
        SQLQy = SQLQy & " , TaxCashing=" & InvoiceConfig.TaxCashing.VBtoSQL(GGlobal.MDB.BaseType)
        SQLQy = SQLQy & " , Duplicate=" & InvoiceConfig.Duplicate.VBtoSQL
        SQLQy = SQLQy & " , ShowNegativeAmount=" & InvoiceConfig.ShowNegativeAmount.VBtoSQL(GGlobal.MDB.BaseType)
        SQLQy = SQLQy & ",[BottomMargin]=" & InvoiceConfig.BottomMargin.ToString
        SQLQy = SQLQy & ", MailFrom=" & InvoiceConfig.MailFrom.VBtoSQL
        SQLQy = SQLQy & ", MailBody=" & InvoiceConfig.MailBody.VBtoSQL
        SQLQy = SQLQy & ", DunningPrinter=" & InvoiceConfig.DunningPrinter.VBtoSQL
        SQLQy = SQLQy & ", StoreInvoice=" & InvoiceConfig.StoreInvoice.VBtoSQL(GGlobal.MDB.BaseType)
        SQLQy = SQLQy & ", StoreFolder=" & InvoiceConfig.StoreFolder.VBtoSQL
        SQLQy = SQLQy & " WHERE CompanyCode " & InvoiceConfig.CompanyCode.VBtoSQLEgal
        If GCommit Then bResult = GGlobal.MDB.BeginTransaction
        If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
        ' The blob step runs only if the main update succeeded. Both statements fall under the
        ' same EndTransaction when GCommit is True.
        If bResult And InvoiceConfig.Logo IsNot Nothing Then
            ConditionPart = " WHERE CompanyCode " + InvoiceConfig.CompanyCode.VBtoSQLEgal
            bResult = GGlobal.MDB.UpdateBlob("Config", "Logo", ConditionPart, InvoiceConfig.Logo)
        End If

        If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
        If Not bResult Then
            GGlobal.GII.Error_Renamed.Class = "GMInvoice"
            GGlobal.GII.Error_Renamed.Method = "UpdateConfig"
            GGlobal.GII.Error_Renamed.Info = InvoiceConfig.CompanyCode.Value
        End If
        UpdateConfig = bResult

    End Function


    ''<Summary>
	''Modifie un compte à annuler
	''</Summary>
	Public Function UpdateAdjAccount(ByRef AdjAccount As GAdjAccount, ByRef GCommit As Boolean) As Boolean
		' Updates the AdjAccount row matching the object's company, CType and TaxCode. Because SET
		' writes those same CType and TaxCode values back, only TicketCode changes in effect, so
		' type and tax code cannot be changed through this method. TicketMinUnit is not in the SET
		' list, so its stored value stays.
		Dim SQLQy As String
		Dim bResult As Boolean
		
		bResult = True
		SQLQy = "UPDATE AdjAccount SET CType=" & CStr(AdjAccount.CType_Renamed)
		SQLQy = SQLQy & ", TaxCode=" & AdjAccount.TaxCode.VBtoSQL
		SQLQy = SQLQy & ", TicketCode=" & AdjAccount.TicketCode.VBtoSQL
		SQLQy = SQLQy & " WHERE CompanyCode " & AdjAccount.CompanyCode.VBtoSQLEgal
		SQLQy = SQLQy & " AND CType = ? AND TaxCode = ?"
		If GCommit Then bResult = GGlobal.MDB.BeginTransaction
		' The two question marks are bound in order: CType as an Integer first, then the tax code
		' text. The company stays a literal in the SQL.
		If bResult Then bResult = GGlobal.MDB.ExecuteParameterQuery(SQLQy, CInt(AdjAccount.CType_Renamed), AdjAccount.TaxCode.Value)
		
		If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
		If Not bResult Then
			GGlobal.GII.Error_Renamed.Class = "GMInvoice"
			GGlobal.GII.Error_Renamed.Method = "UpdateAdjAccount"
			GGlobal.GII.Error_Renamed.Info = AdjAccount.CompanyCode.Value & "-" & AdjAccount.TaxCode.Value & " (" & CStr(AdjAccount.CType_Renamed) & ")"
		End If
		UpdateAdjAccount = bResult
    End Function

    ''<Summary>
    ''Initialise un objet invoice à partir d'un resultset
    ''</Summary>
    Private Sub InitInvoice(ByRef MyResult As GBasic.GMDBResultSet, ByRef Invoice As GInvoice)
        ' Copies one row of an invoice query into the object, reading every column by name. It
        ' therefore works with any of the invoice SELECTs above as long as each still lists all of
        ' these columns; a column missing from the query raises an exception. The caller must have
        ' the result set on a row, since this method never moves it.
        Invoice.CompanyCode.SQLToVB(MyResult.rdoColumns("CompanyCode").Value)
        Invoice.Code.SQLToVB(MyResult.rdoColumns("Code").Value)
        ' IType, Status, the presentation values, Rollup and IDateMode take the stored number
        ' directly. Option Strict Off lets the value convert to the enum type at run time.
        Invoice.IType = MyResult.rdoColumns("IType").Value
        Invoice.Comment.SQLToVB(MyResult.rdoColumns("Comment").Value)
        Invoice.ExternalRef.SQLToVB(MyResult.rdoColumns("ExternalRef").Value)
        Invoice.CreationDate.SQLToVB(MyResult.rdoColumns("CreationDate").Value)
        Invoice.StartDate.SQLToVB(MyResult.rdoColumns("StartDate").Value)
        Invoice.EndDate.SQLToVB(MyResult.rdoColumns("EndDate").Value)
        Invoice.InvoiceDate.SQLToVB(MyResult.rdoColumns("InvoiceDate").Value)
        Invoice.ValidationDate.SQLToVB(MyResult.rdoColumns("ValidationDate").Value)
        Invoice.PaymentDate.SQLToVB(MyResult.rdoColumns("PaymentDate").Value)
        Invoice.IrrecoverableDate.SQLToVB(MyResult.rdoColumns("IrrecoverableDate").Value)
        Invoice.Status = MyResult.rdoColumns("Status").Value
        ' Fields read with GGlobal.MDB.BaseType receive the column object itself rather than its
        ' Value, matching how AddNewInvoice writes them with the database type.
        Invoice.Edit.SQLToVB(MyResult.rdoColumns("Edit"), GGlobal.MDB.BaseType)
        Invoice.SaveSaleAmount.SQLToVB(MyResult.rdoColumns("SaveSaleAmount"), GGlobal.MDB.BaseType)
        Invoice.Irrecoverable.SQLToVB(MyResult.rdoColumns("Irrecoverable"), GGlobal.MDB.BaseType)
        Invoice.CurrencyCode.SQLToVB(MyResult.rdoColumns("CurrencyCode").Value)
        Invoice.DetailAmount.SQLToVB(MyResult.rdoColumns("DetailAmount").Value)
        Invoice.SalePayDetailAmount.SQLToVB(MyResult.rdoColumns("SalePayDetailAmount").Value)
        Invoice.TermPayDetailAmount.SQLToVB(MyResult.rdoColumns("TermPayDetailAmount").Value)
        Invoice.InvoiceAmount.SQLToVB(MyResult.rdoColumns("InvoiceAmount").Value)
        Invoice.MoreInfo.SQLToVB(MyResult.rdoColumns("MoreInfo"), GGlobal.MDB.BaseType)
        Invoice.TaxAmount.SQLToVB(MyResult.rdoColumns("TaxAmount").Value)
        Invoice.SaleAmount.SQLToVB(MyResult.rdoColumns("SaleAmount").Value)
        Invoice.AdjustmentAmount.SQLToVB(MyResult.rdoColumns("AdjustmentAmount").Value)
        ' These amounts are read through CDbl rather than SQLToVB, so a NULL in any of them raises
        ' an exception.
        Invoice.InvoiceAmountTotal.Value = CDbl(MyResult.rdoColumns("InvoiceAmountTotal").Value)
        Invoice.PaymentAmountTotal.Value = CDbl(MyResult.rdoColumns("PaymentAmountTotal").Value)
        Invoice.CreditAmount.Value = CDbl(MyResult.rdoColumns("CreditAmount").Value)
        Invoice.CreditAmountRest.Value = CDbl(MyResult.rdoColumns("CreditAmountRest").Value)
        Invoice.PaymentAmountRest.Value = CDbl(MyResult.rdoColumns("PaymentAmountRest").Value)
        Invoice.ContractDiscount.Value = CDbl(MyResult.rdoColumns("ContractDiscount").Value)
        Invoice.ExtraDiscount.Value = CDbl(MyResult.rdoColumns("ExtraDiscount").Value)
        Invoice.EDComment.SQLToVB(MyResult.rdoColumns("EDComment").Value)
        Invoice.PartialPayment.Value = CDbl(MyResult.rdoColumns("PartialPayment").Value)
        Invoice.PPComment.SQLToVB(MyResult.rdoColumns("PPComment").Value)
        Invoice.DetailPresentation = MyResult.rdoColumns("DetailPresentation").Value
        Invoice.TotalsPresentation = MyResult.rdoColumns("TotalsPresentation").Value
        Invoice.Rollup = MyResult.rdoColumns("Rollup").Value
        Invoice.Group_CompanyCode.SQLToVB(MyResult.rdoColumns("Group_CompanyCode").Value)
        Invoice.Group_Type.SQLToVB(MyResult.rdoColumns("Group_Type").Value)
        Invoice.Group_Code.SQLToVB(MyResult.rdoColumns("Group_Code").Value)
        Invoice.ContractCustomer_CompanyCode.SQLToVB(MyResult.rdoColumns("ContractCustomer_CompanyCode").Value)
        Invoice.ContractCustomer_Code.SQLToVB(MyResult.rdoColumns("ContractCustomer_Code").Value)
        Invoice.PriceGroup.SQLToVB(MyResult.rdoColumns("PriceGroup"), GGlobal.MDB.BaseType)
        Invoice.Adjustment.SQLToVB(MyResult.rdoColumns("Adjustment"), GGlobal.MDB.BaseType)
        Invoice.InformationAmount.Value = CDbl(MyResult.rdoColumns("InformationAmount").Value)
        Invoice.TaxInformationAmount.Value = CDbl(MyResult.rdoColumns("TaxInformationAmount").Value)
        Invoice.LimitVoucher.SQLToVB(MyResult.rdoColumns("LimitVoucher"), GGlobal.MDB.BaseType)
        Invoice.IDateMode = MyResult.rdoColumns("IDateMode").Value
        Invoice.IsAlreadySent.SQLToVB(MyResult.rdoColumns("BAlreadySent"), GGlobal.MDB.BaseType)
    End Sub
	
	''<Summary>
	''Donne le total du CA des factures
	''</Summary>
	Public Function GetInvoiceTotal(ByRef ContractCustomer As GData.GContractCustomer, ByRef Amount As GBasic.GBDouble) As Boolean
		' Adds up InvoiceAmount over all of a customer's invoices whose status is not EISStandard.
		' Amount is set to 0 first. A NULL sum, which SQL returns when no row matches, leaves it
		' at 0. For two matching invoices of 100 and 250 the result is 350. The return value only
		' tells whether the query ran.
		Dim MyResult As GBasic.GMDBResultSet = Nothing
		Dim bResult As Boolean
		Dim SQLQy As String
		Dim NbLines As Integer

        Amount.Value = 0

        SQLQy = " SELECT SUM(InvoiceAmount) AS SAmount"
        SQLQy = SQLQy & " FROM Invoice"
        SQLQy = SQLQy & " WHERE ContractCustomer_CompanyCode " & ContractCustomer.CompanyCode.VBtoSQLEgal
        SQLQy = SQLQy & " AND ContractCustomer_Code " & ContractCustomer.Code.VBtoSQLEgal
        SQLQy = SQLQy & " AND (Status<>" & GDeclaration.EInvoiceStatus.EISStandard & ")"
        bResult = GGlobal.MDB.ExecuteQueryWithResult(SQLQy, MyResult, NbLines)
        If bResult Then
            If NbLines > 0 Then
                If IsDBNull(MyResult.rdoColumns("SAmount").Value) = False Then _
                    Amount.Value = MyResult.rdoColumns("SAmount").Value
            End If
            MyResult.Close()
        End If
        GetInvoiceTotal = bResult
    End Function

    ''<Summary>
    ''Donne le total des commissions
    ''</Summary>
    Public Function GetSaleAmountTotal(ByRef ContractCustomer As GData.GContractCustomer, ByRef SaleAmount As GBasic.GBDouble) As Boolean
        ' Same sum as GetInvoiceTotal, taken over SaleAmount, with the same status filter, the
        ' same reset to 0 and the same NULL handling.
        Dim MyResult As GBasic.GMDBResultSet = Nothing
        Dim bResult As Boolean
        Dim SQLQy As String
        Dim NbLines As Integer

        SaleAmount.Value = 0

        SQLQy = " SELECT SUM(SaleAmount) AS SAmount"
        SQLQy = SQLQy & " FROM Invoice"
        SQLQy = SQLQy & " WHERE ContractCustomer_CompanyCode " & ContractCustomer.CompanyCode.VBtoSQLEgal
        SQLQy = SQLQy & " AND ContractCustomer_Code " & ContractCustomer.Code.VBtoSQLEgal
        SQLQy = SQLQy & " AND (Status<>" & GDeclaration.EInvoiceStatus.EISStandard & ")"
        bResult = GGlobal.MDB.ExecuteQueryWithResult(SQLQy, MyResult, NbLines)
        If bResult Then
            If NbLines > 0 Then
                If IsDBNull(MyResult.rdoColumns("SAmount").Value) = False Then _
                    SaleAmount.Value = MyResult.rdoColumns("SAmount").Value
            End If

            MyResult.Close()
        End If
        GetSaleAmountTotal = bResult
    End Function
	
	''<Summary>
	''Donne le montant max du reste à payer
	''</Summary>
	Public Function GetRemainMax(ByVal B2B As GBasic.GCodeAndCompany, ByRef RemainMax As GBasic.GBDouble) As Boolean
		' Finds the highest amount a customer has owed at any moment by replaying invoices and
		' payments in date order. Invoices not in EISStandard status enter as type 1 with their
		' ValidationDate. Payments of type EPTBalance or EPTMargin enter as type 2 with their
		' PaymentDate. UNION ALL keeps identical rows that UNION would merge, so two equal
		' payments both count. After each row, invoices minus payments is compared with the
		' highest value so far.
		Dim MyResult As GBasic.GMDBResultSet = Nothing
		Dim bResult As Boolean
		Dim SQLQy As String
		Dim Remain As Double
		Dim InvoiceAmount As Double
		Dim PaymentAmount As Double
		Dim MDate As GBasic.GBDate
        ' Remain starts at 0, so the result is never negative; a customer with only payments gets
        ' 0. InvoiceAmount and PaymentAmount rely on the VB default of 0 for numeric locals.
        Remain = 0

        SQLQy = "(SELECT InvoiceAmount as MAmount, ValidationDate as MDate, 1 as MType"
        SQLQy = SQLQy & " FROM Invoice"
        SQLQy = SQLQy & " WHERE ContractCustomer_Code" & New GBasic.GBString(B2B.Code).VBtoSQLEgal
        SQLQy = SQLQy & " AND ContractCustomer_CompanyCode" & New GBasic.GBString(B2B.CompanyCode).VBtoSQLEgal
        SQLQy = SQLQy & " AND (Status<>" & GDeclaration.EInvoiceStatus.EISStandard & ")"
        SQLQy = SQLQy & ")"
        SQLQy = SQLQy & " UNION ALL "
        SQLQy = SQLQy & "(SELECT Amount as MAmount, PaymentDate as MDate, 2 as MType"
        SQLQy = SQLQy & " FROM Payment"
        SQLQy = SQLQy & " WHERE ContractCustomer_Code" & New GBasic.GBString(B2B.Code).VBtoSQLEgal
        SQLQy = SQLQy & " AND ContractCustomer_CompanyCode" & New GBasic.GBString(B2B.CompanyCode).VBtoSQLEgal
        SQLQy = SQLQy & " AND PType IN (" & GData.GDeclaration.EPTBalance & "," & GData.GDeclaration.EPTMargin & ")"
        SQLQy = SQLQy & ")"
        ' Rows on the same date have no further sort key, so their order is left to the database.
        ' An invoice and a payment on the same day may be counted in either order, which can
        ' change the peak.
        SQLQy = SQLQy & " ORDER BY MDate ASC"

        bResult = GGlobal.MDB.ExecuteQueryWithResultNoNbr(SQLQy, MyResult)
		If bResult Then
			MDate = New GBasic.GBDate
			Do While MyResult.EOF = False
				MDate.SQLToVB(MyResult.rdoColumns("MDate").Value)
				If MyResult.rdoColumns("MType").Value = 1 Then
					InvoiceAmount = InvoiceAmount + MyResult.rdoColumns("MAmount").Value
				Else
					PaymentAmount = PaymentAmount + MyResult.rdoColumns("MAmount").Value
				End If

				' Example: an invoice of 100 on day 1, a payment of 60 on day 2 and an invoice of
				' 50 on day 3 give running values 100, 40 and 90, so RemainMax becomes 100.
				Dim CurrentRemain As Double = InvoiceAmount - PaymentAmount
				If CurrentRemain > Remain Then Remain = CurrentRemain

				MyResult.MoveNext()
			Loop
			MyResult.Close()
		End If
		' RemainMax is assigned even when the query fails, and it is then 0.
		RemainMax.Value = Remain
		GetRemainMax = bResult
    End Function
	
	' ################################
	' 'Entete d'une facture
	' ################################
	
	''<Summary>
	''Ajoute une ligne à l'entete d'une facture
	''</Summary>
	Public Function AddNewSalePaymentDetail(ByRef SalePaymentDetail As GSalePaymentDetail, ByRef GCommit As Boolean) As Boolean
		' Inserts one SalePaymentDetail line of an invoice. As with detail lines, Num comes from
		' the caller and is written unchecked. The row is tied to its invoice only by CompanyCode
		' and Invoice_Code, which ChangeInvoiceCode and DeleteInvoice use to move or remove it.
		Dim SQLQy As String
		Dim bResult As Boolean
		
		bResult = True
		SQLQy = " INSERT INTO SalePaymentDetail (CompanyCode,Invoice_Code,Num,AccountingDate,OperationDate,PaymentTypeCode,Label,"
		SQLQy = SQLQy & "Amount,Voucher)"
		SQLQy = SQLQy & " VALUES (" & SalePaymentDetail.CompanyCode.VBtoSQL
		SQLQy = SQLQy & "," & SalePaymentDetail.Invoice_Code.VBtoSQL
		SQLQy = SQLQy & "," & CStr(SalePaymentDetail.Num)
		SQLQy = SQLQy & "," & SalePaymentDetail.AccountingDate.DateVBtoSQL(GGlobal.MDB.BaseType)
		SQLQy = SQLQy & "," & SalePaymentDetail.OperationDate.DateVBtoSQL(GGlobal.MDB.BaseType)
		SQLQy = SQLQy & "," & SalePaymentDetail.PaymentTypeCode.VBtoSQL
		SQLQy = SQLQy & "," & SalePaymentDetail.Label.VBtoSQL
		SQLQy = SQLQy & "," & SalePaymentDetail.Amount.VBtoSQL
		SQLQy = SQLQy & "," & SalePaymentDetail.Voucher.VBtoSQL
		SQLQy = SQLQy & ")"
		If GCommit Then bResult = GGlobal.MDB.BeginTransaction()
		If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
		If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
		If Not bResult Then
			GGlobal.GII.Error_Renamed.Class = "GMInvoice"
			GGlobal.GII.Error_Renamed.Method = "AddNewSalePaymentDetail"
			GGlobal.GII.Error_Renamed.Info = SalePaymentDetail.CompanyCode.Value & " " & SalePaymentDetail.Invoice_Code.Value & " " & CStr(SalePaymentDetail.Num)
		End If
		AddNewSalePaymentDetail = bResult
		
	End Function
	
	''<Summary>
	''Supprime les lignes d'entete d'une facture
	''</Summary>
	Public Function DeleteAllPaymentDetail(ByRef Invoice As GInvoice, ByRef GCommit As Boolean) As Boolean
		' Removes every SalePaymentDetail line of one invoice. Only that table is touched, unlike
		' DeleteInvoice.
		Dim SQLQy As String
		Dim bResult As Boolean
		
		SQLQy = ""
		
		bResult = True
		If GCommit Then bResult = GGlobal.MDB.BeginTransaction()
		If bResult Then
            SQLQy = "DELETE FROM SalePaymentDetail"
            SQLQy = SQLQy & " WHERE CompanyCode " & Invoice.CompanyCode.VBtoSQLEgal
            SQLQy = SQLQy & " AND Invoice_Code " & Invoice.Code.VBtoSQLEgal
        End If
        If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
		If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
		If Not bResult Then
			GGlobal.GII.Error_Renamed.Class = "GMInvoice"
			GGlobal.GII.Error_Renamed.Method = "DeleteAllPaymentDetail"
			GGlobal.GII.Error_Renamed.Info = Invoice.CompanyCode.Value & " " & Invoice.Code.Value
		End If
		DeleteAllPaymentDetail = bResult
	End Function
	
	' ########################################################################
	'Délai de paiement pour une famille de délai de paiement
	' ########################################################################
	''<Summary>
	''Ajout d'un délai de paiement
	''</Summary>
	Public Function AddNewPaymentDateCalculation(ByRef InfoListItem As GData.GInfoListItem, ByRef NbOfDays As Short, ByRef GCommit As Boolean) As Boolean
		' Stores the number of days attached to one info list item, identified by its company,
		' list code and item code. FindPaymentDateCalculation reads the value back by the same
		' three parts.
		Dim SQLQy As String
		Dim bResult As Boolean
		
		
		bResult = True
		SQLQy = " INSERT INTO PaymentDatecalculation (CompanyCode,InfoListItem_List,InfoListItem_Code,NbOfDays)"
		SQLQy = SQLQy & " VALUES (" & InfoListItem.CompanyCode.VBtoSQL
		SQLQy = SQLQy & "," & InfoListItem.InfoList_Code.VBtoSQL
		SQLQy = SQLQy & "," & InfoListItem.Code.VBtoSQL
		SQLQy = SQLQy & "," & CStr(NbOfDays)
		SQLQy = SQLQy & ")"
		If GCommit Then bResult = GGlobal.MDB.BeginTransaction()
		If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
		If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
		If Not bResult Then
			GGlobal.GII.Error_Renamed.Class = "GMInvoice"
			GGlobal.GII.Error_Renamed.Method = "AddNewPaymentDateCalculation"
			GGlobal.GII.Error_Renamed.Info = InfoListItem.CompanyCode.Value & " " & InfoListItem.Code.Value
		End If
		AddNewPaymentDateCalculation = bResult
		
	End Function
	
	''<Summary>
	''Supprime tous les délais de paiement
	''</Summary>
	Public Function DeleteAllPaymentDateCalculation(ByRef GCommit As Boolean) As Boolean
		' Empties the whole PaymentDateCalculation table for every company, since the DELETE has
		' no WHERE. Rebuilding the settings then means calling AddNewPaymentDateCalculation again
		' for each item.
		Dim SQLQy As String
		Dim bResult As Boolean
		
		SQLQy = ""
		
		bResult = True
		If GCommit Then bResult = GGlobal.MDB.BeginTransaction()
		If bResult Then
			SQLQy = "DELETE FROM PaymentDateCalculation "
		End If
		If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
		If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
		If Not bResult Then
			GGlobal.GII.Error_Renamed.Class = "GMInvoice"
			GGlobal.GII.Error_Renamed.Method = "DeleteAllPaymentDateCalculation"
			GGlobal.GII.Error_Renamed.Info = ""
		End If
		DeleteAllPaymentDateCalculation = bResult
	End Function
	
	' ########################################################################
	'Départ d'un délai de paiement pour une famille de délai de paiement
	' ########################################################################
	''<Summary>
	''Ajout d'un départ un délai de paiement
	''</Summary>
	Public Function AddNewStartPaymentDateCalculation(ByRef InfoListItem As GData.GInfoListItem, ByRef StartType As GDeclaration.EStartPaymentDateCalculation, ByRef GCommit As Boolean) As Boolean
		' Stores the start type of one info list item as the enum's number, under the same
		' three-part identity as the day count.
		Dim SQLQy As String
		Dim bResult As Boolean
		
		
		bResult = True
		SQLQy = " INSERT INTO StartPaymentDateCalculation (CompanyCode,InfoListItem_List,InfoListItem_Code,StartType)"
		SQLQy = SQLQy & " VALUES (" & InfoListItem.CompanyCode.VBtoSQL
		SQLQy = SQLQy & "," & InfoListItem.InfoList_Code.VBtoSQL
		SQLQy = SQLQy & "," & InfoListItem.Code.VBtoSQL
		SQLQy = SQLQy & "," & CStr(StartType)
		SQLQy = SQLQy & ")"
		If GCommit Then bResult = GGlobal.MDB.BeginTransaction()
		If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
		If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
		If Not bResult Then
			GGlobal.GII.Error_Renamed.Class = "GMInvoice"
			GGlobal.GII.Error_Renamed.Method = "AddNewStartPaymentDateCalculation"
			GGlobal.GII.Error_Renamed.Info = InfoListItem.CompanyCode.Value & " " & InfoListItem.Code.Value
		End If
		AddNewStartPaymentDateCalculation = bResult
		
	End Function
	
	''<Summary>
	''Supprime tous les départs de délai de paiement
	''</Summary>
	Public Function DeleteAllStartPaymentDateCalculation(ByRef GCommit As Boolean) As Boolean
		' Like DeleteAllPaymentDateCalculation, clears the whole StartPaymentDateCalculation table
		' for every company.
		Dim SQLQy As String
		Dim bResult As Boolean
		
		SQLQy = ""
		
		bResult = True
		If GCommit Then bResult = GGlobal.MDB.BeginTransaction()
		If bResult Then
			SQLQy = "DELETE FROM StartPaymentDateCalculation "
		End If
		If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
		If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
		If Not bResult Then
			GGlobal.GII.Error_Renamed.Class = "GMInvoice"
			GGlobal.GII.Error_Renamed.Method = "DeleteAllStartPaymentDateCalculation"
			GGlobal.GII.Error_Renamed.Info = ""
		End If
		DeleteAllStartPaymentDateCalculation = bResult
	End Function
	
	''<Summary>
	''Recuperation des délais de paiement
	''</Summary>
	Public Function FindPaymentDateCalculation(ByRef InfoListItem As GData.GInfoListItem, ByRef NbOfDays As Short) As Boolean
        ' Reads the day count of one info list item. Any row count above zero is accepted and the
        ' current row is used. Zero rows return False without registering an error, and NbOfDays
        ' then keeps the value passed in.
        Dim MyResult As GBasic.GMDBResultSet = Nothing
        Dim bResult As Boolean
        Dim SQLQy As String
        Dim NbLines As Integer

        bResult = True
        SQLQy = " SELECT NbOfDays"
        SQLQy = SQLQy & " FROM PaymentDateCalculation"
        SQLQy = SQLQy & " WHERE CompanyCode " & InfoListItem.CompanyCode.VBtoSQLEgal
        SQLQy = SQLQy & " AND InfoListItem_List " & InfoListItem.InfoList_Code.VBtoSQLEgal
        SQLQy = SQLQy & " AND InfoListItem_Code " & InfoListItem.Code.VBtoSQLEgal

        bResult = GGlobal.MDB.ExecuteQueryWithResult(SQLQy, MyResult, NbLines)
        If bResult Then
            If NbLines > 0 Then
                ' NbOfDays is a Short, so the stored value is converted on assignment, and a NULL
                ' raises an exception.
                NbOfDays = MyResult.rdoColumns("NbOfDays").Value
            Else
                bResult = False
            End If
            MyResult.Close()
        End If

		FindPaymentDateCalculation = bResult
	End Function
	
	''<Summary>
	''Recuperation des départs de délai de paiement
	''</Summary>
	Public Function FindStartPaymentDateCalculation(ByRef InfoListItem As GData.GInfoListItem, ByRef StartType As GDeclaration.EStartPaymentDateCalculation) As Boolean
        ' Same lookup for the start type: with at least one row the current row is used, and with
        ' none the method returns False, leaves StartType as passed in and registers no error.
        Dim MyResult As GBasic.GMDBResultSet = Nothing
        Dim bResult As Boolean
        Dim SQLQy As String
        Dim NbLines As Integer

        bResult = True
        SQLQy = " SELECT StartType "
        SQLQy = SQLQy & " FROM StartPaymentDateCalculation "
        SQLQy = SQLQy & " WHERE CompanyCode " & InfoListItem.CompanyCode.VBtoSQLEgal
        SQLQy = SQLQy & " AND InfoListItem_List " & InfoListItem.InfoList_Code.VBtoSQLEgal
        SQLQy = SQLQy & " AND InfoListItem_Code " & InfoListItem.Code.VBtoSQLEgal

        bResult = GGlobal.MDB.ExecuteQueryWithResult(SQLQy, MyResult, NbLines)
        If bResult Then
            If NbLines > 0 Then
                StartType = MyResult.rdoColumns("StartType").Value
            Else
                bResult = False
            End If
            MyResult.Close()
        End If
		FindStartPaymentDateCalculation = bResult
	End Function
	
	' ########################################################################
	'Numerotation interne
	' ########################################################################
	Public Function AddNewInvoiceCode(ByRef group As GData.GGroup, ByRef InvoiceCode As GBasic.GBString, ByRef GCommit As Boolean) As Boolean
		' Creates the GroupConfig row that holds one group's invoice code. FindInvoiceCode and
		' UpdateInvoiceCode address that row only by the group's company and code; the group type
		' is not stored.
		Dim SQLQy As String
		Dim bResult As Boolean
		
		
		bResult = True
		SQLQy = " INSERT INTO GroupConfig (Group_CompanyCode,Group_Code,InvoiceCode)"
		SQLQy = SQLQy & " VALUES (" & group.CompanyCode.VBtoSQL
		SQLQy = SQLQy & "," & group.Code.VBtoSQL
		SQLQy = SQLQy & "," & InvoiceCode.VBtoSQL
		SQLQy = SQLQy & ")"
		If GCommit Then bResult = GGlobal.MDB.BeginTransaction()
		If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
		If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
		If Not bResult Then
			GGlobal.GII.Error_Renamed.Class = "GMInvoice"
			GGlobal.GII.Error_Renamed.Method = "AddNewInvoiceCode"
            GGlobal.GII.Error_Renamed.Info = group.CompanyCode.Value & " " & group.Code.Value

        End If
        AddNewInvoiceCode = bResult
    End Function

    ''' <summary>
    ''' Overwrites the invoice code stored for one group. An UPDATE that matches no GroupConfig row
    ''' creates nothing; AddNewInvoiceCode is the method that creates the row.
    ''' </summary>
    Public Function UpdateInvoiceCode(ByRef group As GData.GGroup, ByRef InvoiceCode As GBasic.GBString, ByRef GCommit As Boolean) As Boolean
        Dim SQLQy As String
        Dim bResult As Boolean

        bResult = True
        SQLQy = " UPDATE GroupConfig SET InvoiceCode=" & InvoiceCode.VBtoSQL
        SQLQy = SQLQy & " WHERE Group_CompanyCode " & group.CompanyCode.VBtoSQLEgal
        SQLQy = SQLQy & " AND Group_Code " & group.Code.VBtoSQLEgal
        If GCommit Then bResult = GGlobal.MDB.BeginTransaction
        If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)

        If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
        If Not bResult Then
            GGlobal.GII.Error_Renamed.Class = "GMInvoice"
            GGlobal.GII.Error_Renamed.Method = "UpdateInvoiceCode"
            GGlobal.GII.Error_Renamed.Info = group.CompanyCode.Value & " " & group.Code.Value
        End If
        UpdateInvoiceCode = bResult
    End Function

    ' ########################################################################
    'Numerotation interne
    ' ########################################################################
    Public Function DeleteAllInvoiceCode(ByRef GCommit As Boolean) As Boolean
        ' Clears GroupConfig for every company and group, since the DELETE has no WHERE.
        Dim SQLQy As String
        Dim bResult As Boolean

        SQLQy = ""

        bResult = True
        If GCommit Then bResult = GGlobal.MDB.BeginTransaction()
        If bResult Then
            SQLQy = "DELETE FROM GroupConfig"
        End If
        If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
        If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
        If Not bResult Then
            GGlobal.GII.Error_Renamed.Class = "GMInvoice"
            GGlobal.GII.Error_Renamed.Method = "DeleteallInvoiceCode"
            GGlobal.GII.Error_Renamed.Info = ""
        End If
        DeleteAllInvoiceCode = bResult
    End Function

	''<Summary>
	''Supprime tous les comptes à annuler
	''</Summary>
	Public Function DeleteAllAdjAccount(ByRef CType_Renamed As GDeclaration.ECommissionType, ByRef GCommit As Boolean) As Boolean
		' Removes all AdjAccount rows of one commission type. The WHERE has no company test, so
		' rows of that type go for every company.
		Dim SQLQy As String
		Dim bResult As Boolean
		
		SQLQy = ""
		
		bResult = True
		If GCommit Then bResult = GGlobal.MDB.BeginTransaction()
		If bResult Then
			SQLQy = "DELETE FROM AdjAccount WHERE CType = " & CStr(CType_Renamed)
		End If
		If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
		If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
		If Not bResult Then
			GGlobal.GII.Error_Renamed.Class = "GMInvoice"
			GGlobal.GII.Error_Renamed.Method = "DeleteAllAdjAccount"
			GGlobal.GII.Error_Renamed.Info = ""
		End If
		DeleteAllAdjAccount = bResult
	End Function
	
    ''<Summary>
    ''Recuperation du code de facture
    ''</Summary>
    Public Function FindInvoiceCode(ByRef group As GData.GGroup, ByRef InvoiceCode As GBasic.GBString) As Boolean
        ' Reads one group's invoice code from GroupConfig. Exactly one row is required. Otherwise
        ' EFindInvoiceCode is registered with the group code as info, False is returned, and
        ' InvoiceCode is not changed.
        Dim MyResult As GBasic.GMDBResultSet = Nothing
        Dim bResult As Boolean
        Dim SQLQy As String
        Dim NbLines As Integer

        bResult = True
        SQLQy = " SELECT InvoiceCode "
        SQLQy = SQLQy & " FROM GroupConfig "
        SQLQy = SQLQy & " WHERE Group_CompanyCode " & group.CompanyCode.VBtoSQLEgal
        SQLQy = SQLQy & " AND Group_Code " & group.Code.VBtoSQLEgal

        bResult = GGlobal.MDB.ExecuteQueryWithResult(SQLQy, MyResult, NbLines)
        If bResult Then
            If NbLines <> 1 Then
                Call GGlobal.GII.Error_Renamed.Init(GGlobal.MMessage, GData.GDeclaration.EGEDatabase, Error_Renamed.EFindInvoiceCode, GBasic.EErrorLevel.EError, "GMInvoice", "FindInvoiceCode", (group.Code.Value), "", 0, "")
                bResult = False
            Else
                InvoiceCode.SQLToVB(MyResult.rdoColumns("InvoiceCode").Value)
            End If
            MyResult.Close()
        End If
        FindInvoiceCode = bResult
    End Function

    ''<Summary>
    ''Recuperation d'un compte à annuler
    ''</Summary>
    Public Function FindAdjAccount(ByRef CompanyCode As GBasic.GBString, ByRef CType_Renamed As GDeclaration.ECommissionType, ByRef TaxCode As GBasic.GBString, ByRef AdjAccount As GAdjAccount) As Boolean
		' Loads the AdjAccount row for a company, commission type and tax code. Exactly one row is
		' required; otherwise EFindAdjAccount is registered with the tax code as info and False is
		' returned.
		Dim MyResult As GBasic.GMDBResultSet = Nothing
		Dim SQLQy As String
		Dim NbLines As Integer
		Dim bResult As Boolean
		
		bResult = True
		SQLQy = "SELECT CompanyCode,CType,TaxCode,TicketCode,TicketMinUnit"
		SQLQy = SQLQy & " FROM AdjAccount"
		SQLQy = SQLQy & " WHERE CompanyCode " & CompanyCode.VBtoSQLEgal
		SQLQy = SQLQy & " AND CType=" & CStr(CType_Renamed)
		SQLQy = SQLQy & " AND TaxCode " & TaxCode.VBtoSQLEgal
		
		bResult = GGlobal.MDB.ExecuteQueryWithResult(SQLQy, MyResult, NbLines)
		
		If bResult Then
			If NbLines <> 1 Then
				Call GGlobal.GII.Error_Renamed.Init(GGlobal.MMessage, GData.GDeclaration.EGEDatabase, Error_Renamed.EFindAdjAccount, GBasic.EErrorLevel.EError, "GMInvoice", "FindAdjAccount", TaxCode.Value, "", 0, "")
				bResult = False
			Else
				Call InitAdjAccount(MyResult, AdjAccount)
			End If
			MyResult.Close()
		End If
		FindAdjAccount = bResult
	End Function
	
	''<Summary>
	''Initialise un compte à annuler
	''</Summary>
	Public Sub InitAdjAccount(ByRef result As GBasic.GMDBResultSet, ByRef AdjAccount As GAdjAccount)
		' Copies the current row of an AdjAccount result into the object. FindAdjAccount and the
		' FindFirstTicketByTax scan share it, so its columns must stay in both of their SELECT
		' lists.
		AdjAccount.CompanyCode.SQLToVB(result.rdoColumns("CompanyCode").Value)
		AdjAccount.CType_Renamed = result.rdoColumns("CType").Value
		AdjAccount.TaxCode.SQLToVB(result.rdoColumns("TaxCode").Value)
		AdjAccount.TicketCode.SQLToVB(result.rdoColumns("TicketCode").Value)
		AdjAccount.TicketMinUnit = result.rdoColumns("TicketMinUnit").Value
	End Sub
	
	''<Summary>
	''Recupere les tickets à annuler par TaxCode
	''</Summary>
	Public Function FindFirstTicketByTax(ByRef CompanyCode As GBasic.GBString, ByRef CType_Renamed As GDeclaration.ECommissionType, ByRef AdjAccount As GAdjAccount) As Boolean
		' Starts a scan over all AdjAccount rows of a company and commission type, whatever their
		' tax code, and keeps the result set in resultTaxTicket for FindNextTicketByTax. The first
		' row is loaded into AdjAccount and True is returned. With no row the set is closed and
		' False is returned. There is no ORDER BY, so rows arrive in whatever order the database
		' chooses.
		Dim SQLQy As String
		Dim NbLines As Integer
		Dim bResult As Boolean
		
		bResult = True
		
		
		SQLQy = "SELECT CompanyCode,CType,TaxCode,TicketCode,TicketMinUnit"
		SQLQy = SQLQy & " FROM AdjAccount"
		SQLQy = SQLQy & " WHERE CompanyCode " & CompanyCode.VBtoSQLEgal
		SQLQy = SQLQy & " AND CType=" & CStr(CType_Renamed)
		
		bResult = GGlobal.MDB.ExecuteQueryWithResult(SQLQy, resultTaxTicket, NbLines)
		
		If bResult Then
			' NbLines is tested as a Boolean. Under Option Strict Off any non-zero count converts
			' to True, so one row or more starts the scan.
			If NbLines Then
				Call InitAdjAccount(resultTaxTicket, AdjAccount)
			Else
				resultTaxTicket.Close()
				bResult = False
			End If
		End If
		FindFirstTicketByTax = bResult
	End Function
	
	''<Summary>
	''Recupere le ticket @ annuler suivant par TaxCode
	''</Summary>
	Public Function FindNextTicketByTax(ByRef AdjAccount As GAdjAccount) As Boolean
		' Moves the shared cursor one row on and loads that row. Past the last row it closes the
		' set and returns False. Callers loop while this returns True, and call it only after
		' FindFirstTicketByTax has returned True and never again once it has returned False.
		Dim bResult As Boolean
		
		bResult = True
		' MoveNext comes before the EOF test, so the row loaded by the previous call is never
		' returned twice.
		Call resultTaxTicket.MoveNext()
        If resultTaxTicket.EOF() Then
            resultTaxTicket.Close()
            bResult = False
        End If
		If bResult Then
			Call InitAdjAccount(resultTaxTicket, AdjAccount)
		End If
		FindNextTicketByTax = bResult
	End Function
    
	''<Summary>
	''Créer une nouvelle operation à annuler
    ''</Summary>
    Public Function AddNewAdjustmentOperation(ByRef AdjustmentOperation As GAdjustmentOperation, ByRef GCommit As Boolean) As Boolean
        ' Inserts one adjustment operation identified by company and an InternalRef that the
        ' caller supplies. The invoice columns are written from the object.
        ' InvoicingAdjustmentOperation links only operations whose Invoice_Code is NULL, so an
        ' operation stored with an invoice code is skipped by it.
        Dim SQLQy As String
        Dim bResult As Boolean

        bResult = True
        SQLQy = " INSERT INTO AdjustmentOperation (CompanyCode,InternalRef,ContractCustomerCode,GroupCode,AccountingDate,Reference,Label,"
        SQLQy = SQLQy & " TaxRate,Amount,Voucher,Invoice_CompanyCode,Invoice_Code,CurrencyCode,TaxCode)"
        SQLQy = SQLQy & " VALUES (" & AdjustmentOperation.CompanyCode.VBtoSQL
        SQLQy = SQLQy & "," & CStr(AdjustmentOperation.InternalRef)
        SQLQy = SQLQy & "," & AdjustmentOperation.ContractCustomerCode.VBtoSQL
        SQLQy = SQLQy & "," & AdjustmentOperation.GroupCode.VBtoSQL
        SQLQy = SQLQy & "," & AdjustmentOperation.AccountingDate.DateVBtoSQL(GGlobal.MDB.BaseType)
        SQLQy = SQLQy & "," & AdjustmentOperation.Reference.VBtoSQL
        SQLQy = SQLQy & "," & AdjustmentOperation.Label.VBtoSQL
        SQLQy = SQLQy & "," & AdjustmentOperation.TaxRate.VBtoSQL
        SQLQy = SQLQy & "," & AdjustmentOperation.Amount.VBtoSQL
        SQLQy = SQLQy & "," & AdjustmentOperation.Voucher.VBtoSQL
        SQLQy = SQLQy & "," & AdjustmentOperation.Invoice_CompanyCode.VBtoSQL
        SQLQy = SQLQy & "," & AdjustmentOperation.Invoice_Code.VBtoSQL
        SQLQy = SQLQy & "," & AdjustmentOperation.CurrencyCode.VBtoSQL
        SQLQy = SQLQy & "," & AdjustmentOperation.TaxCode.VBtoSQL

        SQLQy = SQLQy & ")"
        If GCommit Then bResult = GGlobal.MDB.BeginTransaction()
        If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
        If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
        If Not bResult Then
            GGlobal.GII.Error_Renamed.Class = "GMInvoice"
            GGlobal.GII.Error_Renamed.Method = "AddNewAdjustmentOperation"
            GGlobal.GII.Error_Renamed.Info = AdjustmentOperation.CompanyCode.Value & " " & CStr(AdjustmentOperation.InternalRef)
        End If
        AddNewAdjustmentOperation = bResult
    End Function

    ''<Summary>
    ''Modifier une ligne d'operation à annuler
    ''</Summary>
    Public Function UpdateAdjustmentOperation(ByRef AdjustmentOperation As GAdjustmentOperation, ByRef GCommit As Boolean) As Boolean
        ' Rewrites every field of the operation found by company and InternalRef; those two are
        ' the key and are never changed. Writing Invoice_Code here can link or unlink the
        ' operation, just as InvoicingAdjustmentOperation and UnInvoicingAdjustmentOperation do.
        Dim SQLQy As String
        Dim bResult As Boolean

        bResult = True
        SQLQy = " Update AdjustmentOperation set "
        SQLQy = SQLQy & " AccountingDate=" & AdjustmentOperation.AccountingDate.DateVBtoSQL(GGlobal.MDB.BaseType)
        SQLQy = SQLQy & ", ContractCustomerCode=" & AdjustmentOperation.ContractCustomerCode.VBtoSQL
        SQLQy = SQLQy & ", GroupCode=" & AdjustmentOperation.GroupCode.VBtoSQL
        SQLQy = SQLQy & ", Reference=" & AdjustmentOperation.Reference.VBtoSQL
        SQLQy = SQLQy & ", Label=" & AdjustmentOperation.Label.VBtoSQL
        SQLQy = SQLQy & ", TaxRate=" & AdjustmentOperation.TaxRate.VBtoSQL
        SQLQy = SQLQy & ", Amount=" & AdjustmentOperation.Amount.VBtoSQL
        SQLQy = SQLQy & ", Voucher=" & AdjustmentOperation.Voucher.VBtoSQL
        SQLQy = SQLQy & ", Invoice_CompanyCode=" & AdjustmentOperation.Invoice_CompanyCode.VBtoSQL
        SQLQy = SQLQy & ", Invoice_Code=" & AdjustmentOperation.Invoice_Code.VBtoSQL
        SQLQy = SQLQy & ", TaxCode=" & AdjustmentOperation.TaxCode.VBtoSQL
        SQLQy = SQLQy & ", CurrencyCode=" & AdjustmentOperation.CurrencyCode.VBtoSQL
        SQLQy = SQLQy & "  WHERE CompanyCode " & AdjustmentOperation.CompanyCode.VBtoSQLEgal
        SQLQy = SQLQy & "  AND InternalRef = " & CStr(AdjustmentOperation.InternalRef)

        If GCommit Then bResult = GGlobal.MDB.BeginTransaction()
        If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
        If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
        If Not bResult Then
            GGlobal.GII.Error_Renamed.Class = "GMInvoice"
            GGlobal.GII.Error_Renamed.Method = "UpdateAdjustmentOperation"
            GGlobal.GII.Error_Renamed.Info = AdjustmentOperation.CompanyCode.Value & " " & CStr(AdjustmentOperation.InternalRef)
        End If
        UpdateAdjustmentOperation = bResult
    End Function
    ''<Summary>
    ''Recuperation d'une ligne d'operation à annuler
    ''</Summary>
    Public Function FindAdjustmentOperation(ByRef CompanyCode As GBasic.GBString, ByRef InternalRef As Double, ByRef AdjustmentOperation As GAdjustmentOperation) As Boolean
		' Loads one operation by company and InternalRef. Any row count other than one registers
		' EFindAdjustmentOperation and returns False. InternalRef is a Double formatted with CStr
		' into a numeric comparison.
		Dim MyResult As GBasic.GMDBResultSet = Nothing
		Dim SQLQy As String
		Dim NbLines As Integer
		Dim bResult As Boolean
		
		bResult = True
        SQLQy = " SELECT CompanyCode,InternalRef,ContractCustomerCode,GroupCode,AccountingDate,Reference,Label,"
        SQLQy = SQLQy & " TaxRate,Amount,Voucher,Invoice_CompanyCode,Invoice_Code,TaxCode,CurrencyCode "
        SQLQy = SQLQy & " FROM AdjustmentOperation "
        SQLQy = SQLQy & " WHERE CompanyCode " & CompanyCode.VBtoSQLEgal
        SQLQy = SQLQy & " AND InternalRef=" & CStr(InternalRef)
		bResult = GGlobal.MDB.ExecuteQueryWithResult(SQLQy, MyResult, NbLines)
		If bResult Then
			If NbLines <> 1 Then
				Call GGlobal.GII.Error_Renamed.Init(GGlobal.MMessage, GData.GDeclaration.EGEDatabase, Error_Renamed.EFindAdjustmentOperation, GBasic.EErrorLevel.EError, "GMTicketAdjustmentOperation", "FindAdjustmentOperation", CompanyCode.Value & " " & CStr(InternalRef), "", 0, "")
				bResult = False
			Else
                InitAdjustmentOperation(MyResult, AdjustmentOperation)
            End If
        End If
        MyResult.Close()
        FindAdjustmentOperation = bResult
    End Function

    ''' <summary>
    ''' Copies one AdjustmentOperation row into the object, reading each column by name. The Invoice
    ''' columns of an operation that is not yet linked go through SQLToVB like the other text
    ''' columns.
    ''' </summary>
    Private Sub InitAdjustmentOperation(ByRef MyResult As GBasic.GMDBResultSet, ByRef AdjustmentOperation As GAdjustmentOperation)
        AdjustmentOperation.CompanyCode.SQLToVB(MyResult.rdoColumns("CompanyCode").Value)
        AdjustmentOperation.ContractCustomerCode.SQLToVB(MyResult.rdoColumns("ContractCustomerCode").Value)
        AdjustmentOperation.GroupCode.SQLToVB(MyResult.rdoColumns("GroupCode").Value)
        AdjustmentOperation.InternalRef = MyResult.rdoColumns("InternalRef").Value
        AdjustmentOperation.AccountingDate.SQLToVB(MyResult.rdoColumns("AccountingDate").Value)
        AdjustmentOperation.Amount.Value = MyResult.rdoColumns("Amount").Value
        AdjustmentOperation.Invoice_Code.SQLToVB(MyResult.rdoColumns("Invoice_Code").Value)
        AdjustmentOperation.Invoice_CompanyCode.SQLToVB(MyResult.rdoColumns("Invoice_CompanyCode").Value)
        AdjustmentOperation.Label.SQLToVB(MyResult.rdoColumns("Label").Value)
        AdjustmentOperation.Reference.SQLToVB(MyResult.rdoColumns("Reference").Value)
        AdjustmentOperation.TaxRate.Value = MyResult.rdoColumns("TaxRate").Value
        AdjustmentOperation.Voucher.SQLToVB(MyResult.rdoColumns("Voucher").Value)
        AdjustmentOperation.TaxCode.SQLToVB(MyResult.rdoColumns("TaxCode").Value)
        AdjustmentOperation.CurrencyCode.SQLToVB(MyResult.rdoColumns("CurrencyCode").Value)
    End Sub
	
	''<Summary>
	''Supprime une ligne d'operation à annuler
	''</Summary>
    Public Function DeleteAdjustmentOperation(ByRef AdjustmentOperation As GAdjustmentOperation, ByRef GCommit As Boolean) As Boolean
        ' Removes one operation by company and InternalRef. An invoice that referenced it keeps no
        ' trace of it.
        Dim SQLQy As String
        Dim bResult As Boolean

        SQLQy = ""

        bResult = True
        If GCommit Then bResult = GGlobal.MDB.BeginTransaction()
        If bResult Then
            SQLQy = "DELETE FROM AdjustmentOperation"
            SQLQy = SQLQy & " WHERE CompanyCode " & AdjustmentOperation.CompanyCode.VBtoSQLEgal
            SQLQy = SQLQy & " AND InternalRef=" & CStr(AdjustmentOperation.InternalRef)
        End If
        If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
        If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
        If Not bResult Then
            GGlobal.GII.Error_Renamed.Class = "GMAdjustmentOperation"
            GGlobal.GII.Error_Renamed.Method = "DeleteAdjustmentOperation"
            GGlobal.GII.Error_Renamed.Info = AdjustmentOperation.CompanyCode.Value & " " & CStr(AdjustmentOperation.InternalRef)
        End If
        DeleteAdjustmentOperation = bResult
    End Function

    ''<Summary>
    ''Mise à jour de la facture sur les lignes à annuler
    ''</Summary>
    Public Function InvoicingAdjustmentOperation(ByRef Invoice As GInvoice, ByRef GCommit As Boolean) As Boolean
        ' Links an invoice to the adjustment operations it covers. These are operations of the
        ' invoice's company, customer code and group code whose AccountingDate lies between
        ' StartDate and EndDate, both bounds included, and that have no invoice yet. The
        ' candidates are read first and then updated one by one by company and InternalRef. For a
        ' period from the 1st to the 31st, operations dated the 1st and the 15th are linked, and
        ' one dated the next month's 1st is not.
        Dim MyResult As GBasic.GMDBResultSet = Nothing
        Dim SQLQy As String
        Dim NbLines As Integer
        Dim i As Short
        Dim bResult As Boolean

        bResult = True

        SQLQy = " SELECT CompanyCode,InternalRef "
        SQLQy = SQLQy & " FROM AdjustmentOperation "
        SQLQy = SQLQy & " WHERE CompanyCode " & Invoice.CompanyCode.VBtoSQLEgal
        SQLQy = SQLQy & " AND AccountingDate >= " & Invoice.StartDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        SQLQy = SQLQy & " AND AccountingDate <= " & Invoice.EndDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        SQLQy = SQLQy & " AND ContractCustomerCode " & Invoice.ContractCustomer_Code.VBtoSQLEgal
        ' Requiring Invoice_Code IS NULL means an operation is never moved from one invoice to
        ' another here. Running the method twice links nothing new the second time.
        SQLQy = SQLQy & " AND Invoice_Code IS NULL "
        SQLQy = SQLQy & " AND GroupCode " & Invoice.Group_Code.VBtoSQLEgal
        bResult = GGlobal.MDB.ExecuteQueryWithResult(SQLQy, MyResult, NbLines)
		' The query runs before the transaction is begun. VB's And evaluates both sides, so
		' BeginTransaction is called even when the query failed, and bResult is True only when
		' both worked.
		If GCommit Then bResult = GGlobal.MDB.BeginTransaction() And bResult
		
        ' The loop runs NbLines times and advances the cursor each time. After a failed update
        ' bResult stays False and later updates are skipped, while the loop still walks to the
        ' end.
        For i = 0 To NbLines - 1
            SQLQy = "UPDATE AdjustmentOperation set Invoice_Code=" & Invoice.Code.VBtoSQL
            SQLQy = SQLQy & ", Invoice_CompanyCode=" & Invoice.CompanyCode.VBtoSQL
            ' The company code read from the row is trimmed before being wrapped for the
            ' comparison, so trailing spaces from the column do not prevent the match.
            SQLQy = SQLQy & " WHERE CompanyCode " & New GBasic.GBString(Trim(MyResult.rdoColumns("CompanyCode").Value)).VBtoSQLEgal
            SQLQy = SQLQy & " AND InternalRef = " & MyResult.rdoColumns("InternalRef").Value
            If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
            MyResult.MoveNext()
        Next
        If MyResult IsNot Nothing Then MyResult.Close()
        If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
        InvoicingAdjustmentOperation = bResult
    End Function

    ''<Summary>
    ''Mise à blanc de la facture sur les lignes à annuler
    ''</Summary>
    Public Function UnInvoicingAdjustmentOperation(ByRef Invoice As GInvoice, ByRef GCommit As Boolean) As Boolean
		' Reverses InvoicingAdjustmentOperation. Every operation whose Invoice_CompanyCode and
		' Invoice_Code name this invoice gets both set to NULL again, which makes it a candidate
		' for the next linking run. The match is on the invoice columns, not on the operation's
		' own CompanyCode.
		Dim SQLQy As String
        Dim bResult As Boolean

        If GCommit Then bResult = GGlobal.MDB.BeginTransaction
        SQLQy = " UPDATE AdjustmentOperation SET Invoice_Code = NULL,Invoice_CompanyCode = NULL "
        SQLQy = SQLQy & " WHERE Invoice_CompanyCode " & Invoice.CompanyCode.VBtoSQLEgal
        SQLQy = SQLQy & " AND Invoice_Code " & Invoice.Code.VBtoSQLEgal
        bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
        If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
        UnInvoicingAdjustmentOperation = bResult
    End Function
    ''<Summary>
    ''Ici on recupere la date de facture qui précède celle datée par "Code"
    ''</Summary>
    Public Function FindLastInvoiceDateBeforeMe(ByRef CCCompanyCode As GBasic.GBString, ByRef CCCode As GBasic.GBString, ByRef InvoiceCode As GBasic.GBString, ByRef group As GData.GGroup, ByRef InvType As GDeclaration.EInvoiceType, ByRef Code As GBasic.GBString, ByRef LDate As GBasic.GBDate) As Boolean
        ' Among a customer's invoices with status EISValidate, limited to one group when group is
        ' given, finds those of the requested type whose EndDate equals the latest EndDate of that
        ' same set. It returns the Code and StartDate of the first such row. Asking for
        ' EITContractDiscount also accepts EITExtraDiscount, and asking for EITStandard also
        ' accepts EITContractCreation. The choice rests only on EndDate among those rows.
        Dim MyResult As GBasic.GMDBResultSet = Nothing
        Dim SQLQy As String
        Dim bResult As Boolean
        Dim NbLines As Integer

        SQLQy = "SELECT Code, StartDate"
        SQLQy = SQLQy & " FROM Invoice "
        SQLQy = SQLQy & " WHERE ContractCustomer_CompanyCode " & CCCompanyCode.VBtoSQLEgal
        SQLQy = SQLQy & " AND ContractCustomer_Code " & CCCode.VBtoSQLEgal
        If group IsNot Nothing Then
            SQLQy = SQLQy & " AND Group_CompanyCode " & group.CompanyCode.VBtoSQLEgal
            SQLQy = SQLQy & " AND Group_Type " & group.GroupType_Code.VBtoSQLEgal
            SQLQy = SQLQy & " AND Group_Code " & group.Code.VBtoSQLEgal
        End If
        SQLQy = SQLQy & " AND (Status=" & GDeclaration.EInvoiceStatus.EISValidate & ")"
        SQLQy = SQLQy & " AND ((IType=" & CStr(InvType) & ")"
        If (InvType = GDeclaration.EInvoiceType.EITContractDiscount) Then
            SQLQy = SQLQy & " OR (IType=" & CStr(GDeclaration.EInvoiceType.EITExtraDiscount) & ")"
        End If
        If (InvType = GDeclaration.EInvoiceType.EITStandard) Then
            SQLQy = SQLQy & " OR (IType=" & CStr(GDeclaration.EInvoiceType.EITContractCreation) & ")"
        End If
        SQLQy = SQLQy & ")"
        ' The subquery repeats the outer filters, so the maximum is taken over the same invoices.
        ' A change to one filter must be made in both places, or the outer query may find no row
        ' carrying that EndDate.
        SQLQy = SQLQy & " AND EndDate= (SELECT Max(EndDate) FROM Invoice"
        SQLQy = SQLQy & " WHERE ContractCustomer_CompanyCode " & CCCompanyCode.VBtoSQLEgal
        SQLQy = SQLQy & " AND ContractCustomer_Code " & CCCode.VBtoSQLEgal
        If group IsNot Nothing Then
            SQLQy = SQLQy & " AND Group_CompanyCode " & group.CompanyCode.VBtoSQLEgal
            SQLQy = SQLQy & " AND Group_Type " & group.GroupType_Code.VBtoSQLEgal
            SQLQy = SQLQy & " AND Group_Code " & group.Code.VBtoSQLEgal
        End If
        SQLQy = SQLQy & " AND (Status=" & GDeclaration.EInvoiceStatus.EISValidate & ")"
        SQLQy = SQLQy & " AND ((IType=" & CStr(InvType) & ") "
        If (InvType = GDeclaration.EInvoiceType.EITContractDiscount) Then
            SQLQy = SQLQy & " OR (IType=" & CStr(GDeclaration.EInvoiceType.EITExtraDiscount) & ")"
        End If
        If (InvType = GDeclaration.EInvoiceType.EITStandard) Then
            SQLQy = SQLQy & " OR (IType=" & CStr(GDeclaration.EInvoiceType.EITContractCreation) & ")"
        End If
        SQLQy = SQLQy & "))"
        bResult = GGlobal.MDB.ExecuteQueryWithResult(SQLQy, MyResult, NbLines)
        ' A successful query with no row is turned into False, so Code and LDate are set only when
        ' a match exists.
        If bResult Then bResult = NbLines > 0
        If bResult Then
            Code.SQLToVB(MyResult.rdoColumns("Code").Value)
            ' LDate receives the match's StartDate, not its EndDate. When two matches share the
            ' latest EndDate, which one is read depends on the database's row order.
            LDate.Value = (MyResult.rdoColumns("StartDate").Value)

        End If
        MyResult.Close()
        FindLastInvoiceDateBeforeMe = bResult
    End Function
	
	
	' ########################################################################
	' Informations à entrer dans la facture
	' ########################################################################
	
	''<Summary>
	''Cree une ligne d'information
	''</Summary>
	Public Function AddNewInformationDetail(ByRef InformationDetail As GInformationDetail, ByRef GCommit As Boolean) As Boolean
		' Inserts one information line of an invoice together with its Adjustment flag. The
		' information scan below picks up only lines stored with Adjustment False, and
		' UpdateAdjustmentInformationDetail changes the flag later.
		Dim SQLQy As String
		Dim bResult As Boolean
		
		
		bResult = True
		SQLQy = " INSERT INTO InformationDetail (CompanyCode,Invoice_Code,IDType,Num,InformationDate,"
		SQLQy = SQLQy & "Reference,Label,Quantity,UnitPrice,TaxRate,Amount,Voucher,Adjustment)"
		SQLQy = SQLQy & " VALUES (" & InformationDetail.CompanyCode.VBtoSQL
		SQLQy = SQLQy & "," & InformationDetail.Invoice_Code.VBtoSQL
		SQLQy = SQLQy & "," & CStr(InformationDetail.IDType)
		SQLQy = SQLQy & "," & CStr(InformationDetail.Num)
		SQLQy = SQLQy & "," & InformationDetail.InformationDate.DateVBtoSQL(GGlobal.MDB.BaseType)
		SQLQy = SQLQy & "," & InformationDetail.Reference.VBtoSQL
		SQLQy = SQLQy & "," & InformationDetail.Label.VBtoSQL
		SQLQy = SQLQy & "," & InformationDetail.Quantity.VBtoSQL
		SQLQy = SQLQy & "," & InformationDetail.UnitPrice.VBtoSQL
		SQLQy = SQLQy & "," & InformationDetail.TaxRate.VBtoSQL
		SQLQy = SQLQy & "," & InformationDetail.Amount.VBtoSQL
		SQLQy = SQLQy & "," & InformationDetail.Voucher.VBtoSQL
		SQLQy = SQLQy & "," & InformationDetail.Adjustment.VBtoSQL(GGlobal.MDB.BaseType)
		SQLQy = SQLQy & ")"
		If GCommit Then bResult = GGlobal.MDB.BeginTransaction()
		If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
		If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
		If Not bResult Then
			GGlobal.GII.Error_Renamed.Class = "GMInvoice"
			GGlobal.GII.Error_Renamed.Method = "AddNewInformationDetail"
			GGlobal.GII.Error_Renamed.Info = InformationDetail.CompanyCode.Value & " " & InformationDetail.Invoice_Code.Value & " " & CStr(InformationDetail.Num)
		End If
		AddNewInformationDetail = bResult
		
	End Function
	
	''<Summary>
	''Supprimer toutes les lignes d'information d'une facture
	''</Summary>
	Public Function DeleteAllInformationDetail(ByRef Invoice As GInvoice, ByRef GCommit As Boolean) As Boolean
		' Removes every information line of one invoice. The other child tables and the header
		' stay.
		Dim SQLQy As String
		Dim bResult As Boolean
		
		SQLQy = ""
		
		bResult = True
		If GCommit Then bResult = GGlobal.MDB.BeginTransaction()
		If bResult Then
			SQLQy = "DELETE FROM InformationDetail"
			SQLQy = SQLQy & " WHERE CompanyCode " & Invoice.CompanyCode.VBtoSQLEgal
			SQLQy = SQLQy & " AND Invoice_Code " & Invoice.Code.VBtoSQLEgal
		End If
		If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
		If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
		If Not bResult Then
			GGlobal.GII.Error_Renamed.Class = "GMInvoice"
			GGlobal.GII.Error_Renamed.Method = "DeleteAllInformationDetail"
			GGlobal.GII.Error_Renamed.Info = Invoice.CompanyCode.Value & " " & Invoice.Code.Value
		End If
		DeleteAllInformationDetail = bResult
	End Function
	
	''<Summary>
	''Parcourir les informations d'une facture par client
	''</Summary>
	Public Function FindFirstInformationDetailByCustomer(ByRef CompanyCode As GBasic.GBString, ByRef InfoDetail As GInformationDetail, ByRef CustomerCode As GBasic.GBString) As Boolean
		' Opens a scan over the information lines of every invoice of a company whose own
		' Adjustment flag is False, joined to Invoice to get each line's contract customer. Rows
		' come sorted by customer code, then tax rate, so all lines of one customer arrive
		' together, grouped by rate. The open set stays in resultInfoDetail for
		' FindNextInformationDetailByCustomer.
		Dim SQLQy As String
		Dim Adj As GBasic.GBBoolean
		Dim bResult As Boolean
		
		Adj = New GBasic.GBBoolean
		
		bResult = True
		Adj.Value = False
		
		SQLQy = "SELECT ID.CompanyCode,ID.Invoice_Code,ID.IDType,ID.Num,ID.InformationDate,"
		SQLQy = SQLQy & "ID.Reference,ID.Label,ID.Quantity,ID.UnitPrice,ID.TaxRate,ID.Amount,"
		SQLQy = SQLQy & "ID.Voucher,ID.Adjustment,I.ContractCustomer_Code"
		SQLQy = SQLQy & " FROM InformationDetail AS ID,Invoice AS I"
		SQLQy = SQLQy & " WHERE ID.CompanyCode " & CompanyCode.VBtoSQLEgal
		SQLQy = SQLQy & " AND ID.CompanyCode = I.CompanyCode"
		SQLQy = SQLQy & " AND ID.Invoice_Code = I.Code"
		SQLQy = SQLQy & " AND ID.Adjustment = " & Adj.VBtoSQL(GGlobal.MDB.BaseType)
		SQLQy = SQLQy & " ORDER BY I.ContractCustomer_Code,ID.TaxRate"
		bResult = GGlobal.MDB.ExecuteQueryWithResultNoNbr(SQLQy, resultInfoDetail)
		
		' The first row and its customer code are loaded only when the query ran and returned at
		' least one row. Otherwise the set is closed and False is returned.
		If bResult And resultInfoDetail IsNot Nothing And Not resultInfoDetail.EOF Then
			Call InitInformationDetail(resultInfoDetail, InfoDetail)
			CustomerCode.SQLToVB(resultInfoDetail.rdoColumns("ContractCustomer_Code").Value)
		Else
			Call resultInfoDetail.Close()
			bResult = False
		End If
		FindFirstInformationDetailByCustomer = bResult
	End Function
	
	''<Summary>
	''Parcourir les informations d'une facture par client
	''</Summary>
	Public Function FindNextInformationDetailByCustomer(ByRef InfoDetail As GInformationDetail, ByRef CustomerCode As GBasic.GBString) As Boolean
		' Advances the shared information cursor and loads the next line with its customer code.
		' Past the last row it closes the set and returns False. It must follow a FindFirst call
		' that returned True and must not be called again once it has returned False.
		Dim bResult As Boolean
		
		bResult = True
		
		Call resultInfoDetail.MoveNext()
        If resultInfoDetail.EOF() Then
            resultInfoDetail.Close()
            bResult = False
        End If
        If bResult Then
            Call InitInformationDetail(resultInfoDetail, InfoDetail)
            CustomerCode.SQLToVB(resultInfoDetail.rdoColumns("ContractCustomer_Code").Value)
        End If
        FindNextInformationDetailByCustomer = bResult
    End Function

    ''<Summary>
    ''Initialise un objet InformationDetail
    ''</Summary>
    Public Sub InitInformationDetail(ByRef resultInfoDetail As GBasic.GMDBResultSet, ByRef InfoDetail As GInformationDetail)
        ' Copies the information line at the cursor into the object. The joined customer code is
        ' read separately by the two scan methods.
        InfoDetail.CompanyCode.SQLToVB(resultInfoDetail.rdoColumns("CompanyCode").Value)
        InfoDetail.Invoice_Code.SQLToVB(resultInfoDetail.rdoColumns("Invoice_Code").Value)
        InfoDetail.IDType = resultInfoDetail.rdoColumns("IDType").Value
        InfoDetail.Num = resultInfoDetail.rdoColumns("Num").Value
        InfoDetail.InformationDate.SQLToVB(resultInfoDetail.rdoColumns("InformationDate").Value)
        InfoDetail.Reference.SQLToVB(resultInfoDetail.rdoColumns("Reference").Value)
        InfoDetail.Label.SQLToVB(resultInfoDetail.rdoColumns("Label").Value)
        InfoDetail.Quantity.Value = resultInfoDetail.rdoColumns("Quantity").Value
        InfoDetail.UnitPrice.Value = resultInfoDetail.rdoColumns("UnitPrice").Value
        InfoDetail.TaxRate.Value = resultInfoDetail.rdoColumns("TaxRate").Value
        InfoDetail.Amount.Value = resultInfoDetail.rdoColumns("Amount").Value
        InfoDetail.Voucher.SQLToVB(resultInfoDetail.rdoColumns("Voucher").Value)
        InfoDetail.Adjustment.SQLToVB(resultInfoDetail.rdoColumns("Adjustment"), GGlobal.MDB.BaseType)
    End Sub
		
	''<Summary>
	''Mise à jour de l'état d'ajustement d'une ligne d'information  d'une facture
	''</Summary>
	Public Function UpdateAdjustmentInformationDetail(ByRef InfoDetail As GInformationDetail, ByRef Adj As GBasic.GBBoolean, ByRef GCommit As Boolean) As Boolean
		' Sets the Adjustment flag of one information line, found by company, invoice code and
		' line number. A True flag takes the line out of later information scans, which select
		' only lines with False.
		Dim SQLQy As String
		Dim bResult As Boolean
		
		bResult = True
		SQLQy = "UPDATE InformationDetail SET Adjustment=" & Adj.VBtoSQL(GGlobal.MDB.BaseType)
		SQLQy = SQLQy & " WHERE CompanyCode " & InfoDetail.CompanyCode.VBtoSQLEgal
		SQLQy = SQLQy & " AND Invoice_Code " & InfoDetail.Invoice_Code.VBtoSQLEgal
		SQLQy = SQLQy & " AND Num=" & CStr(InfoDetail.Num)
		If GCommit Then bResult = GGlobal.MDB.BeginTransaction()
		If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
		If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
		If Not bResult Then
			GGlobal.GII.Error_Renamed.Class = "GMInvoice"
			GGlobal.GII.Error_Renamed.Method = "UpdateAdjustmentInformationDetail"
			GGlobal.GII.Error_Renamed.Info = InfoDetail.CompanyCode.Value & "-" & InfoDetail.Invoice_Code.Value & "-" & CStr(InfoDetail.Num)
		End If
		UpdateAdjustmentInformationDetail = bResult
	End Function
	
    ''<Summary>
    ''Parcourir les lignes detail d'une facture par customer
    ''</Summary>
    Public Function FindFirstInvoiceDetailByCustomer(ByVal CompanyCode As GBasic.GBString, ByRef InvoiceDetail As GInvoiceDetail, ByRef CustomerCode As GBasic.GBString, ByVal Validated As Boolean) As Boolean
        ' Opens a scan over detail lines of the company's invoices whose header Adjustment flag is
        ' False, optionally only invoices with status EISValidate, sorted by customer code and
        ' then tax rate. Here the Adjustment test is on the invoice, so one UpdateInvoiceAdjust
        ' call removes all lines of that invoice from later scans. The set stays in
        ' resultInvoiceDetail for FindNextInvoiceDetailByCustomer.
        Dim SQLQy As String
        Dim bResult As Boolean

        bResult = True
        SQLQy = "SELECT ID.CompanyCode,ID.Invoice_Code,ID.IDType,ID.Num,ID.AccountingDate,"
        SQLQy = SQLQy & "ID.Reference,ID.Label,ID.Quantity,ID.UnitPrice,ID.TaxRate,ID.Amount,"
        SQLQy = SQLQy & "ID.Voucher,I.Adjustment,ID.PriceGroup_Code,ID.PriceGroup_CompanyCode,I.ContractCustomer_Code"
        SQLQy = SQLQy & " FROM InvoiceDetail AS ID,Invoice AS I"
        SQLQy = SQLQy & " WHERE ID.CompanyCode " & CompanyCode.VBtoSQLEgal
        SQLQy = SQLQy & " AND ID.CompanyCode = I.CompanyCode"
        SQLQy = SQLQy & " AND ID.Invoice_Code = I.Code"
        ' Adj is a False GBBoolean used only to render the literal for the database type, as the
        ' other scans do.
        Dim Adj As New GBasic.GBBoolean(False)
        SQLQy = SQLQy & " AND I.Adjustment = " & Adj.VBtoSQL(GGlobal.MDB.BaseType)
        ' With Validated False no status test is added, so invoices of every status are scanned.
        If Validated Then
            SQLQy = SQLQy & " AND Status=" & GDeclaration.EInvoiceStatus.EISValidate
        End If
        SQLQy = SQLQy & " ORDER BY I.ContractCustomer_Code,ID.TaxRate"
        bResult = GGlobal.MDB.ExecuteQueryWithResultNoNbr(SQLQy, resultInvoiceDetail)
        If bResult And resultInvoiceDetail IsNot Nothing And Not resultInvoiceDetail.EOF() Then
            Call InitInvoiceDetail(resultInvoiceDetail, InvoiceDetail)
            CustomerCode.SQLToVB(resultInvoiceDetail.rdoColumns("ContractCustomer_Code").Value)
        Else
            Call resultInvoiceDetail.Close()
            bResult = False
        End If
        FindFirstInvoiceDetailByCustomer = bResult
    End Function

    ''<Summary>
    ''Parcourir les lignes detail d'une facture
    ''</Summary>
    Public Function FindNextInvoiceDetailByCustomer(ByRef InvoiceDetail As GInvoiceDetail, ByRef CustomerCode As GBasic.GBString) As Boolean
        ' Advances the shared detail cursor and loads the next line and its customer code. Past
        ' the last row it closes the set and returns False. The same call-order rules as the other
        ' FindNext methods apply.
        Dim bResult As Boolean

        bResult = True

        Call resultInvoiceDetail.MoveNext()
        If resultInvoiceDetail.EOF Then
            resultInvoiceDetail.Close()
            bResult = False
        End If
        If bResult Then
            Call InitInvoiceDetail(resultInvoiceDetail, InvoiceDetail)
            CustomerCode.SQLToVB(resultInvoiceDetail.rdoColumns("ContractCustomer_Code").Value)
        End If
        FindNextInvoiceDetailByCustomer = bResult
    End Function

    ''<Summary>
    ''Initialise un objet InvoiceDetail
    ''</Summary>
    Private Sub InitInvoiceDetail(ByRef resultInvoiceDetail As GBasic.GMDBResultSet, ByRef InvoiceDetail As GInvoiceDetail)
        ' Copies the detail line at the cursor into the object. OperationDate is not among the
        ' scan's columns and is not read, so it keeps the object's previous value.
        InvoiceDetail.CompanyCode.SQLToVB(resultInvoiceDetail.rdoColumns("CompanyCode").Value)
        InvoiceDetail.Invoice_Code.SQLToVB(resultInvoiceDetail.rdoColumns("Invoice_Code").Value)
        InvoiceDetail.IDType = resultInvoiceDetail.rdoColumns("IDType").Value
        InvoiceDetail.Num = resultInvoiceDetail.rdoColumns("Num").Value
        InvoiceDetail.AccountingDate.SQLToVB(resultInvoiceDetail.rdoColumns("AccountingDate").Value)
        InvoiceDetail.Reference.SQLToVB(resultInvoiceDetail.rdoColumns("Reference").Value)
        InvoiceDetail.Label.SQLToVB(resultInvoiceDetail.rdoColumns("Label").Value)
        InvoiceDetail.Quantity.Value = resultInvoiceDetail.rdoColumns("Quantity").Value
        InvoiceDetail.UnitPrice.Value = resultInvoiceDetail.rdoColumns("UnitPrice").Value
        InvoiceDetail.TaxRate.Value = resultInvoiceDetail.rdoColumns("TaxRate").Value
        InvoiceDetail.Amount.Value = resultInvoiceDetail.rdoColumns("Amount").Value
        InvoiceDetail.Voucher.SQLToVB(resultInvoiceDetail.rdoColumns("Voucher").Value)
        InvoiceDetail.PriceGroup_CompanyCode.SQLToVB(resultInvoiceDetail.rdoColumns("PriceGroup_CompanyCode").Value)
        InvoiceDetail.PriceGroup_Code.SQLToVB(resultInvoiceDetail.rdoColumns("PriceGroup_Code").Value)
    End Sub
	
	''<Summary>
	''Mise à jour de l'état adj
	''</Summary>
    Public Function UpdateInvoiceAdjust(ByVal InvoiceDetail As GInvoiceDetail, ByVal Adj As GBasic.GBBoolean, ByVal GCommit As Boolean) As Boolean
        ' Sets the Adjustment flag of the whole invoice a detail line belongs to, using the line's
        ' company and invoice code. Every other line of that invoice is affected as well.
        Dim SQLQy As String
        Dim bResult As Boolean

        bResult = True
        SQLQy = "UPDATE Invoice SET Adjustment=" & Adj.VBtoSQL(GGlobal.MDB.BaseType)
        SQLQy = SQLQy & " WHERE CompanyCode " & InvoiceDetail.CompanyCode.VBtoSQLEgal
        SQLQy = SQLQy & " AND Code " & InvoiceDetail.Invoice_Code.VBtoSQLEgal
        If GCommit Then bResult = GGlobal.MDB.BeginTransaction()
        If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
        If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
        If Not bResult Then
            GGlobal.GII.Error_Renamed.Class = "GMInvoice"
            GGlobal.GII.Error_Renamed.Method = "UpdateInvoiceAdjust"
            GGlobal.GII.Error_Renamed.Info = InvoiceDetail.CompanyCode.Value & "-" & InvoiceDetail.Invoice_Code.Value
        End If
        UpdateInvoiceAdjust = bResult
    End Function

    ''<Summary>
    ''Mise à jour de l'etat d'ajustement d'une facture
    ''</Summary>
    Public Function UpdateInvoiceAdjustment(ByRef Invoice As GInvoice, ByRef Adj As GBasic.GBBoolean, ByRef GCommit As Boolean) As Boolean
        ' Sets the same invoice-level flag as UpdateInvoiceAdjust and UpdateAdjBedContract,
        ' addressed here from an invoice object.
        Dim SQLQy As String
        Dim bResult As Boolean

        bResult = True

        SQLQy = "UPDATE Invoice SET Adjustment=" & Adj.VBtoSQL(GGlobal.MDB.BaseType)
        SQLQy = SQLQy & " WHERE CompanyCode " & Invoice.CompanyCode.VBtoSQLEgal
        SQLQy = SQLQy & " AND Code " & Invoice.Code.VBtoSQLEgal
        If GCommit Then bResult = GGlobal.MDB.BeginTransaction()
        If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
        If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
        If Not bResult Then
            GGlobal.GII.Error_Renamed.Class = "GMInvoice"
            GGlobal.GII.Error_Renamed.Method = "UpdateInvoiceAdjustment"
            GGlobal.GII.Error_Renamed.Info = Invoice.CompanyCode.Value & "-" & Invoice.Code.Value
        End If
        UpdateInvoiceAdjustment = bResult
    End Function

    ''<Summary>
    ''Creer une +value par customer
    ''</Summary>
    Public Function AddNewMoreCommission(ByRef MoreCommission As GMoreCommission, ByRef GCommit As Boolean) As Boolean
        ' Inserts one MoreCommission row for a customer with its amounts and Adjustment flag.
        ' InternalRef comes from the caller. FindFirstMoreCommission later lists only rows stored
        ' with Adjustment False.
        Dim SQLQy As String
        Dim bResult As Boolean

        bResult = True
        SQLQy = " INSERT INTO MoreCommission (CompanyCode,InternalRef,ContractCustomerCode,"
        SQLQy = SQLQy & "InformationDate,Reference,Label,TaxRate,Amount,SaleAmount,MonthAmount,"
        SQLQy = SQLQy & "DiscountByPeriod,Adjustment)"
        SQLQy = SQLQy & " VALUES (" & MoreCommission.CompanyCode.VBtoSQL
        SQLQy = SQLQy & "," & CStr(MoreCommission.InternalRef)
        SQLQy = SQLQy & "," & MoreCommission.ContractCustomerCode.VBtoSQL
        SQLQy = SQLQy & "," & MoreCommission.InformationDate.DateVBtoSQL(GGlobal.MDB.BaseType)
        SQLQy = SQLQy & "," & MoreCommission.Reference.VBtoSQL
        SQLQy = SQLQy & "," & MoreCommission.Label.VBtoSQL
        SQLQy = SQLQy & "," & MoreCommission.TaxRate.VBtoSQL
        SQLQy = SQLQy & "," & MoreCommission.Amount.VBtoSQL
        SQLQy = SQLQy & "," & MoreCommission.SaleAmount.VBtoSQL
        SQLQy = SQLQy & "," & MoreCommission.MonthAmount.VBtoSQL
        SQLQy = SQLQy & "," & MoreCommission.DiscountByPeriod.VBtoSQL
        SQLQy = SQLQy & "," & MoreCommission.Adjustment.VBtoSQL(GGlobal.MDB.BaseType)
        SQLQy = SQLQy & ")"
        If GCommit Then bResult = GGlobal.MDB.BeginTransaction()
        If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
        If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
        If Not bResult Then
            GGlobal.GII.Error_Renamed.Class = "GMInvoice"
            GGlobal.GII.Error_Renamed.Method = "AddNewMoreCommission"
            GGlobal.GII.Error_Renamed.Info = MoreCommission.CompanyCode.Value & " " & MoreCommission.ContractCustomerCode.Value
        End If
        AddNewMoreCommission = bResult

    End Function
    ''<Summary>
    ''Supprimer toutes les +value par customer
    ''</Summary>
    Public Function DeleteAllMoreCommission(ByRef GCommit As Boolean) As Boolean
        ' Empties MoreCommission for every company and customer, since the DELETE has no WHERE.
        Dim SQLQy As String
        Dim bResult As Boolean

        SQLQy = ""

        bResult = True
        If GCommit Then bResult = GGlobal.MDB.BeginTransaction()
        If bResult Then
            SQLQy = "DELETE FROM MoreCommission"
        End If
        If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
        If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
        If Not bResult Then
            GGlobal.GII.Error_Renamed.Class = "GMInvoice"
            GGlobal.GII.Error_Renamed.Method = "DeleteAllMoreCommission"
            GGlobal.GII.Error_Renamed.Info = ""
        End If
        DeleteAllMoreCommission = bResult

    End Function

    ''<Summary>
    ''Mise à jour d'etat d'ajustement des lignes de +value de customer
    ''</Summary>
    Public Function UpdateAdjustmentMoreCommission(ByRef MoreCommission As GMoreCommission, ByRef Adj As GBasic.GBBoolean, ByRef GCommit As Boolean) As Boolean
        ' Sets the Adjustment flag of one MoreCommission row, matched by company, InternalRef and
        ' customer code. That flag decides whether later FindFirstMoreCommission scans and
        ' MoreCommissionIsEmpty still see the row.
        Dim SQLQy As String
        Dim bResult As Boolean

        bResult = True
        SQLQy = "UPDATE MoreCommission SET Adjustment=" & Adj.VBtoSQL(GGlobal.MDB.BaseType)
        SQLQy = SQLQy & " WHERE CompanyCode " & MoreCommission.CompanyCode.VBtoSQLEgal
        SQLQy = SQLQy & " AND InternalRef = " & CStr(MoreCommission.InternalRef)
        SQLQy = SQLQy & " AND ContractCustomerCode " & MoreCommission.ContractCustomerCode.VBtoSQLEgal
        If GCommit Then bResult = GGlobal.MDB.BeginTransaction()
        If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
        If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
        If Not bResult Then
            GGlobal.GII.Error_Renamed.Class = "GMInvoice"
            GGlobal.GII.Error_Renamed.Method = "UpdateAdjustmentMoreCommission"
            GGlobal.GII.Error_Renamed.Info = MoreCommission.CompanyCode.Value & "-" & MoreCommission.ContractCustomerCode.Value
        End If
        UpdateAdjustmentMoreCommission = bResult

    End Function

    ''<Summary>
    ''Parcourir les lignes de +value de customer
    ''</Summary>
    Public Function FindFirstMoreCommission(ByRef CompanyCode As GBasic.GBString, ByRef MoreComm As GMoreCommission) As Boolean
        ' Opens a scan over a company's MoreCommission rows with Adjustment False, sorted by
        ' customer code, and keeps it in resultMoreComm for FindNextMoreCommission. The first row
        ' is loaded. With no row the set is closed and False is returned.
        Dim SQLQy As String
        Dim Adj As GBasic.GBBoolean
        Dim bResult As Boolean

        Adj = New GBasic.GBBoolean
        bResult = True
        Adj.Value = False

        SQLQy = "SELECT CompanyCode,InternalRef,ContractCustomerCode,InformationDate,Reference,"
        SQLQy = SQLQy & "Label,TaxRate,Amount,SaleAmount,MonthAmount,DiscountByPeriod,Adjustment"
        SQLQy = SQLQy & " FROM MoreCommission"
        SQLQy = SQLQy & " WHERE CompanyCode " & CompanyCode.VBtoSQLEgal
        SQLQy = SQLQy & " AND Adjustment = " & Adj.VBtoSQL(GGlobal.MDB.BaseType)
        SQLQy = SQLQy & " ORDER BY ContractCustomerCode"
        bResult = GGlobal.MDB.ExecuteQueryWithResultNoNbr(SQLQy, resultMoreComm)

        If bResult And resultMoreComm IsNot Nothing And Not resultMoreComm.EOF Then
            Call InitMoreCommission(resultMoreComm, MoreComm)
        Else
            Call resultMoreComm.Close()
            bResult = False
        End If
        FindFirstMoreCommission = bResult
    End Function

    ''<Summary>
    ''Parcourir les lignes de +value de customer
    ''</Summary>
    Public Function FindNextMoreCommission(ByRef MoreComm As GMoreCommission) As Boolean
        ' Advances the shared commission cursor and loads the next row. Past the last row it
        ' closes the set and returns False, after which it must not be called again until a new
        ' FindFirstMoreCommission has returned True.
        Dim bResult As Boolean

        bResult = True

        Call resultMoreComm.MoveNext()
        If resultMoreComm.EOF() Then
            resultMoreComm.Close()
            bResult = False
        End If
        If bResult Then
            Call InitMoreCommission(resultMoreComm, MoreComm)
        End If
        FindNextMoreCommission = bResult
    End Function

    ''<Summary>
    ''iNITIALISER UN OBJET DE +value de customer
    ''</Summary>
    Public Sub InitMoreCommission(ByRef resultMoreComm As GBasic.GMDBResultSet, ByRef MoreComm As GMoreCommission)
        ' Copies the commission row at the cursor. InformationDate and the amounts take the raw
        ' column value directly, while the text fields and Adjustment go through SQLToVB.
        MoreComm.CompanyCode.SQLToVB(resultMoreComm.rdoColumns("CompanyCode").Value)
        MoreComm.InternalRef = resultMoreComm.rdoColumns("InternalRef").Value
        MoreComm.ContractCustomerCode.SQLToVB(resultMoreComm.rdoColumns("ContractCustomerCode").Value)
        MoreComm.InformationDate.Value = resultMoreComm.rdoColumns("InformationDate").Value
        MoreComm.Reference.SQLToVB(resultMoreComm.rdoColumns("Reference").Value)
        MoreComm.Label.SQLToVB(resultMoreComm.rdoColumns("Label").Value)
        MoreComm.TaxRate.Value = resultMoreComm.rdoColumns("TaxRate").Value
        MoreComm.Amount.Value = resultMoreComm.rdoColumns("Amount").Value
        MoreComm.SaleAmount.Value = resultMoreComm.rdoColumns("SaleAmount").Value
        MoreComm.MonthAmount.Value = resultMoreComm.rdoColumns("MonthAmount").Value
        MoreComm.DiscountByPeriod.Value = resultMoreComm.rdoColumns("DiscountByPeriod").Value
        MoreComm.Adjustment.SQLToVB(resultMoreComm.rdoColumns("Adjustment"), GGlobal.MDB.BaseType)
    End Sub

    ''<Summary>
    ''Ici on teste if y a deja des line de +value customer
    ''</Summary>
    Public Function MoreCommissionIsEmpty(ByRef CompanyCode As GBasic.GBString) As Boolean
        ' Returns True when the company has no MoreCommission row with Adjustment False, that is,
        ' when the result set is at EOF right after the query. A failed query or a Nothing result
        ' set returns False.
        Dim SQLQy As String
        Dim MyResult As GBasic.GMDBResultSet
        Dim Adj As GBasic.GBBoolean
        Dim bResult As Boolean

        Adj = New GBasic.GBBoolean
        MyResult = Nothing
        Adj.Value = False

        SQLQy = "SELECT InternalRef FROM MoreCommission"
        SQLQy = SQLQy & " WHERE CompanyCode " & CompanyCode.VBtoSQLEgal
        SQLQy = SQLQy & " AND Adjustment = " & Adj.VBtoSQL(GGlobal.MDB.BaseType)
        bResult = GGlobal.MDB.ExecuteQueryWithResultNoNbr(SQLQy, MyResult)
        If bResult Then
            If MyResult Is Nothing Then
                bResult = False
            Else
                bResult = MyResult.EOF
                MyResult.Close()
            End If

        End If
        MoreCommissionIsEmpty = bResult

    End Function

    ''##01 Gestion des ajustements pour commissions directes du contract bed
    ''<Summary>
    ''Parcourir les lignes detail  des factures simple du client pour les ajustement contract bed
    ''</Summary>
    Public Function FindFirstAdjBedContractbycustomer(ByRef CompanyCode As GBasic.GBString, ByRef AdjBedContract As GAdjBedContract, ByRef CustomerCode As GBasic.GBString, ByRef AdjType As GDeclaration.EInvoiceType) As Boolean
        ' Opens a scan of summed detail lines for validated invoices of type AdjType whose
        ' Adjustment flag is False. Lines are grouped per invoice, unit price and tax rate, with
        ' Quantity and Amount summed, and sorted by customer code and then invoice code. The set
        ' stays in resultAdjBedContract for FindNextAdjBedContractbycustomer.
        Dim SQLQy As String
        Dim NbLines As Integer
        Dim Adj As New GBasic.GBBoolean
        Dim bResult As Boolean
        Adj.Value = False
        bResult = True
        SQLQy = "SELECT ID.CompanyCode,I.Code,I.IType,I.Adjustment,ID.UnitPrice,"
        SQLQy = SQLQy & "I.ContractCustomer_CompanyCode,I.ContractCustomer_Code, "
        ' Example: two lines of one invoice at unit price 10 and the same tax rate, with
        ' quantities 2 and 3 and amounts 20 and 30, come back as one row with quantity 5 and
        ' amount 50. A third line at unit price 12 makes a second row.
        SQLQy = SQLQy & " ID.TaxRate, sum(ID.Quantity)as quantity,sum(ID.Amount) as Amount "
        SQLQy = SQLQy & " FROM InvoiceDetail AS ID,Invoice AS I"
        SQLQy = SQLQy & " WHERE ID.CompanyCode " & CompanyCode.VBtoSQLEgal
        SQLQy = SQLQy & " AND I.CompanyCode = ID.CompanyCode"
        SQLQy = SQLQy & " AND ID.Invoice_Code = I.Code "
        SQLQy = SQLQy & " AND I.IType = " & CStr(AdjType)
        SQLQy = SQLQy & " AND I.Status = " & GDeclaration.EInvoiceStatus.EISValidate
        SQLQy = SQLQy & " AND I.Adjustment =" & Adj.VBtoSQL(GGlobal.MDB.BaseType)

        ' Every selected column that is not summed must also appear here. Adding one to the SELECT
        ' means adding it to this GROUP BY too, or the database rejects the query.
        SQLQy = SQLQy & " GROUP BY ID.CompanyCode,I.Code,I.IType,I.Adjustment,ID.UnitPrice,"
        SQLQy = SQLQy & " I.ContractCustomer_CompanyCode,I.ContractCustomer_Code,ID.TaxRate"

        SQLQy = SQLQy & " ORDER BY I.ContractCustomer_Code,i.code "
        bResult = GGlobal.MDB.ExecuteQueryWithResult(SQLQy, resultAdjBedContract, NbLines)

        If bResult And resultAdjBedContract IsNot Nothing And Not resultAdjBedContract.EOF Then
            Call InitAdjBedContract(resultAdjBedContract, AdjBedContract)
            CustomerCode.SQLToVB(resultAdjBedContract.rdoColumns("ContractCustomer_Code").Value)
        Else
            Call resultAdjBedContract.Close()
            bResult = False
        End If
        FindFirstAdjBedContractbycustomer = bResult
    End Function

    ''<Summary>
    ''Parcourir les lignes detail de ce customer
    ''</Summary>
    Public Function FindNextAdjBedContractbycustomer(ByRef AdjBedContract As GAdjBedContract, ByRef CustomerCode As GBasic.GBString) As Boolean
        ' Advances the grouped cursor and loads the next row and its customer code. Past the last
        ' row it closes the set and returns False, following the same call order as the other
        ' scans.
        Dim bResult As Boolean

        bResult = True

        Call resultAdjBedContract.MoveNext()
        If resultAdjBedContract.EOF() Then
            resultAdjBedContract.Close()
            bResult = False
        End If
        If bResult Then
            Call InitAdjBedContract(resultAdjBedContract, AdjBedContract)
            CustomerCode.SQLToVB(resultAdjBedContract.rdoColumns("ContractCustomer_Code").Value)
        End If
        FindNextAdjBedContractbycustomer = bResult
    End Function

    ''<Summary>
    ''Initialise un objet Ajustement bed contract
    ''</Summary>
    Public Sub InitAdjBedContract(ByRef resultAdjBedContract As GBasic.GMDBResultSet, ByRef AdjBedContract As GAdjBedContract)
        ' Copies one grouped row. Invoice_Code comes from the invoice's Code column, and Quantity
        ' and Amount are the group sums, not single line values.
        AdjBedContract.CompanyCode.SQLToVB(resultAdjBedContract.rdoColumns("CompanyCode").Value)
        AdjBedContract.Invoice_Code.SQLToVB(resultAdjBedContract.rdoColumns("Code").Value)
        AdjBedContract.IType = (resultAdjBedContract.rdoColumns("IType").Value)
        AdjBedContract.Quantity.Value = (resultAdjBedContract.rdoColumns("Quantity").Value)
        AdjBedContract.UnitPrice.Value = (resultAdjBedContract.rdoColumns("UnitPrice").Value)
        AdjBedContract.TaxRate.Value = (resultAdjBedContract.rdoColumns("TaxRate").Value)
        AdjBedContract.Amount.Value = (resultAdjBedContract.rdoColumns("Amount").Value)
        AdjBedContract.ContractCustomer_CompanyCode.SQLToVB(resultAdjBedContract.rdoColumns("ContractCustomer_CompanyCode").Value)
        AdjBedContract.ContractCustomer_Code.SQLToVB(resultAdjBedContract.rdoColumns("ContractCustomer_Code").Value)
        AdjBedContract.Adjustment.SQLToVB(resultAdjBedContract.rdoColumns("Adjustment"), GGlobal.MDB.BaseType)
    End Sub

    ''<Summary>
    ''Mise à jour de l'etat d'ajustement d'une facture
    ''</Summary>
    Public Function UpdateAdjBedContract(ByRef AdjBedContract As GAdjBedContract, ByRef Adj As GBasic.GBBoolean, ByRef GCommit As Boolean) As Boolean
        ' Sets the invoice-level Adjustment flag for the invoice of a grouped row. Once it is set,
        ' all of that invoice's groups drop out of the next FindFirstAdjBedContractbycustomer
        ' scan.
        Dim SQLQy As String
        Dim bResult As Boolean

        bResult = True

        SQLQy = "UPDATE Invoice SET Adjustment=" & Adj.VBtoSQL(GGlobal.MDB.BaseType)
        SQLQy = SQLQy & " WHERE CompanyCode " & AdjBedContract.CompanyCode.VBtoSQLEgal
        SQLQy = SQLQy & " AND Code " & AdjBedContract.Invoice_Code.VBtoSQLEgal
        If GCommit Then bResult = GGlobal.MDB.BeginTransaction()
        If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
        If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
        If Not bResult Then
            GGlobal.GII.Error_Renamed.Class = "GMInvoice"
            GGlobal.GII.Error_Renamed.Method = "UpdateAdjBedContract"
            GGlobal.GII.Error_Renamed.Info = AdjBedContract.CompanyCode.Value & "-" & AdjBedContract.Invoice_Code.Value
        End If
        UpdateAdjBedContract = bResult
    End Function
	
	' ########################################################################
	'Les vouchers à l'interieur de la facture
	' ########################################################################
	
	''<Summary>
    ''Ajoute tous les vouchers de la facture
    ''</Summary>
    Public Function AddAllInvoiceVouchers(ByRef Invoice As GInvoice) As Boolean
        ' Writes one InvoiceVoucher row per entry of Invoice.InvoiceVouchers, repeating the
        ' invoice's customer and group codes on each row. It begins no transaction of its own. It
        ' stops at the first failed insert and returns False, and rows inserted before that stay
        ' unless the caller's transaction is undone.
        Dim SQLQy As String
        Dim i As Short
        ' The collection is read from index 1. The function's value is the result of the last
        ' insert that ran. An empty collection runs no insert and returns the Boolean default,
        ' False.
        For i = 1 To Invoice.InvoiceVouchers.Count
            SQLQy = "INSERT INTO InvoiceVoucher (CompanyCode, Invoice_Code"
            SQLQy = SQLQy + ", ContractCustomer_CompanyCode, ContractCustomer_Code"
            SQLQy = SQLQy + ", Group_CompanyCode, Group_Code "
            SQLQy = SQLQy + ", Voucher) VALUES ("
            SQLQy = SQLQy + Invoice.CompanyCode.VBtoSQL
            SQLQy = SQLQy & "," & Invoice.Code.VBtoSQL
            SQLQy = SQLQy & "," & Invoice.ContractCustomer_CompanyCode.VBtoSQL
            SQLQy = SQLQy & "," & Invoice.ContractCustomer_Code.VBtoSQL
            SQLQy = SQLQy & "," & Invoice.Group_CompanyCode.VBtoSQL
            SQLQy = SQLQy & "," & Invoice.Group_Code.VBtoSQL
            SQLQy = SQLQy & "," & Invoice.InvoiceVouchers(i).VBtoSQL
            SQLQy = SQLQy + ")"
            AddAllInvoiceVouchers = GGlobal.MDB.ExecuteQuery(SQLQy)
            If Not AddAllInvoiceVouchers Then Exit For
        Next
    End Function

    ''<Summary>
    ''Recupere tous les vouchers de la facture
    ''</Summary>
    Public Sub LoadAllInvoiceVouchers(ByRef Invoice As GInvoice)
        ' Replaces Invoice.InvoiceVouchers with the voucher codes stored for the invoice, each
        ' trimmed and also used as the item's key. If the query fails, the existing collection is
        ' left as it was.
        Dim SQLQy As String
        Dim MyResult As GBasic.GMDBResultSet = Nothing
        Dim Voucher As GBasic.GBString = New GBasic.GBString

        SQLQy = "SELECT CompanyCode, Invoice_Code, Voucher"
        SQLQy = SQLQy & " FROM InvoiceVoucher"
        SQLQy = SQLQy & " WHERE CompanyCode" & Invoice.CompanyCode.VBtoSQLEgal
        SQLQy = SQLQy & " AND Invoice_Code" & Invoice.Code.VBtoSQLEgal
        If GGlobal.MDB.ExecuteQueryWithResultNoNbr(SQLQy, MyResult) Then

            ' A fresh collection is created on success, so vouchers already on the object are
            ' dropped rather than merged.
            Invoice.InvoiceVouchers = New GBasic.GCollectionGBString
            Do While MyResult.EOF = False
                ' A new GBString is created for each row, so every collection item is a separate
                ' object.
                Voucher = New GBasic.GBString
                Voucher.Value = Trim(MyResult.rdoColumns("Voucher").Value)
                Invoice.InvoiceVouchers.Add(Voucher, Trim(MyResult.rdoColumns("Voucher").Value))
                MyResult.MoveNext()
            Loop
        End If
    End Sub
	' ########################################################################
	' Les Factures XRide
	' ########################################################################
	''<Summary>
	''Créer un lien
	''</Summary>
	Public Function AddNewInvoiceRide(ByRef InvoiceRide As GInvoiceRide, ByRef GCommit As Boolean) As Boolean
		' Inserts one link between an invoice detail line and a ride identified by its date,
		' serial number and permission id. The transaction is begun before the SQL is built, and
		' the insert runs only if that succeeded.
		Dim SQLQy As String
		Dim bResult As Boolean
		
		bResult = True
		If GCommit Then bResult = GGlobal.MDB.BeginTransaction()
		If bResult Then
			SQLQy = "INSERT INTO InvoiceRide(CompanyCode,Invoice_Code,InvoiceDetail_Num,RideDate,SerialNumber,PermissionId)"
			SQLQy = SQLQy & "VALUES (" & InvoiceRide.CompanyCode.VBtoSQL
			SQLQy = SQLQy & "," & InvoiceRide.Invoice_Code.VBtoSQL
            SQLQy = SQLQy & "," & CStr(InvoiceRide.InvoiceDetail_Num)
            SQLQy = SQLQy & "," & InvoiceRide.RideDate.DateVBtoSQL(GGlobal.MDB.BaseType)
            SQLQy = SQLQy & "," & InvoiceRide.SerialNumber.VBtoSQL
            SQLQy = SQLQy & "," & InvoiceRide.PermissionId.VBtoSQL
            SQLQy = SQLQy & ")"
            bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
        End If
        If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
        AddNewInvoiceRide = bResult
    End Function

    ''<Summary>
    ''Supprime les liens depuis une facture
    ''</Summary>
    Public Function DeleteAllInvoiceRide(ByRef Invoice As GInvoice, ByRef GCommit As Boolean) As Boolean
        ' Removes every ride link of one invoice. DeleteInvoice does the same, but only for
        ' invoices of ride type.
        Dim SQLQy As String
        Dim bResult As Boolean

        SQLQy = ""

        bResult = True
        If GCommit Then bResult = GGlobal.MDB.BeginTransaction()
        If bResult Then
            SQLQy = "DELETE FROM InvoiceRide"
            SQLQy = SQLQy & " WHERE CompanyCode " & Invoice.CompanyCode.VBtoSQLEgal
            SQLQy = SQLQy & " AND Invoice_Code " & Invoice.Code.VBtoSQLEgal
        End If
        If bResult Then bResult = GGlobal.MDB.ExecuteQuery(SQLQy)
        If GCommit Then Call GGlobal.MDB.EndTransaction(bResult)
        If Not bResult Then
            GGlobal.GII.Error_Renamed.Class = "GMInvoice"
            GGlobal.GII.Error_Renamed.Method = "DeleteAllInvoiceRide"
            GGlobal.GII.Error_Renamed.Info = Invoice.CompanyCode.Value & " " & Invoice.Code.Value
        End If
        DeleteAllInvoiceRide = bResult
    End Function

    ''' <summary>
    ''' Finds the invoice link of one ride by date, serial number and permission id. The result is
    ''' True only when the query runs and exactly one row matches; otherwise the object is not
    ''' touched. InvoiceDetail_Num may be NULL, and the object's current number then stays.
    ''' </summary>
    Public Function FindInvoiceRideFromRide(ByVal RideDate As GBasic.GBDate, ByVal SerialNumber As GBasic.GBString, ByVal PermissionId As GBasic.GBString,
                                            ByRef InvoiceRide As GInvoiceRide) As Boolean
        Dim SQLQy As String
        Dim MyResult As GBasic.GMDBResultSet = Nothing
        Dim NbLines As Integer
        Dim Result As Boolean

        SQLQy = "SELECT CompanyCode,Invoice_Code,InvoiceDetail_Num,RideDate,SerialNumber,PermissionId"
        SQLQy = SQLQy & " FROM InvoiceRide"
        SQLQy = SQLQy & " WHERE RideDate=" & RideDate.DateVBtoSQL(GGlobal.MDB.BaseType)
        SQLQy = SQLQy & " AND SerialNumber" & SerialNumber.VBtoSQLEgal
        SQLQy = SQLQy & " AND PermissionId" & PermissionId.VBtoSQLEgal

        Result = GGlobal.MDB.ExecuteQueryWithResult(SQLQy, MyResult, NbLines) And (NbLines = 1)
        If Result Then
            With InvoiceRide
                ' Here SQLToVB receives the column object rather than its Value, and RideDate is
                ' assigned from the raw value.
                .CompanyCode.SQLToVB(MyResult.rdoColumns("CompanyCode"))
                .Invoice_Code.SQLToVB(MyResult.rdoColumns("Invoice_Code"))
                .RideDate.Value = MyResult.rdoColumns("RideDate").Value
                .SerialNumber.SQLToVB(MyResult.rdoColumns("SerialNumber"))
                .PermissionId.SQLToVB(MyResult.rdoColumns("PermissionId"))
                If MyResult.rdoColumns("InvoiceDetail_Num").Value IsNot DBNull.Value Then
                    .InvoiceDetail_Num = MyResult.rdoColumns("InvoiceDetail_Num").Value
                End If
            End With
        End If
        FindInvoiceRideFromRide = Result
    End Function

    ''<Summary>
    ''Recupere tous les liens de la facture par customer
    ''</Summary>
    Public Shared Function GetAllInvoiceRides(ByVal B2B As GData.GContractCustomer) As GBasic.GGenericCollection(Of GInvoiceRide)
        ' Collects all ride links of a customer's invoices into a keyed collection. Being Shared,
        ' it needs no GMInvoice instance and uses none of the scan fields. It returns Nothing when
        ' the query fails and an empty collection when there is no link.
        Dim SQLQy As String
        Dim MyResult As GBasic.GMDBResultSet = Nothing
        Dim NbLines As Integer
        Dim Result As Boolean
        Dim InvoiceRides As GBasic.GGenericCollection(Of GInvoiceRide) = Nothing

        SQLQy = "SELECT IR.CompanyCode,IR.Invoice_Code,IR.InvoiceDetail_Num,IR.RideDate,IR.SerialNumber,IR.PermissionId"
        SQLQy = SQLQy & " FROM InvoiceRide AS IR, Invoice"
        SQLQy = SQLQy & " WHERE IR.Invoice_Code = Invoice.Code"
        SQLQy = SQLQy & " AND IR.CompanyCode = Invoice.CompanyCode"
        SQLQy = SQLQy & " AND Invoice.ContractCustomer_CompanyCode" & B2B.CompanyCode.VBtoSQLEgal
        SQLQy = SQLQy & " AND Invoice.ContractCustomer_Code" & B2B.Code.VBtoSQLEgal

        Result = GGlobal.MDB.ExecuteQueryWithResult(SQLQy, MyResult, NbLines)
        If Result Then
            InvoiceRides = New GBasic.GGenericCollection(Of GInvoiceRide)
            Do While MyResult.EOF = False
                Dim InvoiceRide As New GInvoiceRide
                Dim Index As String
                With InvoiceRide
                    .CompanyCode.SQLToVB(MyResult.rdoColumns("CompanyCode"))
                    .Invoice_Code.SQLToVB(MyResult.rdoColumns("Invoice_Code"))
                    .RideDate.Value = MyResult.rdoColumns("RideDate").Value
                    .SerialNumber.SQLToVB(MyResult.rdoColumns("SerialNumber"))
                    .PermissionId.SQLToVB(MyResult.rdoColumns("PermissionId"))
                    If MyResult.rdoColumns("InvoiceDetail_Num").Value IsNot DBNull.Value Then
                        .InvoiceDetail_Num = MyResult.rdoColumns("InvoiceDetail_Num").Value
                    End If
                    ' The key joins the ride date in short date form, the serial number and the
                    ' permission id. For serial S12 and permission P3 it reads date-S12-P3, where
                    ' the date text follows the current culture's short date pattern. Lookups must
                    ' build the key the same way.
                    Index = .RideDate.Value.ToShortDateString + "-" + .SerialNumber.Value + "-" + .PermissionId.Value
                End With

                InvoiceRides.Add(InvoiceRide, Index)
                MyResult.MoveNext()
            Loop
        End If
        Return InvoiceRides
    End Function

    '##16 Ajustement avec des factures pour les ventes 
    Public Function FindAllAdjInvoiceRide(ByVal CompanyCode As GBasic.GBString, ByRef AdjInvoiceRides As GBasic.GGenericCollection(Of GAdjInvoiceRide), ByVal AdjType As GDeclaration.EInvoiceType) As Boolean
        ' Lists detail lines that have a ride link, for validated invoices of type AdjType whose
        ' Adjustment flag is False, sorted by customer, invoice and tax rate. A line appears once
        ' per matching InvoiceRide row, since the join is on company, invoice code and detail Num.
        ' AdjInvoiceRides is always replaced with a new collection first, so the caller's earlier
        ' collection is dropped.
        Dim SQLQy As String
        Dim Adj As New GBasic.GBBoolean
        Dim AdjInvoice As GAdjInvoiceRide = Nothing
        Dim bResult As Boolean
        Dim MyResult As GBasic.GMDBResultSet = Nothing

        Adj.Value = False
        AdjInvoiceRides = New GBasic.GGenericCollection(Of GAdjInvoiceRide)
        SQLQy = "SELECT ID.CompanyCode,ID.Invoice_Code,ID.IDType,ID.Num,ID.AccountingDate,ID.OperationDate,"
        SQLQy = SQLQy & "ID.Reference,ID.Label,ID.UnitPrice,ID.TaxRate,ID.Voucher,ID.PriceGroup_Code,"
        SQLQy = SQLQy & "ID.PriceGroup_CompanyCode,I.ContractCustomer_Code,I.ContractCustomer_CompanyCode,"
        SQLQy = SQLQy & "ID.Quantity,ID.Amount,IR.RideDate,IR.SerialNumber,IR.PermissionId"
        SQLQy = SQLQy & " FROM InvoiceDetail AS ID,Invoice AS I,InvoiceRide as IR"
        SQLQy = SQLQy & " WHERE ID.CompanyCode " & CompanyCode.VBtoSQLEgal
        SQLQy = SQLQy & " AND ID.CompanyCode = I.CompanyCode"
        SQLQy = SQLQy & " AND ID.Invoice_Code = I.Code"
        SQLQy = SQLQy & " AND ID.CompanyCode = IR.CompanyCode"
        SQLQy = SQLQy & " AND ID.Invoice_Code = IR.Invoice_Code"
        SQLQy = SQLQy & " AND ID.Num = IR.InvoiceDetail_Num"
        SQLQy = SQLQy & " AND I.Adjustment = " & Adj.VBtoSQL(GGlobal.MDB.BaseType)
        SQLQy = SQLQy & " AND I.Status = " & GDeclaration.EInvoiceStatus.EISValidate
        SQLQy = SQLQy & " AND I.IType = " & CStr(AdjType)
        SQLQy = SQLQy & " ORDER BY I.ContractCustomer_Code,ID.Invoice_Code,ID.TaxRate"
        bResult = GGlobal.MDB.ExecuteQueryWithResultNoNbr(SQLQy, MyResult)

        If bResult Then
            If MyResult IsNot Nothing Then
                Do While MyResult.EOF = False
                    AdjInvoice = New GAdjInvoiceRide
                    With AdjInvoice
                        .AccountingDate.SQLToVB(MyResult.rdoColumns("AccountingDate").Value)
                        ' Every field goes through SQLToVB here, including Quantity and Amount,
                        ' unlike the scans above that assign those values directly.
                        .Amount.SQLToVB(MyResult.rdoColumns("Amount").Value)
                        .CompanyCode.SQLToVB(MyResult.rdoColumns("CompanyCode").Value)
                        .ContractCustomer_Code.SQLToVB(MyResult.rdoColumns("ContractCustomer_Code").Value)
                        .ContractCustomer_CompanyCode.SQLToVB(MyResult.rdoColumns("ContractCustomer_CompanyCode").Value)
                        .IDType = MyResult.rdoColumns("IDType").Value
                        .Invoice_Code.SQLToVB(MyResult.rdoColumns("Invoice_Code").Value)
                        .Label.SQLToVB(MyResult.rdoColumns("Label").Value)
                        .OperationDate.SQLToVB(MyResult.rdoColumns("OperationDate").Value)
                        .PriceGroup_Code.SQLToVB(MyResult.rdoColumns("PriceGroup_Code").Value)
                        .PriceGroup_CompanyCode.SQLToVB(MyResult.rdoColumns("PriceGroup_CompanyCode").Value)
                        .Quantity.SQLToVB(MyResult.rdoColumns("Quantity").Value)
                        .Reference.SQLToVB(MyResult.rdoColumns("Reference").Value)
                        .RideDate.SQLToVB(MyResult.rdoColumns("RideDate").Value)
                        .SerialNumber.SQLToVB(MyResult.rdoColumns("SerialNumber").Value)
                        .PermissionId.SQLToVB(MyResult.rdoColumns("PermissionId").Value)
                        .TaxRate.SQLToVB(MyResult.rdoColumns("TaxRate").Value)
                        .UnitPrice.SQLToVB(MyResult.rdoColumns("UnitPrice").Value)
                        .Voucher.SQLToVB(MyResult.rdoColumns("Voucher").Value)
                    End With
                    AdjInvoiceRides.Add(AdjInvoice)
                    MyResult.MoveNext()
                Loop
            End If
        End If
        If MyResult IsNot Nothing Then MyResult.Close()

        ' The result is False whenever nothing was found, even when the query itself ran. True
        ' means the query succeeded and at least one line was collected.
        If AdjInvoiceRides.Count = 0 Then
            FindAllAdjInvoiceRide = False
        Else
            FindAllAdjInvoiceRide = bResult
        End If
    End Function
End Class
