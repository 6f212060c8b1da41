' Builds a rental-book report from two passes over the database and then drives the report viewer.
' Make clears the earlier report rows and fills code-to-label lookup collections. It then runs one
' filtered query against Rental and one against RentalHisto. Each row becomes a GRRentalBook
' record whose grouping columns Col1 to Col6 hold codes and labels resolved through those lookups.
' Header starts with CR.Reset and fills formula slots 0 to 14 with the filter texts, while Edit
' fills slots 16 to 39 and ends by setting Action. Header is therefore expected to run before
' Edit, and Edit's status labels need the lookups that only Make loads.
Imports DrariRia.GGlobal
Imports GData.GCountry
Imports GData.GDeclaration
Imports GData.GElementAmount
Imports GData.GTable
Imports GData.GAmountResult
Imports GData.GData
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports DrariRia.GConstante
Imports GBasic
Imports GBasic.GBasic
Imports GBasic.GError
Imports GUI.GTrueDBGrid
Imports GData.GDeclaration.EGroupTypeCode
Imports GGArticle.GArticleGlobal
Imports GWGClient.GGClientGlobal
Imports DrariRia.GDeclaration.ERentalBookGrpCriteria
Imports GData.GGroupTicket
Imports GData.GSGroups

Public Class GReportRentalBook
	''' <summary>
	''' Pad widths passed to Tabul for the header labels; TABU is used for every label except the
	''' end-date label, which uses TABUP.
	''' </summary>
	Private Const TABU As Short = 17
	Private Const TABUP As Short = 8
	
	''' <summary>
	''' The values follow the message numbers used with MMessage.FindMessage(12, n) in Header and
	''' Edit. For example, ELTotal = 15 matches the FGFTotal caption, ELCliCode = 16 matches
	''' FGHClientCode, and ELTitleStartDate = 29 matches FRHStartDate.
	''' </summary>
	Private Enum Elabel
		ElTitle = 0
		ELTitleClient = 1
		ELTitleArticleType = 2
		ELTitleArticle
		ELTitleDate
		ELTitleStatus
		ELTitlePriceGroup
		ELTitleBadgeNumber
		ELTitleArticleFamily
		ELGeneral = 10
		ELCompany
		ELBeginDate
		ELEndDate
		ELHCompany
		ELTotal
		ELCliCode
		ELArticleType
		ELArticle
		ELPriceGroup
		ElEstimatePrice
        ELDiscounrate
        ELStartDate
        ELEndDate2
		ELState
		ELOldExchange
		ELNewExchange
		ELEdit
        ELTitleStartDate = 29
        ELTitleEstEndDate = 30
		ELTitleRealEndDate = 31
		ELSize = 32
		ELModel = 33
	End Enum
	''' <summary>
	''' Lookup collections keyed by trimmed code, with the display label as the item. The Load
	''' procedures fill them at the start of Make, and the Find functions read them while rows are
	''' converted and while Edit sets the status formulas.
	''' </summary>
	Private LibClients As New GCollectionString
	Private LibArticleTypes As New GCollectionString
	Private LibArticleFamilys As New GCollectionString
	Private LibArticles As New GCollectionString
	Private LibStatuss As New GCollectionString
	Private LibPriceGroups As New GCollectionString
	Private Col2 As New Collection
	''' <summary>
	''' Returns True once both passes are written, or False as soon as a query fails. Each criteria
	''' collection may be Nothing or empty to skip that filter. grp1 to grp3 choose the grouping
	''' fields, and NbGrp (1 to 3) says how many of them are used. Detail = False adds an ORDER BY
	''' on the chosen groups. The rows are stored through GRRentalBook.AddNew, not returned.
	''' </summary>
	Public Function Make(ByVal company As GBString, ByVal Clients As GCollectionGCriteria, ByVal ArticleTypes As GCollectionGCriteria, ByVal Articles As GCollectionGCriteria, ByVal Statuss As GCollectionGCriteria, ByVal PGs As GCollectionGCriteria, ByVal BNs As GCollectionGCriteria, ByVal StartDates As GCollectionGCriteria, ByVal EstEndDates As GCollectionGCriteria, ByVal RealEndDates As GCollectionGCriteria, ByVal DateDeb As GBDate, ByVal DateEnd As GBDate, ByVal grp1 As ERentalBookGrpCriteria, ByVal grp2 As ERentalBookGrpCriteria, ByVal grp3 As ERentalBookGrpCriteria, ByVal NbGrp As Short, ByVal Detail As Boolean) As Boolean
		Dim Value As New GBString
		Dim date1 As New GBDate
		Dim Country As New GData.GCompany
		Dim SQLqueryword As String
		Dim OK As Boolean
		Dim iadd As Boolean
		Dim rdoResults As GBasic.GMDBResultSet = Nothing
		Dim rtb As New GRRentalBook
		Dim iret As Integer
		Dim I As Integer
		Dim BadgeNumber As New GBasic.GBString
		Dim tempstart As New GBasic.GBDate
		Dim resultitem As String = ""
		Dim i2 As Short
		
		
		' Removes the rows of any earlier run, so the table holds only this run's Rental and
		' RentalHisto rows.
		OK = GGlobal.MRRentalBook.DeleteAllGRRentalBook(True)
		' The lookups must be loaded before the row loop, because every Find call below reads
		' these collections.
		LoadClient(company)
		LoadArticleType(company)
		LoadArticleFamily(company)
		LoadPriceGroup(company)
		LoadArticle(company)
		LoadStatus()
		
		' Runs exactly two passes. Pass 1 (i2 = 1) reads Rental and pass 2 reads RentalHisto. Both
		' use the same filters and mapping, and their rows go into the same report table. i2 is
		' incremented in both branches, so the loop ends after the second pass.
		i2 = 1
		Do While i2 < 3
			SQLqueryword = "SELECT CompanyCode, ClientCode, TicketCode, ArticleCode, Articlesize, ArticleModelCode, "
			SQLqueryword = SQLqueryword & " State, Startdate, BadgeNumber, EstimateDiscountRate, EstimateEndDate, "
			SQLqueryword = SQLqueryword & " RealDiscountRate, RealEndDate, EstimatePrice, RealPrice,EstimatePayed, "
			SQLqueryword = SQLqueryword & " RealPayed, PackagePriceGroup, oldExchangeCode, newExchangeCode "
			If i2 = 1 Then
				SQLqueryword = SQLqueryword & " FROM Rental "
				i2 = i2 + 1
			Else
				SQLqueryword = SQLqueryword & " FROM RentalHisto "
				i2 = i2 + 1
			End If
			
			' Every filter below begins with AND or AND (, so this company condition must stay as
			' the first WHERE term.
			SQLqueryword = SQLqueryword & " WHERE companycode " & company.VBtoSQLEgal()
			
			'% start Date
			If Not (StartDates Is Nothing) Then
				If StartDates.Count > 0 Then
					Dim iCountD1 As Integer
					iCountD1 = StartDates.Count
					For I = 1 To iCountD1
						' date1 is one GBDate reused for every criterion. Only its formatted SQL
						' text is kept in the query string, so overwriting it on the next item
						' does no harm.
						date1.Value = StartDates.Item(I).Value.Value
						' Equality items are ORed inside one bracket, which "AND (" opens when no
						' bracket is open yet; other items are ANDed. iadd marks an open
						' bracket so it is closed before an AND term and after the loop. Example:
						' =A, =B, <>C gives AND ( A OR B ) AND not C.
						If StartDates.Item(I).Egality.Value Then
							If iadd Then
								SQLqueryword = SQLqueryword & " OR "
							Else
								SQLqueryword = SQLqueryword & " AND ( "
							End If
							iadd = True
							SQLqueryword = SQLqueryword & " StartDate = " & date1.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
						Else
							If iadd Then
								iadd = False
								SQLqueryword = SQLqueryword & ") "
							End If
							
							' Comparaison codes map 1 to <>, 2 to >, 3 to <, 4 to >= and 5 to <=.
							' Any other code adds no term, so that criterion has no effect on the
							' query.
							Select Case StartDates.Item(I).Comparaison
								Case 1
									SQLqueryword = SQLqueryword & " AND  StartDate <> " & date1.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
								Case 2
									SQLqueryword = SQLqueryword & " AND  StartDate > " & date1.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
								Case 3
									SQLqueryword = SQLqueryword & " AND  StartDate < " & date1.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
								Case 4
									SQLqueryword = SQLqueryword & " AND  StartDate >= " & date1.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
								Case 5
									SQLqueryword = SQLqueryword & " AND  StartDate <= " & date1.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
							End Select
						End If
					Next I
					' Closes the OR bracket after the last item. iadd is then False, and the next
					' field's equality items open their own AND ( rather than being ORed onto this
					' field's bracket.
					If iadd Then
						iadd = False
						SQLqueryword = SQLqueryword & ") "
					End If
				End If
			End If
			
			'-> EstEndDates
			If Not (EstEndDates Is Nothing) Then
				If EstEndDates.Count > 0 Then
					Dim iCountD1 As Integer = EstEndDates.Count
					For I = 1 To iCountD1
						date1.Value = EstEndDates.Item(I).Value.Value
						If EstEndDates.Item(I).Egality.Value Then
							If Not iadd Then
								SQLqueryword = SQLqueryword & " AND ( "
							Else
								SQLqueryword = SQLqueryword & " OR "
							End If
							iadd = True
							SQLqueryword = SQLqueryword & " EstimateEndDate = " & date1.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
						Else
							If iadd Then
								iadd = False
								SQLqueryword = SQLqueryword & ") "
							End If
							
							Select Case EstEndDates.Item(I).Comparaison
								Case 1
									SQLqueryword = SQLqueryword & " AND  EstimateEndDate <> " & date1.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
								Case 2
									SQLqueryword = SQLqueryword & " AND  EstimateEndDate > " & date1.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
								Case 3
									SQLqueryword = SQLqueryword & " AND  EstimateEndDate < " & date1.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
								Case 4
									SQLqueryword = SQLqueryword & " AND  EstimateEndDate >= " & date1.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
								Case 5
									SQLqueryword = SQLqueryword & " AND  EstimateEndDate <= " & date1.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
							End Select
						End If
					Next I
					If iadd Then
						iadd = False
						SQLqueryword = SQLqueryword & ") "
					End If
				End If
			End If
			'-> RealEndDates
			If Not (RealEndDates Is Nothing) Then
				If RealEndDates.Count > 0 Then
					Dim iCountD1 As Integer = RealEndDates.Count
					For I = 1 To iCountD1
						date1.Value = RealEndDates.Item(I).Value.Value
						If RealEndDates.Item(I).Egality.Value Then
							If Not iadd Then
								SQLqueryword = SQLqueryword & " AND ( "
							Else
								SQLqueryword = SQLqueryword & " OR "
							End If
							iadd = True
							SQLqueryword = SQLqueryword & " RealEndDate = " & date1.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
						Else
							If iadd Then
								iadd = False
								SQLqueryword = SQLqueryword & ") "
							End If
							
							Select Case RealEndDates.Item(I).Comparaison
								Case 1
									SQLqueryword = SQLqueryword & " AND  RealEndDate <> " & date1.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
								Case 2
									SQLqueryword = SQLqueryword & " AND  RealEndDate > " & date1.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
								Case 3
									SQLqueryword = SQLqueryword & " AND  RealEndDate < " & date1.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
								Case 4
									SQLqueryword = SQLqueryword & " AND  RealEndDate >= " & date1.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
								Case 5
									SQLqueryword = SQLqueryword & " AND  RealEndDate <= " & date1.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
							End Select
						End If
					Next I
					If iadd Then
						iadd = False
						SQLqueryword = SQLqueryword & ") "
					End If
				End If
			End If
			
			' Client criteria are text. They pass through TranslateLikeCriteria before
			' CreateSQLLimitation builds the column condition. The first argument is True for
			' items ORed inside the bracket and False for items added on their own after AND.
			If Not (Clients Is Nothing) Then
				If Clients.Count > 0 Then
					Dim iCount As Integer = Clients.Count
					For I = 1 To iCount
						Value.Value = Clients.Item(I).Value.Value
						Value.Value = Value.TranslateLikeCriteria(False)
						If Clients.Item(I).Egality.Value Then
							If Not iadd Then
								SQLqueryword = SQLqueryword & " AND ( "
							Else
								SQLqueryword = SQLqueryword & " OR "
							End If
							iadd = True
							SQLqueryword = SQLqueryword & GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, " ClientCode ", Value.Value, False)
						Else
							If iadd Then
								iadd = False
								SQLqueryword = SQLqueryword & ") "
							End If
							SQLqueryword = SQLqueryword & " AND " & GBasicGBGlobal_definst.GB.CreateSQLLimitation(False, "ClientCode", Value.Value, False)
						End If
					Next I
					If iadd Then
						iadd = False
						SQLqueryword = SQLqueryword & ") "
					End If
				End If
			End If
			' Article types filter the TicketCode column. The same column also identifies the
			' article family through LoadArticleFamily.
			If Not (ArticleTypes Is Nothing) Then
				If ArticleTypes.Count > 0 Then
					Dim iCount As Integer = ArticleTypes.Count
					For I = 1 To iCount
						Value.Value = ArticleTypes.Item(I).Value.Value
						Value.Value = Value.TranslateLikeCriteria(False)
						If ArticleTypes.Item(I).Egality.Value Then
							If Not iadd Then
								SQLqueryword = SQLqueryword & " AND ( "
							Else
								SQLqueryword = SQLqueryword & " OR "
							End If
							iadd = True
							SQLqueryword = SQLqueryword & GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, " TicketCode ", Value.Value, False)
						Else
							If iadd Then
								iadd = False
								SQLqueryword = SQLqueryword & ") "
							End If
							SQLqueryword = SQLqueryword & " AND " & GBasicGBGlobal_definst.GB.CreateSQLLimitation(False, "TicketCode", Value.Value, False)
						End If
					Next I
					If iadd Then
						iadd = False
						SQLqueryword = SQLqueryword & ") "
					End If
				End If
			End If
			' Article criteria filter ArticleCode with the same bracket scheme as clients.
			If Not (Articles Is Nothing) Then
				If Articles.Count > 0 Then
					Dim iCount As Integer = Articles.Count
					For I = 1 To iCount
						Value.Value = Articles.Item(I).Value.Value
						Value.Value = Value.TranslateLikeCriteria(False)
						If Articles.Item(I).Egality.Value Then
							If Not iadd Then
								SQLqueryword = SQLqueryword & " AND ( "
							Else
								SQLqueryword = SQLqueryword & " OR "
							End If
							iadd = True
							SQLqueryword = SQLqueryword & GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, " ArticleCode ", Value.Value, False)
						Else
							If iadd Then
								iadd = False
								SQLqueryword = SQLqueryword & ") "
							End If
							SQLqueryword = SQLqueryword & " AND " & GBasicGBGlobal_definst.GB.CreateSQLLimitation(False, "ArticleCode ", Value.Value, False)
						End If
					Next I
					If iadd Then
						iadd = False
						SQLqueryword = SQLqueryword & ") "
					End If
				End If
			End If
			' Status values are compared as raw numbers, without TranslateLikeCriteria.
			' ERSPrevRent is never stored. It is a stored ERSRent row whose articlecode is NULL,
			' and a plain ERSRent means the articlecode is present. For example, equality items
			' Rent then PrevRent give AND ( ( state = r and articlecode IS NOT NULL ) OR ( state =
			' r and articlecode IS NULL ) ), where r is the ERSRent value.
			If Not (Statuss Is Nothing) Then
				If Statuss.Count > 0 Then
					Dim iCount As Integer = Statuss.Count
					For I = 1 To iCount
						Value.Value = Statuss.Item(I).Value.Value
						If Statuss.Item(I).Egality.Value Then
							If Not iadd Then
								SQLqueryword = SQLqueryword & " AND ( "
							Else
								SQLqueryword = SQLqueryword & " OR "
							End If
							iadd = True
							If Value.Value = ERentState.ERSRent Then
								SQLqueryword = SQLqueryword & " ( state = " & Value.Value & " and articlecode IS NOT NULL )  "
							ElseIf Value.Value = ERentState.ERSPrevRent Then 
								' The value is rewritten to ERSRent because PrevRent exists only
								' as the derived state set later in the row loop. The article-code
								' test is what tells the two apart.
								Value.Value = ERentState.ERSRent
								SQLqueryword = SQLqueryword & " ( state = " & Value.Value & " and articlecode IS NULL )  "
							Else
								SQLqueryword = SQLqueryword & " state = " & Value.Value
							End If
						Else
							If iadd Then
								iadd = False
								SQLqueryword = SQLqueryword & ") "
							End If
							If Value.Value = ERentState.ERSRent Then
								' These exclusions are the logical negations of the equality forms
								' above. Not (state = Rent and article present) becomes state <>
								' Rent or article NULL, so stock or lost rows still pass.
								SQLqueryword = SQLqueryword & "  AND ( state <> " & Value.Value & " or articlecode IS NULL )  "
							ElseIf Value.Value = ERentState.ERSPrevRent Then 
								Value.Value = ERentState.ERSRent
								SQLqueryword = SQLqueryword & "  AND ( state <> " & Value.Value & " or articlecode IS NOT NULL )  "
							Else
								SQLqueryword = SQLqueryword & " AND state <> " & Value.Value
							End If
						End If
					Next I
					If iadd Then
						iadd = False
						SQLqueryword = SQLqueryword & ") "
					End If
				End If
			End If
			' Price group criteria filter PackagePriceGroup with the same bracket scheme as
			' clients.
			If Not (PGs Is Nothing) Then
				If PGs.Count > 0 Then
					Dim iCount As Integer = PGs.Count
					For I = 1 To iCount
						Value.Value = PGs.Item(I).Value.Value
						Value.Value = Value.TranslateLikeCriteria(False)
						If PGs.Item(I).Egality.Value Then
							If Not iadd Then
								SQLqueryword = SQLqueryword & " AND ( "
							Else
								SQLqueryword = SQLqueryword & " OR "
							End If
							iadd = True
							SQLqueryword = SQLqueryword & GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, " PackagePriceGroup ", Value.Value, False)
						Else
							If iadd Then
								iadd = False
								SQLqueryword = SQLqueryword & ") "
							End If
							SQLqueryword = SQLqueryword & " AND " & GBasicGBGlobal_definst.GB.CreateSQLLimitation(False, "PackagePriceGroup ", Value.Value, False)
						End If
					Next I
					If iadd Then
						iadd = False
						SQLqueryword = SQLqueryword & ") "
					End If
				End If
			End If
			' Badge number criteria filter BadgeNumber with the same bracket scheme.
			If Not (BNs Is Nothing) Then
				If BNs.Count > 0 Then
					Dim iCount As Integer = BNs.Count
					For I = 1 To iCount
						Value.Value = BNs.Item(I).Value.Value
						Value.Value = Value.TranslateLikeCriteria(False)
						If BNs.Item(I).Egality.Value Then
							If Not iadd Then
								SQLqueryword = SQLqueryword & " AND ( "
							Else
								SQLqueryword = SQLqueryword & " OR "
							End If
							iadd = True
							SQLqueryword = SQLqueryword & GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, " BadgeNumber ", Value.Value, False)
						Else
							If iadd Then
								iadd = False
								SQLqueryword = SQLqueryword & ") "
							End If
							SQLqueryword = SQLqueryword & " AND " & GBasicGBGlobal_definst.GB.CreateSQLLimitation(False, "BadgeNumber ", Value.Value, False)
						End If
					Next I
					If iadd Then
						iadd = False
						SQLqueryword = SQLqueryword & ") "
					End If
				End If
			End If
			
			' Only the summary (non-detail) query is sorted. It orders by CompanyCode, then by the
			' column of each active grouping level in order. Article type and article family both
			' sort on Ticketcode, because a family is found from the ticket code. Example: grp1 =
			' Client, grp2 = Date, NbGrp = 2 gives order By CompanyCode, ClientCode ,Startdate.
			If Detail = False Then
				SQLqueryword = SQLqueryword & " order By CompanyCode, "
				
				Select Case grp1
					Case ERentalBookGrpCriteria.ETBGCClient
						SQLqueryword = SQLqueryword & " ClientCode"
					Case ERentalBookGrpCriteria.ETBGCArticleType
						SQLqueryword = SQLqueryword & " Ticketcode"
					Case ERentalBookGrpCriteria.ETBGCArticle
						SQLqueryword = SQLqueryword & " ArticleCode"
					Case ERentalBookGrpCriteria.ETBGCStatus
						SQLqueryword = SQLqueryword & " State"
					Case ERentalBookGrpCriteria.ETBGCDate
						SQLqueryword = SQLqueryword & " Startdate "
					Case ERentalBookGrpCriteria.ETBGCPriceGroup
						SQLqueryword = SQLqueryword & " PackagePriceGroup "
					Case ERentalBookGrpCriteria.ETBGCBadgeNumber
						SQLqueryword = SQLqueryword & " BadgeNumber "
					Case ERentalBookGrpCriteria.ETBGCArticleFamily
						SQLqueryword = SQLqueryword & " Ticketcode"
				End Select
				
				' Adds the second and third sort columns only when NbGrp says those levels are
				' used. grp2 and grp3 are ignored otherwise.
				If NbGrp > 1 Then
					Select Case grp2
						Case ERentalBookGrpCriteria.ETBGCClient
							SQLqueryword = SQLqueryword & " ,ClientCode "
						Case ERentalBookGrpCriteria.ETBGCArticleType
							SQLqueryword = SQLqueryword & " ,Ticketcode"
						Case ERentalBookGrpCriteria.ETBGCArticle
							SQLqueryword = SQLqueryword & " ,ArticleCode"
						Case ERentalBookGrpCriteria.ETBGCStatus
							SQLqueryword = SQLqueryword & " ,State"
						Case ERentalBookGrpCriteria.ETBGCDate
							SQLqueryword = SQLqueryword & " ,Startdate "
						Case ERentalBookGrpCriteria.ETBGCPriceGroup
							SQLqueryword = SQLqueryword & " ,PackagePriceGroup "
						Case ERentalBookGrpCriteria.ETBGCBadgeNumber
							SQLqueryword = SQLqueryword & " ,BadgeNumber "
						Case ERentalBookGrpCriteria.ETBGCArticleFamily
							SQLqueryword = SQLqueryword & " ,Ticketcode"
					End Select
				End If
				If NbGrp > 2 Then
					Select Case grp3
						Case ERentalBookGrpCriteria.ETBGCClient
							SQLqueryword = SQLqueryword & " ,ClientCode "
						Case ERentalBookGrpCriteria.ETBGCArticleType
							SQLqueryword = SQLqueryword & " ,Ticketcode"
						Case ERentalBookGrpCriteria.ETBGCArticle
							SQLqueryword = SQLqueryword & " ,ArticleCode"
						Case ERentalBookGrpCriteria.ETBGCStatus
							SQLqueryword = SQLqueryword & " ,State"
						Case ERentalBookGrpCriteria.ETBGCDate
							SQLqueryword = SQLqueryword & " ,Startdate "
						Case ERentalBookGrpCriteria.ETBGCPriceGroup
							SQLqueryword = SQLqueryword & " ,PackagePriceGroup "
						Case ERentalBookGrpCriteria.ETBGCBadgeNumber
							SQLqueryword = SQLqueryword & " ,BadgeNumber "
						Case ERentalBookGrpCriteria.ETBGCArticleFamily
							SQLqueryword = SQLqueryword & " ,Ticketcode"
					End Select
				End If
			End If
			
			' If the RentalHisto query fails, the Rental rows from the first pass have already
			' been added and stay in the table.
			OK = GGlobal.MDB.ExecuteQueryWithResult(SQLqueryword, rdoResults, iret)
			If OK = False Then
				Make = False
				Exit Function
			End If
			
			' The single rtb object is reused for each row. Every field is overwritten before
			' AddNew, except Col2, Col4 and Col6 in the status branches, which are reset to empty.
			Do While Not rdoResults.EOF
				
				rtb.CompanyCode.SQLToVB(rdoResults.rdoColumns("CompanyCode"))
				
				rtb.ClientCode.SQLToVB(rdoResults.rdoColumns("ClientCode"))
				
				rtb.BadgeNumber.SQLToVB(rdoResults.rdoColumns("BadgeNumber"))
				
				rtb.TicketCode.SQLToVB(rdoResults.rdoColumns("TicketCode"))
				
				rtb.ArticleCode.SQLToVB(rdoResults.rdoColumns("ArticleCode"))
				
				' The article label is looked up only for a non-null code. A null code or an
				' unknown code leaves ArticleLabel empty, so the report never shows a stale label
				' from the row before.
				If Not IsDBNull(rdoResults.rdoColumns("articlecode").Value) Then
					Dim key As String = Trim(rdoResults.rdoColumns("ArticleCode").Value)
					OK = FindArticle(key, resultitem)
					If OK Then
						rtb.ArticleLabel.SQLToVB(resultitem)
					Else
						rtb.ArticleLabel.Value = ""
					End If
				Else
					rtb.ArticleLabel.Value = ""
				End If
				
				rtb.ArticleSize.SQLToVB(rdoResults.rdoColumns("ArticleSize"))
				
				rtb.ArticleModel.SQLToVB(rdoResults.rdoColumns("ArticleModelCode"))
				
				date1.SQLToVB(rdoResults.rdoColumns("StartDate"))
				' Start date is stored as text in day/month/two-digit-year hours:minutes form. The
				' VB6 format uses nn for minutes, so this is not the numeric month.
				rtb.startDate.Value = VB6.Format(date1.Value, "dd/mm/yy hh:nn")
				
				rtb.EstimateDiscountRate.Value = rdoResults.rdoColumns("EstimateDiscountRate").Value
				
				rtb.EstimateEndDate.SQLToVB(rdoResults.rdoColumns("EstimateEndDate"))

                rtb.RealDiscountRate.SQLToVB(rdoResults.rdoColumns("RealDiscountRate"))

                ' date1 is reused to format RealEndDate the same way as the start date.
                date1.SQLToVB(rdoResults.rdoColumns("RealEndDate"))
                rtb.RealEndDate.Value = VB6.Format(date1.Value, "dd/mm/yy hh:nn")

                rtb.EstimatePayed.SQLToVB(rdoResults.rdoColumns("EstimatePayed"), GGlobal.MDB.BaseType)

                rtb.RealPayed.SQLToVB(rdoResults.rdoColumns("RealPayed"), GGlobal.MDB.BaseType)

                rtb.PackagePriceGroup.SQLToVB(rdoResults.rdoColumns("PackagePriceGroup"))

                rtb.OldExchangeCode.SQLToVB(rdoResults.rdoColumns("OldExchangeCode"))

                rtb.NewExchangeCode.SQLToVB(rdoResults.rdoColumns("NewExchangeCode"))

                ' Rental rows whose state is ERSRent but whose ArticleCode is empty are
                ' reclassified as ERSPrevRent, the same distinction the status filter makes on
                ' articlecode.
                rtb.State = rdoResults.rdoColumns("State").Value
				If rtb.State = ERentState.ERSRent And rtb.ArticleCode.Value = "" Then
					rtb.State = ERentState.ERSPrevRent
				End If
				
				' The price shown is RealPrice when it is non-zero. Otherwise it is EstimatePrice,
				' except that stock rows without an article show 0. Example: RealPrice 0 with
				' EstimatePrice 40 on a rented row gives 40, and RealPrice 35 gives 35 whatever
				' the estimate.
				If rdoResults.rdoColumns("realprice").Value = 0 Then
					If rtb.State = ERentState.ERSStock And rtb.ArticleCode.Value = "" Then
						rtb.EstimatePrice.Value = 0
					Else
						rtb.EstimatePrice.Value = rdoResults.rdoColumns("EstimatePrice").Value
					End If
				Else
					rtb.EstimatePrice.Value = rdoResults.rdoColumns("RealPrice").Value
				End If
				
				' Each grouping level fills a pair of columns: Col1/Col2 for grp1, Col3/Col4 for
				' grp2 and Col5/Col6 for grp3. The first column holds the code and the second the
				' label from the lookup, or empty when the lookup fails.
				Select Case grp1
	            Case ERentalBookGrpCriteria.ETBGCClient
	                    rtb.Col1.SQLToVB(rdoResults.rdoColumns("ClientCode"))
	                    Dim key As String = Trim(rdoResults.rdoColumns("ClientCode").Value)
	                    OK = FindClient(key, resultitem)
	                    If OK Then
	                        rtb.Col2.SQLToVB(resultitem)
	                    Else
	                        rtb.Col2.Value = ""
	                    End If
	                Case ERentalBookGrpCriteria.ETBGCArticleType
	                    rtb.Col1.SQLToVB(rdoResults.rdoColumns("TicketCode"))
	                    Dim key As String = Trim(rdoResults.rdoColumns("TicketCode").Value)
	                    OK = FindArticleType(key, resultitem)
	                    If OK Then
	                        rtb.Col2.SQLToVB(resultitem)
	                    Else
	                        rtb.Col2.Value = ""
	                    End If
	                Case ERentalBookGrpCriteria.ETBGCArticle
	                    rtb.Col1.SQLToVB(rdoResults.rdoColumns("ArticleCode"))
	                    ' ArticleCode may be NULL, for example on previewed rentals. The lookup is
	                    ' skipped then, so the label column ends up empty.
	                    If Not IsDBNull(rdoResults.rdoColumns("ArticleCode").Value) Then
	                        Dim key As String = Trim(rdoResults.rdoColumns("ArticleCode").Value)
		                OK = FindArticle(key, resultitem)
	                    Else
		                OK = False
	                    End If
	                    If OK Then
	                        rtb.Col2.SQLToVB(resultitem)
	                    Else
	                        rtb.Col2.Value = ""
	                    End If
	                Case ERentalBookGrpCriteria.ETBGCDate
	                    ' For a date group, Col1 gets the DateFormatStringRevDB form and Col2 the
	                    ' DateFormatString form of the same start date.
	                    tempstart.Value = rdoResults.rdoColumns("StartDate").Value
	                    rtb.Col1.Value = tempstart.DateFormatStringRevDB()
	                    rtb.Col2.Value = tempstart.DateFormatString()
	                Case ERentalBookGrpCriteria.ETBGCStatus
	                    ' The key is the state number after reclassification, so a previewed
	                    ' rental looks up key 4. Col1 first holds that number and is replaced by
	                    ' the status label when LibStatuss has it. Col2 stays empty.
	                    rtb.Col1.Value = CStr(CInt(rtb.State))
	                    rtb.Col2.Value = ""
	                    Dim key As String = CStr(CInt(rtb.State))
	                    OK = findStatus(key, resultitem)
	                    If OK Then
	                        rtb.Col1.SQLToVB(resultitem)
	                    End If
	                Case ERentalBookGrpCriteria.ETBGCPriceGroup
	                    rtb.Col1.SQLToVB(rdoResults.rdoColumns("PackagePriceGroup"))
	                    Dim key As String = Trim(rdoResults.rdoColumns("PackagePriceGroup").Value)
	                    OK = FindPriceGroup(key, resultitem)
	                    If OK Then
	                        rtb.Col2.SQLToVB(resultitem)
	                    Else
	                        rtb.Col2.Value = ""
	                    End If
	                Case ERentalBookGrpCriteria.ETBGCBadgeNumber
	                    ' Badge groups have no lookup, so the label column is left empty.
	                    rtb.Col1.SQLToVB(rdoResults.rdoColumns("BadgeNumber"))
	                    rtb.Col2.Value = ""
	                Case ERentalBookGrpCriteria.ETBGCArticleFamily
	                    rtb.Col1.SQLToVB(rdoResults.rdoColumns("TicketCode"))
	                    Dim key As String = Trim(rdoResults.rdoColumns("TicketCode").Value)
	                    ' The family label is built as group code, a space, then group label. It
	                    ' is split at the first space, putting the code in Col1 and the rest in
	                    ' Col2. Example: "SKI Skis alpins" gives Col1 "SKI" and Col2 "Skis
	                    ' alpins". When the lookup fails, Col1 keeps the ticket code.
	                    OK = FindArticleFamily(key, resultitem)
	                    If OK Then
	                        I = InStr(1, resultitem, " ")
	                        rtb.Col1.SQLToVB(Mid(resultitem, 1, I - 1))
	                        rtb.Col2.SQLToVB(Mid(resultitem, I + 1))
	                    Else
	                        rtb.Col2.Value = ""
	                    End If
	            End Select
				
				' Second grouping level, with the same rules as the first but writing to
				' Col3/Col4.
				If NbGrp > 1 Then
					Select Case grp2
						Case ERentalBookGrpCriteria.ETBGCClient
	                        rtb.Col3.SQLToVB(rdoResults.rdoColumns("ClientCode"))
	                        Dim key As String = Trim(rdoResults.rdoColumns("ClientCode").Value)
							OK = FindClient(key, resultitem)
							If OK Then
	                            rtb.Col4.SQLToVB(resultitem)
	                        Else
	                            rtb.Col4.Value = ""
	                        End If
	                    Case ERentalBookGrpCriteria.ETBGCArticleType
	                        rtb.Col3.SQLToVB(rdoResults.rdoColumns("TicketCode"))
	                        Dim key As String = Trim(rdoResults.rdoColumns("TicketCode").Value)
	                        OK = FindArticleType(key, resultitem)
	                        If OK Then
	                            rtb.Col4.SQLToVB(resultitem)
	                        Else
	                            rtb.Col4.Value = ""
	                        End If
	                    Case ERentalBookGrpCriteria.ETBGCArticle
	                        rtb.Col3.SQLToVB(rdoResults.rdoColumns("ArticleCode"))
	                        If Not IsDBNull(rdoResults.rdoColumns("ArticleCode").Value) Then
	                            Dim key As String = Trim(rdoResults.rdoColumns("ArticleCode").Value)
		                        OK = FindArticle(key, resultitem)
	                        Else
		                        OK = False
	                        End If
	                        If OK Then
	                            rtb.Col4.SQLToVB(resultitem)
	                        Else
	                            rtb.Col4.Value = ""
	                        End If
	                    Case ERentalBookGrpCriteria.ETBGCDate
	                        tempstart.Value = rdoResults.rdoColumns("Startdate").Value
	                        rtb.Col3.Value = tempstart.DateFormatStringRevDB()
	                        rtb.Col4.Value = tempstart.DateFormatString()
						Case ERentalBookGrpCriteria.ETBGCStatus
	                        rtb.Col3.Value = CStr(CInt(rtb.State))
	                        rtb.Col4.Value = ""
	                        Dim key As String = CStr(CInt(rtb.State))
							OK = findStatus(key, resultitem)
							If OK Then
								rtb.Col3.SQLToVB(resultitem)
							End If
	                    Case ERentalBookGrpCriteria.ETBGCPriceGroup
	                        rtb.Col3.SQLToVB(rdoResults.rdoColumns("PackagePriceGroup"))
	                        Dim key As String = Trim(rdoResults.rdoColumns("PackagePriceGroup").Value)
							OK = FindPriceGroup(key, resultitem)
							If OK Then
	                            rtb.Col4.SQLToVB(resultitem)
	                        Else
	                            rtb.Col4.Value = ""
	                        End If
	                    Case ERentalBookGrpCriteria.ETBGCBadgeNumber
	                        rtb.Col3.SQLToVB(rdoResults.rdoColumns("BadgeNumber"))
	                        rtb.Col4.Value = ""
						Case ERentalBookGrpCriteria.ETBGCArticleFamily
	                        rtb.Col3.SQLToVB(rdoResults.rdoColumns("TicketCode"))
	                        Dim key As String = Trim(rdoResults.rdoColumns("TicketCode").Value)
							OK = FindArticleFamily(key, resultitem)
							If OK Then
	                            I = InStr(1, resultitem, " ")
	                            rtb.Col3.SQLToVB(Mid(resultitem, 1, I - 1))
	                            rtb.Col4.SQLToVB(Mid(resultitem, I + 1))
	                        Else
	                            rtb.Col4.Value = ""
	                        End If
					End Select
				End If
				
				' Third grouping level, with the same rules but writing to Col5/Col6.
				If NbGrp > 2 Then
					Select Case grp3
						Case ERentalBookGrpCriteria.ETBGCClient
	                        rtb.Col5.SQLToVB(rdoResults.rdoColumns("ClientCode"))
	                        Dim key As String = Trim(rdoResults.rdoColumns("ClientCode").Value)
							OK = FindClient(key, resultitem)
							If OK Then
	                            rtb.Col6.SQLToVB(resultitem)
	                        Else
	                            rtb.Col6.Value = ""
	                        End If
	                    Case ERentalBookGrpCriteria.ETBGCArticleType
	                        rtb.Col5.SQLToVB(rdoResults.rdoColumns("TicketCode"))
	                        Dim key As String = Trim(rdoResults.rdoColumns("TicketCode").Value)
	                        OK = FindArticleType(key, resultitem)
	                        If OK Then
	                            rtb.Col6.SQLToVB(resultitem)
	                        Else
	                            rtb.Col6.Value = ""
	                        End If
	                    Case ERentalBookGrpCriteria.ETBGCArticle
	                        rtb.Col5.SQLToVB(rdoResults.rdoColumns("ArticleCode"))
	                        If Not IsDBNull(rdoResults.rdoColumns("ArticleCode").Value) Then
	                            Dim key As String = Trim(rdoResults.rdoColumns("ArticleCode").Value)
		                        OK = FindArticle(key, resultitem)
	                        Else
		                        OK = False
	                        End If
	                        If OK Then
	                            rtb.Col6.SQLToVB(resultitem)
	                        Else
	                            rtb.Col6.Value = ""
	                        End If
	                    Case ERentalBookGrpCriteria.ETBGCDate
	                        tempstart.Value = rdoResults.rdoColumns("StartDate").Value
	                        rtb.Col5.Value = tempstart.DateFormatStringRevDB()
	                        rtb.Col6.Value = tempstart.DateFormatString()
						Case ERentalBookGrpCriteria.ETBGCStatus
	                        rtb.Col5.Value = CStr(CInt(rtb.State))
	                        rtb.Col6.Value = ""
	                        Dim key As String = CStr(CInt(rtb.State))
							OK = findStatus(key, resultitem)
							If OK Then
	                            rtb.Col5.SQLToVB(resultitem)
	                        End If
	                    Case ERentalBookGrpCriteria.ETBGCPriceGroup
	                        rtb.Col5.SQLToVB(rdoResults.rdoColumns("PackagePriceGroup"))
	                        Dim key As String = Trim(rdoResults.rdoColumns("PackagePriceGroup").Value)
							OK = FindPriceGroup(key, resultitem)
							If OK Then
	                            rtb.Col6.SQLToVB(resultitem)
	                        Else
	                            rtb.Col6.Value = ""
	                        End If
	                    Case ERentalBookGrpCriteria.ETBGCBadgeNumber
	                        rtb.Col5.SQLToVB(rdoResults.rdoColumns("BadgeNumber"))
	                        rtb.Col6.Value = ""
						Case ERentalBookGrpCriteria.ETBGCArticleFamily
	                        rtb.Col5.SQLToVB(rdoResults.rdoColumns("TicketCode"))
	                        Dim key As String = Trim(rdoResults.rdoColumns("TicketCode").Value)
							OK = FindArticleFamily(key, resultitem)
							If OK Then
	                            I = InStr(1, resultitem, " ")
	                            rtb.Col5.SQLToVB(Mid(resultitem, 1, I - 1))
	                            rtb.Col6.SQLToVB(Mid(resultitem, I + 1))
	                        Else
	                            rtb.Col6.Value = ""
	                        End If
					End Select
				End If
				
				' Stores one report row for each result row of either table.
				OK = rtb.AddNew(True)
				
				rdoResults.MoveNext()
			Loop 
			' The result set is closed before the second pass reassigns rdoResults.
			rdoResults.Close()
		Loop
		' Reached only after both passes succeed.
		Make = True
		
	End Function
	
	''' <summary>
	''' Configures and opens the report after Make and Header. It sets the detail, grouping-depth
	''' and per-level date parameters, builds the title, sets the column captions, the currency and
	''' status-label formulas, and picks the report file. None of the ByRef arguments is changed.
	''' </summary>
	Public Sub Edit(ByRef grp1 As ERentalBookGrpCriteria, ByRef grp2 As ERentalBookGrpCriteria, ByRef grp3 As ERentalBookGrpCriteria, ByRef NbGrp As Short, ByRef Detail As Boolean, ByRef RTitle As GBString)
		
		Dim fname As String = ""
		Dim iret As Short
		
		Dim Lab As String = ""
        ' Offset for Edit's formula slots. iret + 1 to iret + 24 gives slots 16 to 39, which sit
        ' after Header's slots 0 to 14.
        iret = 15
		
		If Detail Then
			GRentI.CR.ParameterFields(0) = "PDetail;1;TRUE"
		Else
			GRentI.CR.ParameterFields(0) = "PDetail;0;TRUE"
		End If
		
		' All three date flags default to 0. Only the grouping level whose criterion is Date
		' switches its flag to 1 below.
		GRentI.CR.ParameterFields(1) = "PDate;0;TRUE"
		GRentI.CR.ParameterFields(2) = "PDate2;0;TRUE"
		GRentI.CR.ParameterFields(3) = "PDate3;0;TRUE"
		
		' Group count defaults to 1. Any NbGrp other than 2 or 3 is reported as 1.
		GRentI.CR.ParameterFields(4) = "PNbGrp;1;TRUE"
		If NbGrp = 2 Then
			GRentI.CR.ParameterFields(4) = "PNbGrp;2;TRUE"
		ElseIf NbGrp = 3 Then 
			GRentI.CR.ParameterFields(4) = "PNbGrp;3;TRUE"
		End If
		
		' The title starts with message (12, 0). It gets the first group's caption after a space,
		' then the caption of each deeper used level after " / ". Example: grp1 = Client, grp2 =
		' Date, NbGrp = 2 gives base, space, client caption, " / ", date caption, and sets PDate2
		' to 1.
		GRentI.CR.ReportTitle = MMessage.FindMessage(12, 0)
		
		Dim CurSymbol As String
		Select Case grp1
			Case ERentalBookGrpCriteria.ETBGCClient
				GRentI.CR.ReportTitle = GRentI.CR.ReportTitle & " " & MMessage.FindMessage(12, 1)
			Case ERentalBookGrpCriteria.ETBGCArticleType
				GRentI.CR.ReportTitle = GRentI.CR.ReportTitle & " " & MMessage.FindMessage(12, 2)
			Case ERentalBookGrpCriteria.ETBGCArticle
				GRentI.CR.ReportTitle = GRentI.CR.ReportTitle & " " & MMessage.FindMessage(12, 3)
			Case ERentalBookGrpCriteria.ETBGCDate
				GRentI.CR.ReportTitle = GRentI.CR.ReportTitle & " " & MMessage.FindMessage(12, 4)
				GRentI.CR.ParameterFields(1) = "PDate;1;TRUE"
			Case ERentalBookGrpCriteria.ETBGCStatus
				GRentI.CR.ReportTitle = GRentI.CR.ReportTitle & " " & MMessage.FindMessage(12, 5)
			Case ERentalBookGrpCriteria.ETBGCPriceGroup
				GRentI.CR.ReportTitle = GRentI.CR.ReportTitle & " " & MMessage.FindMessage(12, 6)
			Case ERentalBookGrpCriteria.ETBGCBadgeNumber
				GRentI.CR.ReportTitle = GRentI.CR.ReportTitle & " " & MMessage.FindMessage(12, 7)
		End Select
		If NbGrp > 1 Then
			Select Case grp2
				Case ERentalBookGrpCriteria.ETBGCClient
					GRentI.CR.ReportTitle = GRentI.CR.ReportTitle & " / " & MMessage.FindMessage(12, 1)
				Case ERentalBookGrpCriteria.ETBGCArticleType
					GRentI.CR.ReportTitle = GRentI.CR.ReportTitle & " / " & MMessage.FindMessage(12, 2)
				Case ERentalBookGrpCriteria.ETBGCArticle
					GRentI.CR.ReportTitle = GRentI.CR.ReportTitle & " / " & MMessage.FindMessage(12, 3)
				Case ERentalBookGrpCriteria.ETBGCDate
					GRentI.CR.ReportTitle = GRentI.CR.ReportTitle & " / " & MMessage.FindMessage(12, 4)
					GRentI.CR.ParameterFields(2) = "PDate2;1;TRUE"
				Case ERentalBookGrpCriteria.ETBGCStatus
					GRentI.CR.ReportTitle = GRentI.CR.ReportTitle & " / " & MMessage.FindMessage(12, 5)
				Case ERentalBookGrpCriteria.ETBGCPriceGroup
					GRentI.CR.ReportTitle = GRentI.CR.ReportTitle & " / " & MMessage.FindMessage(12, 6)
				Case ERentalBookGrpCriteria.ETBGCBadgeNumber
					GRentI.CR.ReportTitle = GRentI.CR.ReportTitle & " / " & MMessage.FindMessage(12, 7)
			End Select
		End If
		If NbGrp > 2 Then
			Select Case grp3
				Case ERentalBookGrpCriteria.ETBGCClient
					GRentI.CR.ReportTitle = GRentI.CR.ReportTitle & " / " & MMessage.FindMessage(12, 1)
				Case ERentalBookGrpCriteria.ETBGCArticleType
					GRentI.CR.ReportTitle = GRentI.CR.ReportTitle & " / " & MMessage.FindMessage(12, 2)
				Case ERentalBookGrpCriteria.ETBGCArticle
					GRentI.CR.ReportTitle = GRentI.CR.ReportTitle & " / " & MMessage.FindMessage(12, 3)
				Case ERentalBookGrpCriteria.ETBGCDate
					GRentI.CR.ReportTitle = GRentI.CR.ReportTitle & " / " & MMessage.FindMessage(12, 4)
					GRentI.CR.ParameterFields(3) = "PDate3;1;TRUE"
				Case ERentalBookGrpCriteria.ETBGCStatus
					GRentI.CR.ReportTitle = GRentI.CR.ReportTitle & " / " & MMessage.FindMessage(12, 5)
				Case ERentalBookGrpCriteria.ETBGCPriceGroup
					GRentI.CR.ReportTitle = GRentI.CR.ReportTitle & " / " & MMessage.FindMessage(12, 6)
				Case ERentalBookGrpCriteria.ETBGCBadgeNumber
					GRentI.CR.ReportTitle = GRentI.CR.ReportTitle & " / " & MMessage.FindMessage(12, 7)
			End Select
		End If
		' A non-empty custom title replaces the whole generated title. The date and group
		' parameters set above still apply.
		If RTitle.Value <> "" Then
			GRentI.CR.ReportTitle = RTitle.Value
		End If
		
		' The final title is also passed as the FPFTitleDown formula and used as the viewer's
		' window title.
		GRentI.CR.FFormulas(iret + 1) = "FPFTitleDown='" & Trim(GRentI.CR.ReportTitle) & "'"
		GRentI.CR.WindowTitle = GRentI.CR.ReportTitle
		
		'%%% champ report
		GRentI.CR.FFormulas(iret + 2) = "FRFGeneral='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(12, 10)) & "'"
		GRentI.CR.FFormulas(iret + 3) = "FGHClientCode='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(12, 16)) & "'"
		GRentI.CR.FFormulas(iret + 4) = "FGHArticleType='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(12, 17)) & "'"
		GRentI.CR.FFormulas(iret + 5) = "FGHArticle='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(12, 18)) & "'"
		GRentI.CR.FFormulas(iret + 22) = "FGHSize='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(12, 32)) & "'"
		GRentI.CR.FFormulas(iret + 23) = "FGHModel='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(12, 33)) & "'"
		GRentI.CR.FFormulas(iret + 6) = "FGHPackagePriceGroup='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(12, 19)) & "'"
		GRentI.CR.FFormulas(iret + 7) = "FGHEstimatePrice='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(12, 20)) & "'"
		GRentI.CR.FFormulas(iret + 8) = "FGHDiscountrate='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(12, 21)) & "'"
		GRentI.CR.FFormulas(iret + 9) = "FGHStartdate='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(12, 22)) & "'"
		GRentI.CR.FFormulas(iret + 10) = "FGHEndDate='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(12, 23)) & "'"
		GRentI.CR.FFormulas(iret + 11) = "FGHState='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(12, 24)) & "'"
		GRentI.CR.FFormulas(iret + 12) = "FGHNewExchange='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(12, 26)) & "'"
		GRentI.CR.FFormulas(iret + 13) = "FGHOldExchange='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(12, 25)) & "'"
		GRentI.CR.FFormulas(iret + 14) = "FGFTotal='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(12, 15)) & "'"
		' The currency code gets a space on the side that faces the amount when WithBlank is set.
		' Example: code ABC with SymbolFirst and WithBlank gives "ABC ", and without SymbolFirst
		' gives " ABC". The FCodeAlpha formula then adds a leading space of its own.
		CurSymbol = GBasicGBGlobal_definst.GB.VBtoCR(GDataGDGlobal_definst.GD.MainCurrency.CodeAlpha.Value)
		If GDataGDGlobal_definst.GD.MainCurrency.WithBlank.Value Then
			If GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value Then
				CurSymbol = CurSymbol & " "
			Else
				CurSymbol = " " & CurSymbol
			End If
		End If
		GRentI.CR.FFormulas(iret + 15) = "FCodeAlpha=' " & CurSymbol & "'"
		GRentI.CR.FFormulas(iret + 16) = "FFormat='" & GDataGDGlobal_definst.GD.MainCurrency.CFormat.VBtoCR() & "'"
		
		' inumb is a String, so the numbers become the keys "0" to "4" used by LoadStatus. A label
		' missing from LibStatuss leaves that formula slot unset. This happens when Make has not
		' run on this instance.
		Dim inumb As String
		inumb = 0
		If findStatus(inumb, Lab) Then
			GRentI.CR.FFormulas(iret + 17) = "Rent='" & Lab & "'"
		End If
		
		inumb = 1
		If findStatus(inumb, Lab) Then
			GRentI.CR.FFormulas(iret + 18) = "Stock='" & Lab & "'"
		End If
		inumb = 2
		If findStatus(inumb, Lab) Then
			GRentI.CR.FFormulas(iret + 19) = "Lost='" & Lab & "'"
		End If
		inumb = 3
		If findStatus(inumb, Lab) Then
			GRentI.CR.FFormulas(iret + 20) = "Other='" & Lab & "'"
		End If
		
		inumb = 4
		If findStatus(inumb, Lab) Then
			GRentI.CR.FFormulas(iret + 21) = "PrevRent='" & Lab & "'"
		End If
		
		
		' Tells the report whether the currency symbol goes before or after amounts, following
		' SymbolFirst.
		GRentI.CR.FFormulas(iret + 24) = "FSymbolPlace='" & IIf(GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value, "Before", "After") & "'"
		
		' The report file name comes from the ReportRentalBook config section. The key is Report
		' for the detailed layout and ReportSimple for the summary one, and the name is joined to
		' G7Path.
		If Detail Then
            Config.ReadString("ReportRentalBook", "Report", "", fname, False)
        Else
			Config.ReadString("ReportRentalBook", "ReportSimple", "", fname, False)
		End If
		GRentI.CR.ReportFileName = GBasicGBGlobal_definst.GB.G7Path & "\" & fname
		GRentI.CR.WindowState = FormWindowState.Maximized
        GRentI.CR.Destination = GUI.GReportViewer.DestinationEnum.crptToWindow
		
		' Initialises the viewer with all settings above. Action = 1 then opens the report in a
		' maximised window.
		GRentI.InitCR()
		
		GRentI.CR.Action = 1
		
	End Sub
	
	''' <summary>
	''' Resets the viewer and fills the report-header formulas in slots 0 to 14. These are the print
	''' time, the company, and one line per filter, each made of a padded caption, a colon and the
	''' filter text passed in. The company object gives the name and code, and SCompany gives the
	''' company filter text.
	''' </summary>
	Public Sub Header(ByRef company As GData.GCompany, ByRef SCompany As String, ByRef SClients As String, ByRef SArticleTypes As String, ByRef SArticles As String, ByRef SStatuss As String, ByRef SPGS As String, ByRef SBNS As String, ByRef SStartDateS As String, ByRef SEstEndDateS As String, ByRef SRealEndDateS As String, ByRef DateDeb As GBDate, ByRef DateEnd As GBDate)
        GRentI.CR.Reset()
        ' Now is appended with its default string conversion after the caption from message (12,
        ' 27).
        GRentI.CR.FFormulas(0) = "FRHNow='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(12, 27)) & " " & Now & "'"
        GRentI.CR.FFormulas(1) = "FRHEditComp='" & company.Name.VBtoCR() & " (" & company.Code.VBtoCR() & ")'"
        GRentI.CR.FFormulas(2) = "FRHCompany=' " & GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(12, 14), TABU) & ": " & GBasicGBGlobal_definst.GB.VBtoCR(SCompany) & "'"
        GRentI.CR.FFormulas(3) = "FRHClient=' " & GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(12, 1), TABU) & ": " & GBasicGBGlobal_definst.GB.VBtoCR(SClients) & "'"
        GRentI.CR.FFormulas(4) = "FRHArticleType=' " & GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(12, 2), TABU) & ": " & GBasicGBGlobal_definst.GB.VBtoCR(SArticleTypes) & "'"
        GRentI.CR.FFormulas(5) = "FRHArticle=' " & GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(12, 3), TABU) & ": " & GBasicGBGlobal_definst.GB.VBtoCR(SArticles) & "'"
        GRentI.CR.FFormulas(6) = "FRHStatus=' " & GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(12, 5), TABU) & ": " & GBasicGBGlobal_definst.GB.VBtoCR(SStatuss) & "'"
        GRentI.CR.FFormulas(7) = "FRHPriceGroup=' " & GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(12, 6), TABU) & ": " & GBasicGBGlobal_definst.GB.VBtoCR(SPGS) & "'"
		
		' Slots 11 to 14 are set here, before slots 8 to 10 below. Only the slot index decides
		' which formula each value fills.
		GRentI.CR.FFormulas(11) = "FRHBadgeNumber=' " & GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(12, 7), TABU) & ": " & GBasicGBGlobal_definst.GB.VBtoCR(SBNS) & "'"

		GRentI.CR.FFormulas(12) = "FRHStartDate=' " & GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(12, 29), TABU) & ": " & GBasicGBGlobal_definst.GB.VBtoCR(SStartDateS) & "'"
		GRentI.CR.FFormulas(13) = "FRHEstEndDate=' " & GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(12, 30), TABU) & ": " & GBasicGBGlobal_definst.GB.VBtoCR(SEstEndDateS) & "'"
		GRentI.CR.FFormulas(14) = "FRHRealEndDate=' " & GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(12, 31), TABU) & ": " & GBasicGBGlobal_definst.GB.VBtoCR(SRealEndDateS) & "'"
		
		' The begin and end dates are printed through DateFormatString. The end date's caption is
		' padded to TABUP rather than TABU.
		GRentI.CR.FFormulas(8) = "FRHBeginDate=' " & GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(12, 12), TABU) & ": " & DateDeb.DateFormatString() & "'"
		GRentI.CR.FFormulas(9) = "FRHEndDate=' " & GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(12, 13), TABUP) & ": " & DateEnd.DateFormatString() & "'"
        GRentI.CR.FFormulas(10) = "FPFCopyRight='" & GBasicGBGlobal_definst.GB.VBtoCR(GGPLApplication_definst.GetCopyright()) & "'"
	End Sub
	
    ''' <summary>
    ''' Maps each client code, trimmed, to "Name Surname" for the company passed in. The query runs
    ''' through the client module's global rather than GGlobal.MDB.
    ''' </summary>
    Private Sub LoadClient(ByVal company As GBString)
		Dim SQLQuery As String
		Dim item As String
		Dim code As String
		Dim rdoResults As GBasic.GMDBResultSet = Nothing
		Dim iret As Integer
		
		SQLQuery = " SELECT Code,Name,Surname"
		SQLQuery = SQLQuery & " FROM Client "
		SQLQuery = SQLQuery & " WHERE CompanyCode" & company.VBtoSQLEgal()
        GGCLientGGCGlobal_definst.GGC.ExecuteQueryWithResult(SQLQuery, rdoResults, iret)

        Do While Not rdoResults.EOF
            item = rdoResults.rdoColumns("Name").Value & " " & rdoResults.rdoColumns("SurName").Value
            code = Trim(rdoResults.rdoColumns("Code").Value)
            LibClients.Add(item, code, Nothing, Nothing)

            rdoResults.MoveNext()
        Loop

        If Not rdoResults Is Nothing Then rdoResults.Close()
	End Sub
	
	''' <summary>
	''' Returns True and the label when Code is a key of LibClients. A missing key raises an error,
	''' which On Error turns into False, and resultitem is then left as it was. Callers in Make
	''' clear the label column themselves on False.
	''' </summary>
	Private Function FindClient(ByRef Code As String, ByRef resultitem As String) As Boolean
		' find label for the given code, No control
		
		On Error GoTo L0
		
		resultitem = LibClients.Item(Code)
		FindClient = True
		Exit Function

