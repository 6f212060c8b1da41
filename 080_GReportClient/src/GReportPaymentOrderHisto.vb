' Builds a payment-order history report. Make runs one SQL query over current and encashed payment
' orders joined to their clients. It aggregates them by order code, payment type, currency and
' status, plus up to three chosen grouping levels, and stores each result as a GRPaymentOrderHisto
' row. Regroup and RegroupBy supply the extra SELECT columns and matching GROUP BY terms for those
' levels, and MakePaymentType and MakeCurrencies fill the lookup collections that Make reads for
' each row. Header fills report formula slots 0 to 4 through GRCI.CR, and Edit fills slots from 5
' upward and finally runs the report, so Edit's layout flags describe the columns that Make
' stored.
Option Strict Off
Option Explicit On
''' <summary>
''' The ProgId attribute registers the class for COM clients under the given name.
''' </summary>
<System.Runtime.InteropServices.ProgId("GReportPaymentOrderHisto_NET.GReportPaymentOrderHisto")> Public Class GReportPaymentOrderHisto
	
	'GReportPaymentOrderHisto
	Private Enum Label
		''' <summary>
		''' Members have implicit values starting at 0 and are passed as message numbers to
		''' MMessage.FindMessage in group 11, so inserting or reordering a member shifts every later
		''' message. The members ending in 2 give the wording used when a criterion is appended as
		''' the second or third level of the title.
		''' </summary>
		ELTitlePaymentDate
		ELTitleClient
		ELTitleName
		ELTitleSurname
		ELTitleNameSurname
		ELTitleClientNameSurname
		ELTitleClientType
		ELTitleContractcustomer
		ELTitlePaymentOrderCode
		ELTitlePaymentType
		ELTitleCurrency
		ELTitlePaymentDate2
		ELTitleClient2
		ELTitleName2
		ELTitleSurname2
		ELTitleNameSurname2
		ELTitleClientNameSurname2
		ELTitleClientType2
		ELTitleContractcustomer2
		ELTitlePaymentOrderCode2
		ELTitlePaymentType2
		ELTitleCurrency2
		ELTitleDetail
		ELTitleSimple
		ELNbOperation
		ELAmount
		ELTotal
		ELGeneral
		ELAmountSecond
		ELAmountCurrency
		ELPayment
		ELOperationDate
		ELDifference
		EFRFTotalTurnOver
		EErrPaymentNotFound
		''' <summary>
		''' Status-bar texts that Make shows while the query runs and while rows are being stored.
		''' </summary>
		EStbConsultingDB
		EStbBuildingInfo
		ELTitleEndValidityDate
		ELTitleEncashDate
		ELTitleEndValidityDate2
		ELTitleEncashDate2
	End Enum
	''' <summary>
	''' These values are positional message numbers in group 10, read by Header and by nothing else
	''' in the class, so the same rule on member order applies.
	''' </summary>
	Private Enum ELabelHeader
		ELEdit
		ELHClientCode
		ELHName
		ELHSurname
		ELHType
		ELHPayment
		ELHContractCustomer
		ELBeginDate
		ELEndDate
		ELCalendar
		ELCopyRight
		ELHCompany
		ELHStatus
	End Enum
	''' <summary>
	''' Widths passed to GB.Tabul so the header labels line up before their ": " separator: TABU for
	''' each filter line, TABUD for the begin-date or calendar line and TABUF for the end-date line.
	''' </summary>
	Private Const TABU As Short = 22
	Private Const TABUF As Short = 8
	Private Const TABUD As Short = 10
	Private Const TABUC As Short = 17
	
	''' <summary>
	''' Label lookups filled by MakeColLabel for grouping levels 1, 2 and 3. FindStringValue reads
	''' them when a level's display column has no text of its own on the row.
	''' </summary>
	Private Col2 As New GBasic.GCollectionGBString
	Private Col4 As New GBasic.GCollectionGBString
	Private Col6 As New GBasic.GCollectionGBString
	''' <summary>
	''' Holds GPaymentType objects keyed by payment type code, filled by MakePaymentType. Every
	''' result row's PaymentTypeCode must be found here or Make stops.
	''' </summary>
	Private Ps As New Collection
	
	''' <summary>
	''' Holds GCurrency objects keyed by trimmed currency code, filled by MakeCurrencies. Make reads
	''' them for foreign-currency amounts and for the currency grouping label.
	''' </summary>
	Private Currencies As New Collection
	
	''' <summary>
	''' Returns True only when the query, the loaders and every payment-type lookup and row insert
	''' succeed. It stops at the first failure and keeps the rows already stored. Levels are grp1,
	''' then grp2 when NbGrp is at least 2, then grp3 when NbGrp is 3. Detail is not read here;
	''' DetailGroup decides whether the Col fields are filled. StatusBar is dereferenced at once, so
	''' it must be set.
	''' </summary>
	Public Function Make(ByRef Company As GBasic.GBString, ByRef Payments As GCollectionGCriteria, ByRef Codes As GCollectionGCriteria, ByRef Names As GCollectionGCriteria, ByRef Surnames As GCollectionGCriteria, ByRef Types As GCollectionGCriteria, ByRef Status As GCollectionGCriteria, ByRef CCs As GCollectionGCriteria, ByRef DateDeb As GBasic.GBDate, ByRef DateEnd As GBasic.GBDate, ByRef calendarcode As GBasic.GBString, ByRef grp1 As GDeclaration.EPaymentHistoGrpCriteria, ByRef grp2 As GDeclaration.EPaymentHistoGrpCriteria, ByRef grp3 As GDeclaration.EPaymentHistoGrpCriteria, ByRef NbGrp As Short, ByRef Detail As Boolean, ByRef DetailGroup As Boolean, ByVal StatusBar As GUI.GStatusBar) As Boolean
		Dim RS As GBasic.GMDBResultSet = Nothing
		Dim HistoPaymentOrder As GRPaymentOrderHisto
		Dim Amount2 As Double
		
		Dim Req, ReqU, ReqD As String
		
		Dim ReqCU As String = ""
		
		Dim ReqPU, ReqPUD, ReqP As String
		
		Dim ReqCUD As String = ""
		
		Dim ReqC, ReqGrp As String
		
		Dim comma2 As String = ""
		
		Dim OrderBy As String
		Dim filterCalendarcode As String = ""
		Dim StartDate As New GData.GPeriod
		
		Dim Found As Boolean
		Dim PaymentType As GData.GPaymentType
		Dim DateOp As New GBasic.GBDate
		Dim Curr As New GData.GCurrency
		Dim val1 As New GBasic.GBString
		Dim Keyword As New GBasic.GBString
		Dim id As Short
		Dim count As Integer
		' Starts True, so rows are kept when no calendar code is given; only FindSalePeriod can
		' clear it.
		Dim IsInCalendar As Boolean = True
		Dim HasContractCustomerLimit As Boolean = False
		
		
		' A non-empty CCs list turns on the extra contract-customer branches of the query. The
		' flag is also passed ByRef to Regroup at the next step, which sets it when any active
		' level groups by contract customer.
		If CCs IsNot Nothing Then HasContractCustomerLimit = CCs.Count > 0
		
		' Shown before the query, which can take the longest of all the steps.
		StatusBar.State(1, MMessage.FindMessage(11, Label.EStbConsultingDB) & "...")
		
		
		' Clears previously stored history rows so the report reads only this run's rows. Later
		' steps overwrite the result kept in Found.
		Found = MRPaymentOrderHisto.DeleteAllGRPaymentOrderHisto(True)
		
		' With a calendar, MakeTMPPeriods prepares the periods for P.PaymentDate and returns,
		' through filterCalendarcode, the WHERE text that replaces the plain date range further
		' down.
		If calendarcode IsNot Nothing Then
			Found = MakeTMPPeriods(Company, calendarcode, "P.PaymentDate", filterCalendarcode)
		End If
		
		Keyword.Value = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.CFormat.Value
		' Keeps only the text after the last "#" of the main currency format, which then serves as
		' the numeric format for summing amounts. For example, "#,##0.00" becomes ",##0.00", then
		' "#0.00", then "0.00". The loop ends when InStr returns 0, because Mid from position 1
		' leaves the string unchanged.
		Do 
			id = InStr(Keyword.Value, "#")
			Keyword.Value = Mid(Keyword.Value, id + 1)
		Loop While id
		
		
		' Shared SELECT list for every branch. Company, order code, payment type, currency and
		' status identify a group, and the amounts are summed and the rows counted as NbOperation.
		ReqU = "SELECT P.CompanyCode,P.Code,P.PaymentTypeCode,P.CurrencyCode,"

		ReqU = ReqU & "SUM(P.CurrencyAmount) AS CurrencyAmount,"

		' The SQLConverter expressions depend on the database type in GGC.BaseType. Amount is
		' formatted with Keyword before conversion, while Difference always uses the fixed '0.00'
		' pattern.
		ReqU = ReqU & "SUM(" & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GCDbl(UpgradeSupport.GGCLientGGCGlobal_definst.GGC.BaseType, UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDouble(UpgradeSupport.GGCLientGGCGlobal_definst.GGC.BaseType, "P.Amount", Keyword.VBtoSQL)) & ") AS Amount"
		ReqU = ReqU & ",SUM(" & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GCDbl(UpgradeSupport.GGCLientGGCGlobal_definst.GGC.BaseType, UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDouble(UpgradeSupport.GGCLientGGCGlobal_definst.GGC.BaseType, "P.Difference", "'0.00'")) & ") AS Difference"

		ReqU = ReqU & ",COUNT(*) AS NbOperation, P.InternalStatus"
		
		' PaymentDate is selected when a calendar is used, because FindSalePeriod reads it, or
		' when a level groups by payment date, because the column fill reads it. The same
		' condition adds it to GROUP BY below, and the two must stay identical for the query to
		' remain valid.
		If calendarcode IsNot Nothing Or grp1 = GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentDate Or grp2 = GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentDate Or grp3 = GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentDate Then
			
			ReqU = ReqU & ",P.PaymentDate AS PaymentDate"
			
		End If

		
		' Must run before the check below, because Regroup may set HasContractCustomerLimit
		' through its ByRef parameter.
		ReqD = ReqU & Regroup(NbGrp, grp1, grp2, grp3, HasContractCustomerLimit, False)
		
		If HasContractCustomerLimit Then
			
			' Same columns as ReqD, except that contract-customer levels read the order's own
			' P.ContractCustomer_Code instead of the client's.
			ReqCU = ReqU & Regroup(NbGrp, grp1, grp2, grp3, HasContractCustomerLimit, True)
			
		End If
		
		
		
		' The same column list, WHERE text and GROUP BY are applied to both source tables, so the
		' rows of every union branch line up column for column.
		ReqPU = " FROM CurrentPaymentOrder AS P, Client AS C"
		
		ReqPUD = " FROM EncashPaymentOrder AS P, Client AS C"
		
		' Joins each payment order to its client within the same company.
		ReqP = " WHERE C.CompanyCode=P.CompanyCode"
		ReqP = ReqP & " AND C.Code=P.Client_Code"
		
		If calendarcode Is Nothing Then
			' Inclusive range from DateDeb to DateEnd, with both dates written as SQL literals for
			' the database type in use.
			ReqP = ReqP & " AND P.PaymentDate >= " & DateDeb.DateTimeVBtoSQL(UpgradeSupport.GGCLientGGCGlobal_definst.GGC.BaseType)
			ReqP = ReqP & " AND P.PaymentDate <= " & DateEnd.DateTimeVBtoSQL(UpgradeSupport.GGCLientGGCGlobal_definst.GGC.BaseType)
		Else
			ReqP = ReqP & filterCalendarcode
		End If
		
		' After the company restriction, each MakeLimit call appends the condition for one
		' criteria collection on a client or order column. Status goes through MakeStatusLimit
		' instead.
		ReqP = ReqP & " AND P.CompanyCode" & Company.VBtoSQLEgal
		
		ReqP = ReqP & MakeLimit(Codes, "C.Code")
		ReqP = ReqP & MakeLimit(Names, "C.Name")
		ReqP = ReqP & MakeLimit(Surnames, "C.Surname")
		ReqP = ReqP & MakeLimit(Types, "C.ClientType")
		ReqP = ReqP & MakeStatusLimit(Status, "P.InternalStatus")
		ReqP = ReqP & MakeLimit(Payments, "P.PaymentTypeCode")

		
		' Splits orders by contract customer. The ReqCUD branches take orders that carry their own
		' contract customer and filter CCs on that code. ReqP is narrowed to orders without one.
		' An order with P.ContractCustomer_Code set therefore appears only in the ReqCUD branches,
		' and one with a null code only in the ReqP branches.
		If HasContractCustomerLimit Then
			
			ReqCUD = ReqP & MakeCCLimit(CCs, "P.ContractCustomer_Code")
			
			ReqCUD = ReqCUD & " AND NOT P.ContractCustomer_Code IS NULL"
			
			ReqP = ReqP & " AND P.ContractCustomer_Code IS NULL"
			
		End If
		
		
		' ReqP filters on the client's contract customer whether or not the split is active.
		ReqP = ReqP & MakeCCLimit(CCs, "C.ContractCustomer_Code")
		
		' These terms match the non-aggregated columns of ReqU. The level terms from RegroupBy are
		' appended to them next.
		ReqC = " GROUP BY  P.CompanyCode, P.Code, P.PaymentTypeCode, "
		ReqC = ReqC & "P.CurrencyCode, P.InternalStatus"
		
		If calendarcode IsNot Nothing Or grp1 = GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentDate Or grp2 = GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentDate Or grp3 = GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentDate Then
			
			ReqC = ReqC & ", P.PaymentDate"
			
		End If
		
		ReqGrp = ReqC & RegroupBy(NbGrp, grp1, grp2, grp3, False)
		
		If HasContractCustomerLimit Then
			
			' GROUP BY for the contract-customer branches, built with P.ContractCustomer_Code so
			' it matches ReqCU.
			comma2 = ReqC & RegroupBy(NbGrp, grp1, grp2, grp3, True)
			
		End If
		
		' Applies to the whole union, not to a single branch, so results come out by payment order
		' code in descending order.
		OrderBy = " ORDER BY P.Code DESC"
		
		' Each branch is wrapped in parentheses: first current orders, then encashed orders, then,
		' with the split, current and encashed orders that have their own contract customer.
		Req = "(" & ReqD & ReqPU & ReqP & ReqGrp & ")"

		Req = Req & " UNION "
		Req = Req & "(" & ReqD & ReqPUD & ReqP & ReqGrp & ")"
		
		
		If HasContractCustomerLimit Then
			
			Req = Req & " UNION "
			Req = Req & "(" & ReqCU & ReqPU & ReqCUD & comma2 & ")"
			Req = Req & " UNION "

			Req = Req & "(" & ReqCU & ReqPUD & ReqCUD & comma2 & ")"
		End If

		Req = Req & OrderBy
		' Runs the query. On failure Make returns False before any loader runs.
		Found = UpgradeSupport.GGCLientGGCGlobal_definst.GGC.ExecuteQueryWithResultNoNbr(Req, RS)
		
		If Not Found Then Return Found

		' MakePaymentType sets Found first. The later loaders sit on the left of AndAlso so they
		' still run after an earlier failure. For example, if MakePaymentType fails and
		' MakeCurrencies succeeds, Found is False but Currencies is still filled.
		Found = MakePaymentType()

		Found = MakeCurrencies() AndAlso Found

		' Label collections are built only for the active levels: Col2 always, Col4 when NbGrp is
		' at least 2, and Col6 when it is 3.
		Found = MakeColLabel(Col2, Company, grp1) AndAlso Found
		If NbGrp >= 2 Then Found = MakeColLabel(Col4, Company, grp2) AndAlso Found
		If NbGrp >= 3 Then Found = MakeColLabel(Col6, Company, grp3) AndAlso Found
		
		
		If Found Then
			
			' The loop ends at the end of the results or at the first failure. MoveNext runs only
			' after success, so a failing row is the last one looked at.
			Do While Not (RS.EOF Or (Not Found))
				
				HistoPaymentOrder = New GRPaymentOrderHisto
				' An unknown payment type logs warning 34 with the code and leaves Found False,
				' which ends the loop and Make's result.
				PaymentType = UpgradeSupport.GBasicGBGlobal_definst.GB.FindColItem(Ps, TrimObj(RS.rdoColumns("PaymentTypeCode").Value))
				Found = Not (PaymentType Is Nothing)
				If Not Found Then Call GRCI.Error.Init(MMessage, 11, 34, GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GReportPaymentOrderHisto", "Make", TrimObj(RS.rdoColumns("PaymentTypeCode").Value), "", 0, "")
				If Found Then
					' FindSalePeriod fills StartDate with the period that holds DateOp. A row
					' outside every period is skipped, but Found stays True, so the loop still
					' moves on to the next row.
					If calendarcode IsNot Nothing Then
						DateOp.Value = RS.rdoColumns("PaymentDate").Value
						IsInCalendar = FindSalePeriod(DateOp, StartDate)
					End If
					If IsInCalendar Then
						' Without a calendar, these values come from the GPeriod created at
						' declaration. With a calendar, they come from the period found for this
						' row.
						HistoPaymentOrder.PeriodStartDate.Value = StartDate.StartDate.Value
						HistoPaymentOrder.PeriodEndDate.Value = StartDate.EndDate.Value
						HistoPaymentOrder.PeriodLabel.Value = StartDate.PeriodType_Code.Value
						HistoPaymentOrder.CompanyCode.SQLToVB(RS.rdoColumns("CompanyCode").Value)
						HistoPaymentOrder.PaymentOrderCode.SQLToVB(RS.rdoColumns("Code").Value)
						HistoPaymentOrder.Status = RS.rdoColumns("InternalStatus").Value
						HistoPaymentOrder.Label.Value = PaymentType.Label.Value
						' The display order is kept because it becomes the sort key when a level
						' groups by payment type.
						HistoPaymentOrder.OrderPaymentType = PaymentType.DisplayOrder
						HistoPaymentOrder.PaymentTypeCode.SQLToVB(RS.rdoColumns("PaymentTypeCode").Value)
						HistoPaymentOrder.NbOperation = RS.rdoColumns("NbOperation").Value
						HistoPaymentOrder.Amount.Value = RS.rdoColumns("Amount").Value
						HistoPaymentOrder.Difference.Value = RS.rdoColumns("Difference").Value
						' Only rows in a currency other than the main and euro currencies get the
						' foreign format, alpha code and amount. Those fields keep their defaults
						' when the currency is the main or euro currency, or when it is not in
						' Currencies.
						If (TrimObj(RS.rdoColumns("currencyCode").Value) <> UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.Code.Value) And (TrimObj(RS.rdoColumns("currencyCode").Value) <> UpgradeSupport.GDataGDGlobal_definst.GD.EuroCurrency.Code.Value) Then
							Curr = UpgradeSupport.GBasicGBGlobal_definst.GB.FindColItem(Currencies, TrimObj(RS.rdoColumns("CurrencyCode").Value))
							If Not Curr Is Nothing Then
								HistoPaymentOrder.CurrencyFormat.Value = Curr.CFormat.Value
								HistoPaymentOrder.CurrencyCodeAlpha.Value = Curr.CodeAlpha.Value
								HistoPaymentOrder.CurrencyAmount.Value = RS.rdoColumns("CurrencyAmount").Value
							End If
						End If
						' Converts the main-currency Amount into the second currency. A failed
						' conversion leaves EuroAmount unset and makes Found False only until
						' AddNew reassigns it below, so it never stops the loop.
						If Not UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency Is Nothing Then
							Found = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.Convert(HistoPaymentOrder.Amount.Value, UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency, Amount2)
							If Found Then HistoPaymentOrder.EuroAmount.Value = Amount2
						End If
						' Level n writes a sort key to column 2n-1 and display text to column 2n:
						' grp1 uses Col1 and Col2, grp2 uses Col3 and Col4, and grp3 uses Col5 and
						' Col6.
						If DetailGroup Then
							'Columns data
							Select Case grp1
								Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentDate
									' For date levels, the key is the DateFormatStringRevDB text
									' and the display is DateFormatString. The display step reads
									' DateOp as set by this first Select, so the order of the two
									' Selects must stay.
									DateOp.Value = RS.rdoColumns("PaymentDate").Value
									HistoPaymentOrder.Col1.Value = DateOp.DateFormatStringRevDB
									val1.Value = ""
								Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientCode
									' ClientCode is the alias that Regroup gives C.Code, since
									' P.Code already comes back as Code.
									Call HistoPaymentOrder.Col1.SQLToVB(RS.rdoColumns("ClientCode").Value)
									val1.Value = ""
								Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientName 
									Call HistoPaymentOrder.Col1.SQLToVB(RS.rdoColumns("Name").Value)
									val1.Value = ""
								Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientSurname 
									Call HistoPaymentOrder.Col1.SQLToVB(RS.rdoColumns("Surname").Value)
									val1.Value = ""
								Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientNameSurname 
									Call HistoPaymentOrder.Col1.SQLToVB(TrimObj(RS.rdoColumns("Name").Value) & " " & TrimObj(RS.rdoColumns("Surname").Value))
									val1.Value = ""
								Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientType
									Call HistoPaymentOrder.Col1.SQLToVB(RS.rdoColumns("ClientType").Value)
									val1.Value = ""
								Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientCodeNameSurname 
									Call HistoPaymentOrder.Col1.SQLToVB(TrimObj(RS.rdoColumns("ClientCode").Value) & " " & TrimObj(RS.rdoColumns("Name").Value) & " " & TrimObj(RS.rdoColumns("Surname").Value))
									val1.Value = ""
								Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCContractCustomer
									Call HistoPaymentOrder.Col1.SQLToVB(RS.rdoColumns("ContractCustomer_Code").Value)
									' The only case that keeps a lookup key: company code followed
									' by contract customer code, used against Col2 in Case Else
									' below. The other cases clear val1.
									val1.Value = TrimObj(RS.rdoColumns("CompanyCode").Value) & HistoPaymentOrder.Col1.Value
								Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentOrderCode 
									Call HistoPaymentOrder.Col1.SQLToVB(RS.rdoColumns("Code").Value)
									val1.Value = ""
								Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentType
									' Right keeps the last two characters, so display order 3
									' gives "03" and 12 gives "12", and text sorting then follows
									' the numeric order.
									HistoPaymentOrder.Col1.Value = Right("0" & HistoPaymentOrder.OrderPaymentType, 2)
								Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCCurrency
									' The key is the trimmed currency code. The display text is
									' the label from Currencies, and the display column is left
									' unset when the code is unknown.
									HistoPaymentOrder.Col1.Value = TrimObj(RS.rdoColumns("CurrencyCode").Value)
								Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCEndValidityDate
									DateOp.Value = RS.rdoColumns("EndValidityDate").Value
									HistoPaymentOrder.Col1.Value = DateOp.DateFormatStringRevDB
									val1.Value = ""
								Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCEncashDate
									DateOp.Value = RS.rdoColumns("EncashDate").Value
									HistoPaymentOrder.Col1.Value = DateOp.DateFormatStringRevDB
									val1.Value = ""
							End Select
							Select Case grp1
								Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentDate
									HistoPaymentOrder.Col2.Value = DateOp.DateFormatString
								Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCEndValidityDate
									HistoPaymentOrder.Col2.Value = DateOp.DateFormatString
								Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCEncashDate
									HistoPaymentOrder.Col2.Value = DateOp.DateFormatString
								Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentType
									HistoPaymentOrder.Col2.Value = HistoPaymentOrder.Label.Value
								Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCCurrency
									Curr = UpgradeSupport.GBasicGBGlobal_definst.GB.FindColItem(Currencies, TrimObj(RS.rdoColumns("CurrencyCode").Value))
									If Not Curr Is Nothing Then HistoPaymentOrder.Col2.Value = Curr.Label.Value
								Case Else
									' Reached for the client, order code and contract-customer
									' levels, whose display text is looked up in the level's label
									' collection with val1.
									HistoPaymentOrder.Col2.Value = FindStringValue(Col2, val1.Value)
							End Select
							' Level 2 repeats the same key and display logic with Col3, Col4 and
							' the Col4 label collection.
							If NbGrp >= 2 Then
								
								Select Case grp2
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentDate
										DateOp.Value = RS.rdoColumns("PaymentDate").Value
										HistoPaymentOrder.Col3.Value = DateOp.DateFormatStringRevDB
										val1.Value = ""
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientCode
										Call HistoPaymentOrder.Col3.SQLToVB(RS.rdoColumns("ClientCode").Value)
										val1.Value = ""
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientName
										Call HistoPaymentOrder.Col3.SQLToVB(RS.rdoColumns("Name").Value)
										val1.Value = ""
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientSurname 
										Call HistoPaymentOrder.Col3.SQLToVB(RS.rdoColumns("Surname").Value)
										val1.Value = ""
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientNameSurname 
										Call HistoPaymentOrder.Col3.SQLToVB(TrimObj(RS.rdoColumns("Name").Value) & " " & TrimObj(RS.rdoColumns("Surname").Value))
										val1.Value = ""
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientType
										Call HistoPaymentOrder.Col3.SQLToVB(RS.rdoColumns("ClientType").Value)
										val1.Value = ""
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientCodeNameSurname
										Call HistoPaymentOrder.Col3.SQLToVB(TrimObj(RS.rdoColumns("ClientCode").Value) & " " & TrimObj(RS.rdoColumns("Name").Value) & " " & TrimObj(RS.rdoColumns("Surname").Value))
										val1.Value = ""
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCContractCustomer
										Call HistoPaymentOrder.Col3.SQLToVB(RS.rdoColumns("ContractCustomer_Code").Value)
										val1.Value = TrimObj(RS.rdoColumns("CompanyCode").Value) & HistoPaymentOrder.Col3.Value
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentOrderCode 
										Call HistoPaymentOrder.Col3.SQLToVB(RS.rdoColumns("Code").Value)
										val1.Value = ""
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentType
										HistoPaymentOrder.Col3.Value = Right("0" & HistoPaymentOrder.OrderPaymentType, 2)
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCCurrency
										HistoPaymentOrder.Col3.Value = TrimObj(RS.rdoColumns("CurrencyCode").Value)
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCEndValidityDate
										DateOp.Value = RS.rdoColumns("EndValidityDate").Value
										HistoPaymentOrder.Col3.Value = DateOp.DateFormatStringRevDB
										val1.Value = ""
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCEncashDate
										DateOp.Value = RS.rdoColumns("EncashDate").Value
										HistoPaymentOrder.Col3.Value = DateOp.DateFormatStringRevDB
										val1.Value = ""
								End Select
								
								Select Case grp2
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentDate
										HistoPaymentOrder.Col4.Value = DateOp.DateFormatString
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCEndValidityDate
										HistoPaymentOrder.Col4.Value = DateOp.DateFormatString
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCEncashDate
										HistoPaymentOrder.Col4.Value = DateOp.DateFormatString
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentType
										HistoPaymentOrder.Col4.Value = HistoPaymentOrder.Label.Value
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCCurrency
										Curr = UpgradeSupport.GBasicGBGlobal_definst.GB.FindColItem(Currencies, TrimObj(RS.rdoColumns("CurrencyCode").Value))
										If Not Curr Is Nothing Then HistoPaymentOrder.Col4.Value = Curr.Label.Value
									Case Else
										HistoPaymentOrder.Col4.Value = FindStringValue(Col4, val1.Value)
								End Select
								
							End If
							' Level 3 repeats it again with Col5, Col6 and the Col6 label
							' collection.
							If NbGrp >= 3 Then
								
								Select Case grp3
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentDate
										DateOp.Value = RS.rdoColumns("PaymentDate").Value
										HistoPaymentOrder.Col5.Value = DateOp.DateFormatStringRevDB
										val1.Value = ""
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientCode
										Call HistoPaymentOrder.Col5.SQLToVB(RS.rdoColumns("ClientCode").Value)
										val1.Value = ""
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientName 
										Call HistoPaymentOrder.Col5.SQLToVB(RS.rdoColumns("Name").Value)
										val1.Value = ""
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientSurname 
										Call HistoPaymentOrder.Col5.SQLToVB(RS.rdoColumns("Surname").Value)
										val1.Value = ""
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientNameSurname 
										Call HistoPaymentOrder.Col5.SQLToVB(TrimObj(RS.rdoColumns("Name").Value) & " " & TrimObj(RS.rdoColumns("Surname").Value))
										val1.Value = ""
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientType
										Call HistoPaymentOrder.Col5.SQLToVB(RS.rdoColumns("ClientType").Value)
										val1.Value = ""
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientCodeNameSurname 
										Call HistoPaymentOrder.Col5.SQLToVB(TrimObj(RS.rdoColumns("ClientCode").Value) & " " & TrimObj(RS.rdoColumns("Name").Value) & " " & TrimObj(RS.rdoColumns("Surname").Value))
										val1.Value = ""
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCContractCustomer
										Call HistoPaymentOrder.Col5.SQLToVB(RS.rdoColumns("ContractCustomer_Code").Value)
										val1.Value = TrimObj(RS.rdoColumns("CompanyCode").Value) & HistoPaymentOrder.Col5.Value
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentOrderCode 
										Call HistoPaymentOrder.Col5.SQLToVB(RS.rdoColumns("Code").Value)
										val1.Value = ""
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentType
										HistoPaymentOrder.Col5.Value = Right("0" & HistoPaymentOrder.OrderPaymentType, 2)
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCCurrency
										HistoPaymentOrder.Col5.Value = TrimObj(RS.rdoColumns("CurrencyCode").Value)
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCEndValidityDate
										DateOp.Value = RS.rdoColumns("EndValidityDate").Value
										HistoPaymentOrder.Col5.Value = DateOp.DateFormatStringRevDB
										val1.Value = ""
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCEncashDate
										DateOp.Value = RS.rdoColumns("EncashDate").Value
										HistoPaymentOrder.Col5.Value = DateOp.DateFormatStringRevDB
										val1.Value = ""
								End Select
								
								Select Case grp3
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentDate
										HistoPaymentOrder.Col6.Value = DateOp.DateFormatString
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCEndValidityDate
										HistoPaymentOrder.Col6.Value = DateOp.DateFormatString
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCEncashDate
										HistoPaymentOrder.Col6.Value = DateOp.DateFormatString
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentType
										HistoPaymentOrder.Col6.Value = HistoPaymentOrder.Label.Value
									Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCCurrency
										Curr = UpgradeSupport.GBasicGBGlobal_definst.GB.FindColItem(Currencies, TrimObj(RS.rdoColumns("CurrencyCode").Value))
										If Not Curr Is Nothing Then HistoPaymentOrder.Col6.Value = Curr.Label.Value
									Case Else
										HistoPaymentOrder.Col6.Value = FindStringValue(Col6, val1.Value)
								End Select
								
							End If
							
						End If
						' Stores the row. The result decides whether the loop advances or stops.
						Found = HistoPaymentOrder.AddNew(True)
						If Found Then
							count = count + 1
							' Refreshes the status bar every 50 stored rows, at 50, 100, 150 and
							' so on.
							If count Mod 50 = 0 Then
								StatusBar.State(1, MMessage.FindMessage(11, Label.EStbBuildingInfo) & " (" & count & ")")
							End If
						End If
					End If
				End If
				If Found Then RS.MoveNext()
			Loop 
		End If
		' RS is closed only on this path, after the row loop.
		If Not RS Is Nothing Then RS.Close()
		UpgradeSupport.GBasicGBGlobal_definst.GB.FSystem.Sleep(500)

		Return Found
	End Function
	''' <summary>
	''' Returns the comma-prefixed SELECT fragment for the active levels, for example ", C.Code AS
	''' ClientCode, C.Name" when NbGrp is 2 with client code then client name. Payment date, payment
	''' type and currency add nothing here, because the base SELECT already carries those columns.
	''' NeedUnion is set True only for a contract-customer level outside the union branches.
	''' </summary>
	Private Function Regroup(ByVal NbGrp As Short, ByVal grp1 As GDeclaration.EPaymentHistoGrpCriteria, ByVal grp2 As GDeclaration.EPaymentHistoGrpCriteria, ByVal grp3 As GDeclaration.EPaymentHistoGrpCriteria, ByRef NeedUnion As Boolean, ByVal forUnion As Boolean) As String
		
		Dim extractSelect As String
		extractSelect = ""
		
		Select Case grp1
			Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientCode
				
				extractSelect = extractSelect & ", C.Code AS ClientCode"
				
			Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientName
				
				extractSelect = extractSelect & ", C.Name"
				
			Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientSurname
				
				extractSelect = extractSelect & ", C.Surname"
				
			Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientNameSurname
				
				extractSelect = extractSelect & ", C.Name, C.Surname"
				
			Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientCodeNameSurname
				
				extractSelect = extractSelect & ", C.Code AS ClientCode, C.Name, C.Surname"
				
			Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientType
				
				extractSelect = extractSelect & ", C.ClientType"
				
			' With forUnion, the branch reads the order's own contract customer. Otherwise it
			' reads the client's and marks that the extra union branches are needed. Both forms
			' produce a column named ContractCustomer_Code, which the row reader relies on.
			Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCContractCustomer
				If forUnion Then
					extractSelect = extractSelect & ", P.ContractCustomer_Code"
				Else
					extractSelect = extractSelect & ", C.ContractCustomer_Code"
					NeedUnion = True
				End If
			Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentOrderCode 
				
				extractSelect = extractSelect & ", P.Code"
				
			Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCEndValidityDate 
				
				extractSelect = extractSelect & ",P.EndValidityDate AS EndValidityDate"
				
			Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCEncashDate
				' The encash date is formatted with DATEFORM and aliased, and RegroupBy groups on
				' the same formatted expression so the selected column stays valid.
				extractSelect = extractSelect & "," & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(UpgradeSupport.GGCLientGGCGlobal_definst.GGC.BaseType, "P.EncashDate", DATEFORM) & " AS EncashDate"
		End Select
		
		' NbGrp gates the levels: 1 uses only grp1, 2 adds grp2, and 3 adds grp3.
		If NbGrp >= 2 Then
			
			Select Case grp2
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientCode
					
					extractSelect = extractSelect & ", C.Code AS ClientCode"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientName
					
					extractSelect = extractSelect & ", C.Name"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientSurname
					
					extractSelect = extractSelect & ", C.Surname"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientNameSurname
					
					extractSelect = extractSelect & ", C.Name, C.Surname"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientCodeNameSurname
					
					extractSelect = extractSelect & ", C.Code AS ClientCode, C.Name, C.Surname"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientType
					
					extractSelect = extractSelect & ", C.ClientType"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCContractCustomer
					If forUnion Then
						extractSelect = extractSelect & ", P.ContractCustomer_Code"
					Else
						extractSelect = extractSelect & ", C.ContractCustomer_Code"
						NeedUnion = True
					End If
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentOrderCode 
					
					extractSelect = extractSelect & ", P.Code"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCEndValidityDate 
					
					extractSelect = extractSelect & ",P.EndValidityDate AS EndValidityDate"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCEncashDate
					extractSelect = extractSelect & "," & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(UpgradeSupport.GGCLientGGCGlobal_definst.GGC.BaseType, "P.EncashDate", DATEFORM) & " AS EncashDate"
			End Select
			
		End If
		
		If NbGrp >= 3 Then
			
			Select Case grp3
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientCode
					
					extractSelect = extractSelect & ", C.Code AS ClientCode"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientName
					
					extractSelect = extractSelect & ", C.Name"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientSurname
					
					extractSelect = extractSelect & ", C.Surname"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientNameSurname
					
					extractSelect = extractSelect & ", C.Name, C.Surname"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientCodeNameSurname
					
					extractSelect = extractSelect & ", C.Code AS ClientCode, C.Name, C.Surname"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientType
					
					extractSelect = extractSelect & ", C.ClientType"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCContractCustomer
					If forUnion Then
						extractSelect = extractSelect & ", P.ContractCustomer_Code"
					Else
						extractSelect = extractSelect & ", C.ContractCustomer_Code"
						NeedUnion = True
					End If
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentOrderCode 
					
					extractSelect = extractSelect & ", P.Code"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCEndValidityDate 
					
					extractSelect = extractSelect & ",P.EndValidityDate AS EndValidityDate"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCEncashDate
					extractSelect = extractSelect & "," & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(UpgradeSupport.GGCLientGGCGlobal_definst.GGC.BaseType, "P.EncashDate", DATEFORM) & " AS EncashDate"
			End Select
			
		End If
		
		Return extractSelect
		
	End Function
	''' <summary>
	''' Returns the GROUP BY terms matching Regroup's fragment for the same arguments, without
	''' aliases, for example ", C.Code, C.Name" for client code then client name. Each term must
	''' equal the selected expression, so a change to one function needs the same change in the
	''' other.
	''' </summary>
	Private Function RegroupBy(ByVal NbGrp As Short, ByVal grp1 As GDeclaration.EPaymentHistoGrpCriteria, ByVal grp2 As GDeclaration.EPaymentHistoGrpCriteria, ByVal grp3 As GDeclaration.EPaymentHistoGrpCriteria, ByVal forUnion As Boolean) As String
		
		Dim extractGroupBy As String
		extractGroupBy = ""
		
		Select Case grp1
			Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientCode
				
				extractGroupBy = extractGroupBy & ", C.Code"
				
			Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientName
				
				extractGroupBy = extractGroupBy & ", C.Name"
				
			Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientSurname
				
				extractGroupBy = extractGroupBy & ", C.Surname"
				
			Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientNameSurname
				
				extractGroupBy = extractGroupBy & ", C.Name, C.Surname"
				
			Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientCodeNameSurname
				
				extractGroupBy = extractGroupBy & ", C.Code, C.Name, C.Surname"
				
			Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientType
				
				extractGroupBy = extractGroupBy & ", C.ClientType"
				
			' forUnion picks the same contract-customer column as Regroup did for its branch.
			Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCContractCustomer
				If forUnion Then
					extractGroupBy = extractGroupBy & ", P.ContractCustomer_Code"
				Else
					extractGroupBy = extractGroupBy & ", C.ContractCustomer_Code"
				End If
			Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentOrderCode 
				
				extractGroupBy = extractGroupBy & ", P.Code"
				
			Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCEndValidityDate
				
				extractGroupBy = extractGroupBy & ",P.EndValidityDate"
				
			Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCEncashDate
				extractGroupBy = extractGroupBy & "," & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(UpgradeSupport.GGCLientGGCGlobal_definst.GGC.BaseType, "P.EncashDate", DATEFORM)
		End Select
		
		If NbGrp >= 2 Then
			
			Select Case grp2
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientCode
					
					extractGroupBy = extractGroupBy & ", C.Code"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientName
					
					extractGroupBy = extractGroupBy & ", C.Name"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientSurname
					
					extractGroupBy = extractGroupBy & ", C.Surname"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientNameSurname
					
					extractGroupBy = extractGroupBy & ", C.Name, C.Surname"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientCodeNameSurname
					
					extractGroupBy = extractGroupBy & ", C.Code, C.Name, C.Surname"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientType
					
					extractGroupBy = extractGroupBy & ", C.ClientType"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCContractCustomer
					If forUnion Then
						extractGroupBy = extractGroupBy & ", P.ContractCustomer_Code"
					Else
						extractGroupBy = extractGroupBy & ", C.ContractCustomer_Code"
					End If
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentOrderCode 
					
					extractGroupBy = extractGroupBy & ", P.Code"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCEndValidityDate
					
					extractGroupBy = extractGroupBy & ",P.EndValidityDate"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCEncashDate
					extractGroupBy = extractGroupBy & "," & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(UpgradeSupport.GGCLientGGCGlobal_definst.GGC.BaseType, "P.EncashDate", DATEFORM)
			End Select
			
		End If
		
		If NbGrp >= 3 Then
			
			Select Case grp3
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientCode
					
					extractGroupBy = extractGroupBy & ", C.Code"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientName
					
					extractGroupBy = extractGroupBy & ", C.Name"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientSurname
					
					extractGroupBy = extractGroupBy & ", C.Surname"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientNameSurname
					
					extractGroupBy = extractGroupBy & ", C.Name, C.Surname"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientCodeNameSurname
					
					extractGroupBy = extractGroupBy & ", C.Code, C.Name, C.Surname"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientType
					
					extractGroupBy = extractGroupBy & ", C.ClientType"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCContractCustomer
					If forUnion Then
						extractGroupBy = extractGroupBy & ", P.ContractCustomer_Code"
					Else
						extractGroupBy = extractGroupBy & ", C.ContractCustomer_Code"
					End If
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentOrderCode 
					
					extractGroupBy = extractGroupBy & ", P.Code"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCEndValidityDate
					
					extractGroupBy = extractGroupBy & ",P.EndValidityDate"
					
				Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCEncashDate
					extractGroupBy = extractGroupBy & "," & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(UpgradeSupport.GGCLientGGCGlobal_definst.GGC.BaseType, "P.EncashDate", DATEFORM)
			End Select
			
		End If
		
		Return extractGroupBy
		
	End Function
	''' <summary>
	''' Resets the report engine, then writes formula slots 0 to 4 and the filter lines. Edit writes
	''' its slots from 5 upward, so the two do not overlap.
	''' </summary>
	Public Sub Header(ByRef Company As GData.GCompany, ByRef companys As String, ByRef Codes As GCollectionGCriteria, ByRef Names As GCollectionGCriteria, ByRef Surnames As GCollectionGCriteria, ByRef Types As GCollectionGCriteria, ByRef Status As GCollectionGCriteria, ByRef Payments As GCollectionGCriteria, ByRef CCs As GCollectionGCriteria, ByRef DateDeb As GBasic.GBDate, ByRef DateEnd As GBasic.GBDate, ByRef calendarcode As GBasic.GBString)
		
		GRCI.CR.Reset()
		' The edit label, the current time and the active season label are joined into one quoted
		' formula. VBtoCR is applied to the texts placed inside the quotes.
		GRCI.CR.FFormulas(0) = "FRHNow='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(10, ELabelHeader.ELEdit)) & " " & Now & " - " & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonLabel) & "'"
		GRCI.CR.FFormulas(1) = "FRHEditComp='" & Company.Name.VBtoCR & " (" & Company.Code.VBtoCR & ")'"
		
		GRCI.CR.FFormulas(2) = "FRHCompany='" & MMessage.FindMessage(10, ELabelHeader.ELHCompany) & " " & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(companys) & "'"
		' With no calendar, slots 3 and 4 show the begin and end dates. With a calendar, slot 3
		' shows the calendar code and slot 4 is emptied.
		If calendarcode Is Nothing Then
			
			GRCI.CR.FFormulas(3) = "FRHBeginDate='" & UpgradeSupport.GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(10, ELabelHeader.ELBeginDate), TABUD) & ": " & DateDeb.DateFormatString & "'"
			
			GRCI.CR.FFormulas(4) = "FRHEndDate='" & UpgradeSupport.GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(10, ELabelHeader.ELEndDate), TABUF) & ": " & DateEnd.DateFormatString & "'"
		Else
			GRCI.CR.FFormulas(3) = "FRHBeginDate='" & UpgradeSupport.GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(10, ELabelHeader.ELCalendar), TABUD) & ": " & calendarcode.Value & "'"
			
			GRCI.CR.FFormulas(4) = ""
		End If
		
		' Clears the previous filter text, then adds one line per criteria collection in a fixed
		' order, each labelled with a padded header message.
		ClearReportFilter()
		
		MakeReportFilter(UpgradeSupport.GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(10, ELabelHeader.ELHClientCode), TABU) & ": ", Codes)
		
		MakeReportFilter(UpgradeSupport.GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(10, ELabelHeader.ELHName), TABU) & ": ", Names)
		
		MakeReportFilter(UpgradeSupport.GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(10, ELabelHeader.ELHSurname), TABU) & ": ", Surnames)
		
		MakeReportFilter(UpgradeSupport.GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(10, ELabelHeader.ELHType), TABU) & ": ", Types)
		
		MakeReportFilter(UpgradeSupport.GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(10, ELabelHeader.ELHStatus), TABU) & ": ", Status)
		
		MakeReportFilter(UpgradeSupport.GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(10, ELabelHeader.ELHPayment), TABU) & ": ", Payments)
		
		MakeReportFilter(UpgradeSupport.GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(10, ELabelHeader.ELHContractCustomer), TABU) & ": ", CCs)
		
	End Sub
	
	''' <summary>
	''' Sets the report title, the column captions, the currency formats and the layout flags in
	''' formula slots 5 to 32, then points the engine at the configured report file and runs it with
	''' the given destination.
	''' </summary>
	Public Sub Edit(ByRef destination As GUI.GReportViewer.DestinationEnum, ByRef grp1 As GDeclaration.EPaymentHistoGrpCriteria, ByRef grp2 As GDeclaration.EPaymentHistoGrpCriteria, ByRef grp3 As GDeclaration.EPaymentHistoGrpCriteria, ByRef NbGrp As Short, ByRef Detail As Boolean, ByRef DetailGroup As Boolean, ByRef RTitle As GBasic.GBString, ByRef calendarcode As GBasic.GBString)
		
		Dim a As String = ""
		Dim s As String
		Dim lid As Short
		
		Dim Found As Boolean = True
		
		' An empty RTitle means the title is built from the grouping levels. Any other value is
		' used as given.
		If RTitle.Value = "" Then
			
			' With DetailGroup, the title starts with grp1's message, appends a word for each
			' further level and ends with the detail word when Detail is set. Without it, the
			' simple title is used.
			If DetailGroup Then
				
				
				Select Case grp1
					Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentDate
						GRCI.CR.ReportTitle = MMessage.FindMessage(11, Label.ELTitlePaymentDate)
						
					Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientCode
						GRCI.CR.ReportTitle = MMessage.FindMessage(11, Label.ELTitleClient)
						
					Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientName
						GRCI.CR.ReportTitle = MMessage.FindMessage(11, Label.ELTitleName)
						
					Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientSurname
						GRCI.CR.ReportTitle = MMessage.FindMessage(11, Label.ELTitleSurname)
						
					Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientNameSurname
						GRCI.CR.ReportTitle = MMessage.FindMessage(11, Label.ELTitleNameSurname)
						
					Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientCodeNameSurname
						GRCI.CR.ReportTitle = MMessage.FindMessage(11, Label.ELTitleClientNameSurname)
						
					Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientType
						GRCI.CR.ReportTitle = MMessage.FindMessage(11, Label.ELTitleClientType)
						
					Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCContractCustomer
						GRCI.CR.ReportTitle = MMessage.FindMessage(11, Label.ELTitleContractcustomer)
						
					Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentOrderCode
						GRCI.CR.ReportTitle = MMessage.FindMessage(11, Label.ELTitlePaymentOrderCode)
					Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentType
						GRCI.CR.ReportTitle = MMessage.FindMessage(11, Label.ELTitlePaymentType)
						
					Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCCurrency
						GRCI.CR.ReportTitle = MMessage.FindMessage(11, Label.ELTitleCurrency)
					Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCEndValidityDate
						GRCI.CR.ReportTitle = MMessage.FindMessage(11, Label.ELTitleEndValidityDate)
					Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCEncashDate
						GRCI.CR.ReportTitle = MMessage.FindMessage(11, Label.ELTitleEncashDate)
				End Select
				
				' Second and third levels use the members ending in 2, separated by spaces, so the
				' title reads as one phrase.
				If NbGrp >= 2 Then
					
					Select Case grp2
						Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentDate
							GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(11, Label.ELTitlePaymentDate2)
						Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientCode
							GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(11, Label.ELTitleClient2)
							
						Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientName
							GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(11, Label.ELTitleName2)
							
						Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientSurname
							GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(11, Label.ELTitleSurname2)
							
						Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientNameSurname 
							GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(11, Label.ELTitleNameSurname2)
							
						Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientCodeNameSurname 
							GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(11, Label.ELTitleClientNameSurname2)
							
						Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientType
							GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(11, Label.ELTitleClientType2)
							
						Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCContractCustomer
							
							GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(11, Label.ELTitleContractcustomer2)
						Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentOrderCode
							
							GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(11, Label.ELTitlePaymentOrderCode2)
						Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentType
							
							GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(11, Label.ELTitlePaymentType2)
							
						Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCCurrency
							GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(11, Label.ELTitleCurrency2)
						Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCEndValidityDate
							GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(11, Label.ELTitleEndValidityDate2)
						Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCEncashDate
							GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(11, Label.ELTitleEncashDate2)
					End Select
					
				End If
				
				If NbGrp >= 3 Then
					
					Select Case grp3
						Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentDate
							GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(11, Label.ELTitlePaymentDate2)
						Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientCode
							GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(11, Label.ELTitleClient2)

						Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientName
							GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(11, Label.ELTitleName2)

						Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientSurname
							GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(11, Label.ELTitleSurname2)

						Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientNameSurname
							GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(11, Label.ELTitleNameSurname2)

						Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientCodeNameSurname
							GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(11, Label.ELTitleClientNameSurname2)

						Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCClientType
							GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(11, Label.ELTitleClientType2)

						Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCContractCustomer
							GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(11, Label.ELTitleContractcustomer2)
						Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentOrderCode

							GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(11, Label.ELTitlePaymentOrderCode2)
						Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentType

							GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(11, Label.ELTitlePaymentType2)

						Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCCurrency
							GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(11, Label.ELTitleCurrency2)
						Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCEndValidityDate
							GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(11, Label.ELTitleEndValidityDate2)
						Case GDeclaration.EPaymentHistoGrpCriteria.EPHGCEncashDate
							GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(11, Label.ELTitleEncashDate2)
					End Select
					
				End If
				
				If Detail Then
					
					GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(11, Label.ELTitleDetail)
					
				End If
				
			Else
				
				GRCI.CR.ReportTitle = MMessage.FindMessage(11, Label.ELTitleSimple)
				
			End If
			
		Else
			GRCI.CR.ReportTitle = RTitle.Value
			
		End If
		
		' The viewer window shows the same text as the report title.
		GRCI.CR.WindowTitle = GRCI.CR.ReportTitle
		' Offset past Header's slots 0 to 4. Every slot below is written as lid plus a fixed step,
		' up to lid + 27.
		lid = 5
		
		GRCI.CR.FFormulas(lid + 0) = "FGH1NbOperation='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(11, Label.ELNbOperation)) & "'"
		GRCI.CR.FFormulas(lid + 1) = "FGH1Amount='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(11, Label.ELAmount)) & "'"
		GRCI.CR.FFormulas(lid + 2) = "FGH1Payment='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(11, Label.ELPayment)) & "'"
		GRCI.CR.FFormulas(lid + 3) = "FGH1AmountCurrency='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(11, Label.ELAmountCurrency)) & "'"
		GRCI.CR.FFormulas(lid + 4) = "FGH1Difference='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(11, Label.ELDifference)) & "'"
		GRCI.CR.FFormulas(lid + 5) = "FGF1Total='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(11, Label.ELTotal)) & "'"
		GRCI.CR.FFormulas(lid + 6) = "FRFGeneral='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(11, Label.ELGeneral)) & "'"
		' FCodeAlpha places the blank on the side next to the amount. With alpha code "X" and
		' WithBlank set, SymbolFirst gives "X " and otherwise " X".
		s = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.CodeAlpha.VBtoCR
		If UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.WithBlank.Value Then
			If UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value Then
				s = s & " "
			Else
				s = " " & s
			End If
		End If
		GRCI.CR.FFormulas(lid + 7) = "FCodeAlpha='" & s & "'"
		GRCI.CR.FFormulas(lid + 8) = "FFormat='" & UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.CFormat.VBtoCR & "'"
		
		' Slots lid + 9 to lid + 11 are written only when a second currency is configured.
		If Not UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency Is Nothing Then
			
			GRCI.CR.FFormulas(lid + 9) = "FCodeAlphaSecond=' " & UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency.CodeAlpha.VBtoCR & "'"
			
			GRCI.CR.FFormulas(lid + 10) = "FFormatSecond='" & UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency.CFormat.VBtoCR & "'"
			
			GRCI.CR.FFormulas(lid + 11) = "FGH1AmountSecond='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(11, Label.ELAmountSecond) & " " & UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency.Label.Value) & "'"
			
		End If
		
		' A level counts as a date level for any of the four date criteria, including
		' EPHGCAccountingDate.
		GRCI.CR.FFormulas(lid + 12) = IIf(grp1 = GDeclaration.EPaymentHistoGrpCriteria.EPHGCAccountingDate Or grp1 = GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentDate Or grp1 = GDeclaration.EPaymentHistoGrpCriteria.EPHGCEndValidityDate Or grp1 = GDeclaration.EPaymentHistoGrpCriteria.EPHGCEncashDate, "FIsDate1='1'", "FIsDate1='0'")
		
		GRCI.CR.FFormulas(lid + 13) = IIf(grp2 = GDeclaration.EPaymentHistoGrpCriteria.EPHGCAccountingDate Or grp2 = GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentDate Or grp2 = GDeclaration.EPaymentHistoGrpCriteria.EPHGCEndValidityDate Or grp2 = GDeclaration.EPaymentHistoGrpCriteria.EPHGCEncashDate, "FIsDate2='1'", "FIsDate2='0'")
		
		GRCI.CR.FFormulas(lid + 14) = IIf(grp3 = GDeclaration.EPaymentHistoGrpCriteria.EPHGCAccountingDate Or grp3 = GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentDate Or grp3 = GDeclaration.EPaymentHistoGrpCriteria.EPHGCEndValidityDate Or grp3 = GDeclaration.EPaymentHistoGrpCriteria.EPHGCEncashDate, "FIsDate3='1'", "FIsDate3='0'")
		
		' Str puts a leading space before a positive number, so 2 becomes " 2", and Trim reduces
		' it to "2".
		GRCI.CR.FFormulas(lid + 15) = "FNbGrp='" & Trim(Str(NbGrp)) & "'"
		' FSimple is '1' only for a single level that groups by payment type, with Detail off.
		If NbGrp = 1 And grp1 = GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentType And Not Detail Then
			GRCI.CR.FFormulas(lid + 16) = "FSimple='1'"
		Else
			GRCI.CR.FFormulas(lid + 16) = "FSimple='0'"
		End If
		
		' One flag per level marks grouping by payment type, matching the two-digit key that Make
		' stores for such a level.
		GRCI.CR.FFormulas(lid + 17) = IIf(grp1 = GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentType, "FPaymentType1='1'", "FPaymentType1='0'")
		
		GRCI.CR.FFormulas(lid + 18) = IIf(grp2 = GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentType, "FPaymentType2='1'", "FPaymentType2='0'")
		
		GRCI.CR.FFormulas(lid + 19) = IIf(grp3 = GDeclaration.EPaymentHistoGrpCriteria.EPHGCPaymentType, "FPaymentType3='1'", "FPaymentType3='0'")
		
		' Currency flags accumulate downward: a level is flagged when it or any level above it
		' groups by currency. For example, grp1 set to currency gives '1' for FCurrency1,
		' FCurrency2 and FCurrency3.
		GRCI.CR.FFormulas(lid + 20) = IIf(grp1 = GDeclaration.EPaymentHistoGrpCriteria.EPHGCCurrency, "FCurrency1='1'", "FCurrency1='0'")
		
		GRCI.CR.FFormulas(lid + 21) = IIf(grp2 = GDeclaration.EPaymentHistoGrpCriteria.EPHGCCurrency Or grp1 = GDeclaration.EPaymentHistoGrpCriteria.EPHGCCurrency, "FCurrency2='1'", "FCurrency2='0'")
		
		GRCI.CR.FFormulas(lid + 22) = IIf(grp3 = GDeclaration.EPaymentHistoGrpCriteria.EPHGCCurrency Or grp2 = GDeclaration.EPaymentHistoGrpCriteria.EPHGCCurrency Or grp1 = GDeclaration.EPaymentHistoGrpCriteria.EPHGCCurrency, "FCurrency3='1'", "FCurrency3='0'")
		
		GRCI.CR.FFormulas(lid + 23) = "FGH1OperationDate='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(11, Label.ELOperationDate)) & "'"
		
		GRCI.CR.FFormulas(lid + 24) = "FRFTotalTurnOver='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(11, Label.EFRFTotalTurnOver)) & "'"
		
		
		' The report's PDetail parameter carries Detail as 1 or 0.
		If Detail Then
			
			GRCI.CR.ParameterFields(0) = "PDetail;1;TRUE"
			
		Else
			
			GRCI.CR.ParameterFields(0) = "PDetail;0;TRUE"
			
		End If
		
		' The calendar code is written into the formula unchanged, without VBtoCR.
		If calendarcode IsNot Nothing Then
			GRCI.CR.FFormulas(lid + 25) = "FCalendarCode='" & calendarcode.Value & "'"
		Else
			GRCI.CR.FFormulas(lid + 25) = "FCalendarCode=''"
		End If
		
		' IIf returns 1 or 0, which is concatenated as text into the formula.
		GRCI.CR.FFormulas(lid + 26) = "FDetailGroup='" & IIf(DetailGroup, 1, 0) & "'"
		
		GRCI.CR.FFormulas(lid + 27) = "FSymbolPlace='" & IIf(UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value, "Before", "After") & "'"
		
		' a starts empty and receives the report file name from the PaymentOrderHisto section,
		' which is appended to G7Path.
		Found = Config.ReadString("PaymentOrderHisto", "Report", "", a, False)
		
		GRCI.CR.ReportFileName = UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path & "\" & a
		
		GRCI.CR.Destination = destination
		
		GRCI.CR.WindowState = System.Windows.Forms.FormWindowState.Maximized
		
		' All settings are in place before InitCR, and setting Action to 1 comes last to start the
		' report.
		GRCI.InitCR()
		
		GRCI.CR.Action = 1
		
	End Sub

	''' <summary>
	''' Loads every row of TCurrency into Currencies and returns whether the query succeeded. When
	''' the query fails, nothing is added.
	''' </summary>
	Private Function MakeCurrencies() As Boolean
		Dim Req As String
		Dim RS As GBasic.GMDBResultSet = Nothing
		Dim Curr As GData.GCurrency

		Req = "SELECT Code, Label, CodeAlpha, Format"
		Req = Req & " FROM TCurrency"

		MakeCurrencies = UpgradeSupport.GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(Req, RS)

		If MakeCurrencies Then

			Do While Not RS.EOF
				Curr = New GData.GCurrency
				Curr.Code.Value = RS.rdoColumns("Code").Value
				Curr.Label.SQLToVB(RS.rdoColumns("Label").Value)
				Curr.CodeAlpha.Value = Trim(RS.rdoColumns("CodeAlpha").Value)
				Curr.CFormat.Value = Trim(RS.rdoColumns("Format").Value)
				' The key is trimmed so that Make's lookups with TrimObj on the row's currency
				' code find padded codes too.
				Currencies.Add(Curr, Trim(RS.rdoColumns("Code").Value))
				RS.MoveNext()
			Loop

		End If

		If Not RS Is Nothing Then RS.Close()

	End Function

	''' <summary>
	''' Loads every payment type with its label and display order into Ps, keyed by code, and
	''' returns whether the query succeeded.
	''' </summary>
	Private Function MakePaymentType() As Boolean
		Dim Req As String
		Dim RS As GBasic.GMDBResultSet = Nothing
		Dim pt As GData.GPaymentType
		Req = "SELECT Code, Label, DisplayOrder"
		Req = Req & " FROM PaymentType"

		MakePaymentType = UpgradeSupport.GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(Req, RS)

		If MakePaymentType Then

			Do While Not RS.EOF
				pt = New GData.GPaymentType
				pt.Label.SQLToVB(RS.rdoColumns("Label").Value)
				pt.Code.SQLToVB(RS.rdoColumns("Code").Value)
				' DisplayOrder later becomes OrderPaymentType on each stored row and drives the
				' two-digit sort key.
				pt.DisplayOrder = RS.rdoColumns("DisplayOrder").Value
				' The key is the code as read through SQLToVB, and Make looks it up with the
				' trimmed PaymentTypeCode of each result row.
				Ps.Add(pt, pt.Code.Value)
				RS.MoveNext()
			Loop

		End If

		If Not RS Is Nothing Then RS.Close()

	End Function
End Class