L0:
		FindClient = False
	End Function
	
	''' <summary>
	''' Maps trimmed ticket codes to trimmed labels. It joins GroupTicket to Ticket on company, code
	''' and minimum unit, keeps only the ticket group type, and filters the company by
	''' GRentI.CompanyCode.
	''' </summary>
	Private Sub LoadArticleType(ByVal company As GBString)
		Dim SQLQuery As String
		Dim item, code As String
		Dim rdoResults As GBasic.GMDBResultSet = Nothing
		
		SQLQuery = "SELECT LTRIM(rtrim(ticket_Code)) AS TCode,ltrim(rtrim(label)) AS TLabel"
		SQLQuery = SQLQuery & " FROM GroupTicket,Ticket"
		SQLQuery = SQLQuery & " WHERE GroupTicket.CompanyCode" & GRentI.CompanyCode.VBtoSQLEgal()
		SQLQuery = SQLQuery & " AND Group_Type" & GDataGDGlobal_definst.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.EGTCTicket).VBtoSQLEgal()
		SQLQuery = SQLQuery & " AND GroupTicket.CompanyCode= Ticket.CompanyCode"
		SQLQuery = SQLQuery & " AND ticket_Code = Ticket.code"
		SQLQuery = SQLQuery & " AND Ticket_MinUnit = Ticket.MinUnit"
		
        GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(SQLQuery, rdoResults)
        Do While Not rdoResults.EOF
            item = rdoResults.rdoColumns("tLabel").Value
            code = Trim(rdoResults.rdoColumns("tCode").Value)
            LibArticleTypes.Add(item, code, Nothing, Nothing)

            rdoResults.MoveNext()
        Loop

        If Not rdoResults Is Nothing Then rdoResults.Close()
	End Sub
	
	''' <summary>
	''' Same lookup pattern as FindClient, reading LibArticleTypes.
	''' </summary>
	Private Function FindArticleType(ByRef Code As String, ByRef resultitem As String) As Boolean
		' find label for the given code, No control
		
		On Error GoTo L0
		
		resultitem = LibArticleTypes.Item(Code)
		FindArticleType = True
		Exit Function

L0:
		FindArticleType = False
	End Function
	''' <summary>
	''' Maps each ticket code to "group code + space + group label" for its ticket-type group. Make
	''' relies on that single space when it splits the label. DISTINCT removes repeated ticket and
	''' group pairs.
	''' </summary>
	Private Sub LoadArticleFamily(ByVal company As GBString)
		Dim SQLQuery As String
		Dim item, code As String
		Dim rdoResults As GBasic.GMDBResultSet = Nothing
		
		SQLQuery = "SELECT DISTINCT Gtype.code + ' ' + gtype.label AS tlabel ,gticket.ticket_Code AS Tcode  "
		SQLQuery = SQLQuery & " FROM TGroup GType,groupticket GTicket "
		SQLQuery = SQLQuery & " WHERE GTicket.CompanyCode" & company.VBtoSQLEgal()
		SQLQuery = SQLQuery & " AND GTicket.Group_Type" & GDataGDGlobal_definst.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.EGTCTicket).VBtoSQLEgal()
		SQLQuery = SQLQuery & " and  GTicket.Group_Type = gtype.GroupType_Code "
		SQLQuery = SQLQuery & " AND GTicket.Group_Code = Gtype.code "
		
        GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(SQLQuery, rdoResults)
        Do While Not rdoResults.EOF
            item = rdoResults.rdoColumns("tLabel").Value
            code = Trim(rdoResults.rdoColumns("tCode").Value)
            LibArticleFamilys.Add(item, code, Nothing, Nothing)

            rdoResults.MoveNext()
        Loop

        If Not rdoResults Is Nothing Then rdoResults.Close()
	End Sub
	
	''' <summary>
	''' Same lookup pattern, reading LibArticleFamilys. The result still holds the code and label
	''' joined by a space.
	''' </summary>
	Private Function FindArticleFamily(ByRef Code As String, ByRef resultitem As String) As Boolean
		' find label for the given code, No control
		
		On Error GoTo L0
		
		resultitem = LibArticleFamilys.Item(Code)
		FindArticleFamily = True
		Exit Function

L0:
		FindArticleFamily = False
	End Function
	
    ''' <summary>
    ''' Maps trimmed article codes to labels for the company, using the article module's query
    ''' global.
    ''' </summary>
    Private Sub LoadArticle(ByVal company As GBString)
		Dim SQLQuery As String
		Dim item, code As String
		Dim rdoResults As GBasic.GMDBResultSet = Nothing
		Dim iret As Integer
		
		SQLQuery = " SELECT Code,Label FROM Article "
		SQLQuery = SQLQuery & " WHERE CompanyCode" & company.VBtoSQLEgal()
        GGArticleGArticleGlobal_definst.GART.ExecuteQueryWithResult(SQLQuery, rdoResults, iret)

        Do While Not rdoResults.EOF
            item = rdoResults.rdoColumns("Label").Value
            code = Trim(rdoResults.rdoColumns("Code").Value)
            LibArticles.Add(item, code, Nothing, Nothing)

            rdoResults.MoveNext()
        Loop

        If Not rdoResults Is Nothing Then rdoResults.Close()
	End Sub
	
	''' <summary>
	''' Same lookup pattern, reading LibArticles. Make calls it for the ArticleLabel field and for
	''' article grouping columns.
	''' </summary>
	Private Function FindArticle(ByRef Code As String, ByRef resultitem As String) As Boolean
		' find label for the given code, No control
		
		On Error GoTo L0
		
		resultitem = LibArticles.Item(Code)
		FindArticle = True
		Exit Function

L0:
		FindArticle = False
	End Function
	
	''' <summary>
	''' Maps price group codes to labels. It keeps only rows with Type = 1, so other price groups
	''' show an empty label.
	''' </summary>
	Private Sub LoadPriceGroup(ByVal company As GBString)
		Dim SQLQuery As String
		Dim item, code As String
		Dim rdoResults As GBasic.GMDBResultSet = Nothing
		
        SQLQuery = "SELECT code, label  "
        SQLQuery = SQLQuery & " FROM pricegroup "
        SQLQuery = SQLQuery & " WHERE CompanyCode" & company.VBtoSQLEgal()
        SQLQuery = SQLQuery & " AND Type = 1 "

        GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(SQLQuery, rdoResults)
        Do While Not rdoResults.EOF
            item = rdoResults.rdoColumns("Label").Value
            code = Trim(rdoResults.rdoColumns("Code").Value)
            LibPriceGroups.Add(item, code, Nothing, Nothing)

            rdoResults.MoveNext()
        Loop

        If Not rdoResults Is Nothing Then rdoResults.Close()
	End Sub

	''' <summary>
	''' Same lookup pattern, reading LibPriceGroups.
	''' </summary>
	Private Function FindPriceGroup(ByRef Code As String, ByRef resultitem As String) As Boolean
		' find label for the given code, No control
		
		On Error GoTo L0
		
		resultitem = LibPriceGroups.Item(Code)
		FindPriceGroup = True
		Exit Function

L0:
		FindPriceGroup = False
	End Function
	''' <summary>
	''' Status labels come from message table 11 under the keys "0" to "4". Edit links these keys to
	''' the formulas Rent, Stock, Lost, Other and PrevRent, and Make looks them up by
	''' CStr(CInt(State)).
	''' </summary>
	Private Sub LoadStatus()
		
        LibStatuss.Add(MMessage.FindMessage(11, 0), "0", Nothing, Nothing)
        LibStatuss.Add(MMessage.FindMessage(11, 1), "1", Nothing, Nothing)
        LibStatuss.Add(MMessage.FindMessage(11, 2), "2", Nothing, Nothing)
        LibStatuss.Add(MMessage.FindMessage(11, 3), "3", Nothing, Nothing)
        LibStatuss.Add(MMessage.FindMessage(11, 4), "4", Nothing, Nothing)
		
	End Sub
	
	''' <summary>
	''' Same lookup pattern, reading LibStatuss. Both Make and Edit call it, so Edit gets labels
	''' only after Make has loaded them.
	''' </summary>
	Private Function findStatus(ByRef Code As String, ByRef resultitem As String) As Boolean
		' find label for the given code, No control
		
		On Error GoTo L0
		
		resultitem = LibStatuss.Item(Code)
		findStatus = True
		Exit Function

L0:
		findStatus = False
	End Function
End Class
