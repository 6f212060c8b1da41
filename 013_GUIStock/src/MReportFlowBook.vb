' Builds the flow book report: it fills a FlowBook work table with stock flows and then configures
' a report document to display them. Make runs the query from MakeQuery and clears FlowBook
' through Reset. It then copies each result row into one reused GRFlow through InitWithResult and
' InitCol, and writes it with AddNewFlow. Edit sets the document's title, its numbered formulas
' and its criteria filters. Make is expected to run before Edit, so that the table holds current
' rows when the report reads it.
Imports TorvoZo.Windows.Forms
Imports TorvoZo.Windows.Forms.GridControls
Imports Torvozo.Internationalization

Imports GBasic
Imports GData
Imports GStock

Friend Module MReportFlowBook
	''' <summary>
	''' Message codes for this report's captions. GetMessage passes CShort(code), so the declaration
	''' order is the code: ETitle is 0, EFRHFlowType is 1 and ENone is 7. Reordering or inserting
	''' values changes which message each caption gets.
	''' </summary>
	Private Enum EFlowBook
		ETitle
		EFRHFlowType
		EFRHCompany
		EFRHUser
		EFRHLinkedStock
		EFRHCashDesk
		EFRHCashDeskModel
		ENone
	End Enum

	''' <summary>
	''' Holds one FlowBook row in memory. It has the same fields, in the same order, that AddNewFlow
	''' inserts. Make creates a single instance and overwrites its fields for every result row
	''' instead of allocating one per row.
	''' </summary>
	Private Class GRFlow
		''' <summary>
		''' The grouping keys and their display labels are not query columns. They are filled by
		''' InitCol for the first and second report level.
		''' </summary>
		Private mvarLevel1 As GBasic.GBString = New GBasic.GBString
		Private mvarLevel2 As GBasic.GBString = New GBasic.GBString
		Private mvarLabel1 As GBasic.GBString = New GBasic.GBString
		Private mvarLabel2 As GBasic.GBString = New GBasic.GBString

		''' <summary>
		''' Every GBString and GBDate field starts with its own instance, so InitWithResult can call
		''' SQLToVB on it directly, even on the first row.
		''' </summary>
		Private mvarCompanyCode As GBasic.GBString = New GBasic.GBString
		Private mvarInternalRef As Double
		''' <summary>
		''' Stored as the flow type enum; AddNewFlow writes it into the INSERT as its numeric value,
		''' unquoted.
		''' </summary>
		Private mvarType As GStock.GDeclaration.EFlowType
		Private mvarStock_Code As GBasic.GBString = New GBasic.GBString
		Private mvarStock_Label As GBasic.GBString = New GBasic.GBString
		Private mvarArticle_Code As GBasic.GBString = New GBasic.GBString
		Private mvarArticle_Label As GBasic.GBString = New GBasic.GBString
		Private mvarLinkedStock_Code As GBasic.GBString = New GBasic.GBString
		Private mvarReasonCode As GBasic.GBString = New GBasic.GBString
		Private mvarReasonLabel As GBasic.GBString = New GBasic.GBString
		Private mvarFlowDate As GBasic.GBDate = New GBasic.GBDate
		''' <summary>
		''' Concatenated unquoted into the INSERT, like InternalRef and Type.
		''' </summary>
		Private mvarQuantity As Long
		Private mvarInsertUserCode As GBasic.GBString = New GBasic.GBString
		Private mvarInsertCashDeskCode As GBasic.GBString = New GBasic.GBString
		Private mvarInsertCashDeskModelCode As GBasic.GBString = New GBasic.GBString
		Private mvarInsertCompanyCode As GBasic.GBString = New GBasic.GBString
		Private mvarInsertDate As GBasic.GBDate = New GBasic.GBDate

		Public Property Level1() As GBasic.GBString
			Get
				Return mvarLevel1
			End Get
			Set(ByVal Value As GBasic.GBString)
				mvarLevel1 = Value
			End Set
		End Property

		Public Property Level2() As GBasic.GBString
			Get
				Return mvarLevel2
			End Get
			Set(ByVal Value As GBasic.GBString)
				mvarLevel2 = Value
			End Set
		End Property

		Public Property Label1() As GBasic.GBString
			Get
				Return mvarLabel1
			End Get
			Set(ByVal Value As GBasic.GBString)
				mvarLabel1 = Value
			End Set
		End Property

		Public Property Label2() As GBasic.GBString
			Get
				Return mvarLabel2
			End Get
			Set(ByVal Value As GBasic.GBString)
				mvarLabel2 = Value
			End Set
		End Property

		Public Property CompanyCode() As GBasic.GBString
			Get
				Return mvarCompanyCode
			End Get
			Set(ByVal Value As GBasic.GBString)
				mvarCompanyCode = Value
			End Set
		End Property

		Public Property InternalRef() As Double
			Get
				Return mvarInternalRef
			End Get
			Set(ByVal Value As Double)
				mvarInternalRef = Value
			End Set
		End Property

		Public Property Type() As GStock.GDeclaration.EFlowType
			Get
				Return mvarType
			End Get
			Set(ByVal Value As GStock.GDeclaration.EFlowType)
				mvarType = Value
			End Set
		End Property

		Public Property Stock_Code() As GBasic.GBString
			Get
				Return mvarStock_Code
			End Get
			Set(ByVal Value As GBasic.GBString)
				mvarStock_Code = Value
			End Set
		End Property

		Public Property Stock_Label() As GBasic.GBString
			Get
				Return mvarStock_Label
			End Get
			Set(ByVal Value As GBasic.GBString)
				mvarStock_Label = Value
			End Set
		End Property

		Public Property Article_Code() As GBasic.GBString
			Get
				Return mvarArticle_Code
			End Get
			Set(ByVal Value As GBasic.GBString)
				mvarArticle_Code = Value
			End Set
		End Property

		Public Property Article_Label() As GBasic.GBString
			Get
				Return mvarArticle_Label
			End Get
			Set(ByVal Value As GBasic.GBString)
				mvarArticle_Label = Value
			End Set
		End Property

		Public Property LinkedStock_Code() As GBasic.GBString
			Get
				Return mvarLinkedStock_Code
			End Get
			Set(ByVal Value As GBasic.GBString)
				mvarLinkedStock_Code = Value
			End Set
		End Property

		Public Property ReasonCode() As GBasic.GBString
			Get
				Return mvarReasonCode
			End Get
			Set(ByVal Value As GBasic.GBString)
				mvarReasonCode = Value
			End Set
		End Property

		Public Property ReasonLabel() As GBasic.GBString
			Get
				Return mvarReasonLabel
			End Get
			Set(ByVal Value As GBasic.GBString)
				mvarReasonLabel = Value
			End Set
		End Property

		Public Property FlowDate() As GBasic.GBDate
			Get
				Return mvarFlowDate
			End Get
			Set(ByVal Value As GBasic.GBDate)
				mvarFlowDate = Value
			End Set
		End Property

		Public Property Quantity() As Long
			Get
				Return mvarQuantity
			End Get
			Set(ByVal Value As Long)
				mvarQuantity = Value
			End Set
		End Property

		Public Property InsertUserCode() As GBasic.GBString
			Get
				Return mvarInsertUserCode
			End Get
			Set(ByVal Value As GBasic.GBString)
				mvarInsertUserCode = Value
			End Set
		End Property

		Public Property InsertCashDeskCode() As GBasic.GBString
			Get
				Return mvarInsertCashDeskCode
			End Get
			Set(ByVal Value As GBasic.GBString)
				mvarInsertCashDeskCode = Value
			End Set
		End Property

		Public Property InsertCashDeskModelCode() As GBasic.GBString
			Get
				Return mvarInsertCashDeskModelCode
			End Get
			Set(ByVal Value As GBasic.GBString)
				mvarInsertCashDeskModelCode = Value
			End Set
		End Property

		Public Property InsertCompanyCode() As GBasic.GBString
			Get
				Return mvarInsertCompanyCode
			End Get
			Set(ByVal Value As GBasic.GBString)
				mvarInsertCompanyCode = Value
			End Set
		End Property

		Public Property InsertDate() As GBasic.GBDate
			Get
				Return mvarInsertDate
			End Get
			Set(ByVal Value As GBasic.GBDate)
				mvarInsertDate = Value
			End Set
		End Property
	End Class

	''' <summary>
	''' Fills the FlowBook table with the flows of the report's date range, keyed on up to two
	''' grouping levels. It returns False when the query, the reset or any insert fails.
	''' </summary>
	Public Function Make(ByVal report As GStock.GReport) As Boolean
		' Stays Nothing if the query call does not set it, so it is only read once the query call
		' has returned True.
		Dim results As GBasic.GMDBResultSet = Nothing
		Dim RFlow As GRFlow = New GRFlow
		Dim Query As String
		Dim LabelColl As New GBasic.GCollectionGBString

		'Create the query and execute it
		Query = MakeQuery(report)
		' Fills results and gives the initial return value; when it is False, FlowBook is neither
		' cleared nor filled.
		Make = GStock.GGStock.ExecuteQueryWithResultNoNbr(Query, results)

		' Uses the same Boolean as the function's result, so each later step runs only while every
		' earlier one succeeded.
		If Make Then
			'Reset the temporary table 
			Make = Reset(True)

			'Correct the labels of L1&L2 
			MakeColLabel(report.Level1, LabelColl)
			MakeColLabel(report.Level2, LabelColl)

			' A failed AddNewFlow sets Make to False, which ends the loop after the current row.
			' Rows already inserted stay in FlowBook.
			While Make AndAlso Not results.EOF
				'Initialise the result with a row in the DB
				InitWithResult(results, RFlow)
				' Fills the Level1/Label1 pair for the first grouping level, and the next line
				' fills the second level, after InitWithResult has loaded the row's own columns.
				InitCol(report.Level1, results, LabelColl, RFlow.Level1, RFlow.Label1)
				InitCol(report.Level2, results, LabelColl, RFlow.Level2, RFlow.Label2)

				'Add the Flow in the temporary table
				If Not AddNewFlow(RFlow) Then Make = False
				' Advances after both success and failure, so the EOF test always looks at the
				' next row.
				results.MoveNext()
			End While
		End If

		' Runs on every path, whether the query, reset or inserts succeeded or not.
		GBasicGBGlobal_definst.GB.FSystem.Sleep(500)

	End Function

	''' <summary>
	''' Prepares the report document: it resets it, names it, sets formulas 1 to 22 and the criteria
	''' filters, then points it at the FlowBook report file. Each formula is a "Name='text'"
	''' assignment, so text values sit between single quotes.
	''' </summary>
	Public Sub Edit(ByVal cr As GUI.GReportDoc, ByVal report As GStock.GReport)
		' Cleared first so that formulas and settings from an earlier run do not carry over into
		' this one.
		cr.Reset()
		cr.ReportTitle = GetReportTitle(report)
		cr.WindowTitle = cr.ReportTitle

		cr.WindowState = FormWindowState.Maximized
		cr.Destination = GUI.GReportViewer.DestinationEnum.crptToWindow

		cr.FFormulas(1) = "FRHEditComp='" & UI.Company.Name.VBtoCR & " (" & UI.Company.Code.VBtoCR & ")'"
		cr.FFormulas(2) = "FRHNow='" & _
							GBasicGBGlobal_definst.GB.VBtoCR( _
								GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage( _
									GUI.GDeclaration.EGGUIDglobalMessages.EDay)) & " " & _
							Now & " - " & GBasicGBGlobal_definst.GB.VBtoCR(GBasicGBGlobal_definst.GB.ActiveSeasonLabel) & "'"
		cr.FFormulas(3) = "FTo='" & GBasicGBGlobal_definst.GB.VBtoCR(UI.GetGlobalMessage(GDeclaration.EGlobalMessage.ETo)) & "'"
		cr.FFormulas(4) = "FFrom='" & GBasicGBGlobal_definst.GB.VBtoCR(UI.GetGlobalMessage(GDeclaration.EGlobalMessage.EFrom)) & "'"

		' Tells the report how many grouping levels to show. For example, a Level2 of ENone gives
		' "FNbGrp=1", and any other Level2 gives "FNbGrp=2".
		cr.FFormulas(5) = "FNbGrp=" & CStr(IIf(report.Level2 = GStock.GDeclaration.EReportLevel.ENone, 1, 2))
		cr.FFormulas(6) = "FWithDetail='" & CStr(IIf(report.WithDetail.Value, "1", "0")) & "'"
		' Flags whether each grouping level is the flow date, "1" or "0", so the report can treat
		' that level as a date.
		cr.FFormulas(7) = "FIsDate1='" & CStr(IIf(report.Level1 = GStock.GDeclaration.EReportLevel.EFlowDate, "1", "0")) & "'"
		cr.FFormulas(8) = "FIsDate2='" & CStr(IIf(report.Level2 = GStock.GDeclaration.EReportLevel.EFlowDate, "1", "0")) & "'"
		cr.FFormulas(9) = "FLTotal='" & GBasicGBGlobal_definst.GB.VBtoCR(UI.GetGlobalMessage(GDeclaration.EGlobalMessage.ETotal)) & "'"

		cr.FFormulas(10) = "FLNone='" & GetMessage(EFlowBook.ENone) & "'"
		' The formula name is built as "FFlowType1", and the next one as "FFlowType2". The
		' captions are flow type messages 1 and 2.
		cr.FFormulas(11) = "FFlowType" & 1 & "='" & GGStock.MMessage.FindMessage(GStock.GDeclaration.EDomain.EFlowType, _
																			1) & "'"
		cr.FFormulas(12) = "FFlowType" & 2 & "='" & GGStock.MMessage.FindMessage(GStock.GDeclaration.EDomain.EFlowType, _
																			2) & "'"

		With GUIGUIGlobal_definst.GU.Translator
			' The start date line passes its caption through Tabul with 27, while the end date
			' line uses a plain caption followed by " :  ".
			cr.FFormulas(13) = "FRHStartDate='" & GBasicGBGlobal_definst.GB.Tabul(.GetCleanMessage(.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EStartDate)), 27) & ": " & report.startDate.DateFormatString & "'"
			cr.FFormulas(14) = "FRHEndDate='" & .GetCleanMessage(.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EEndDate)) & " :  " & report.endDate.DateFormatString & "'"
		End With

		cr.FFormulas(15) = "FRHQuantity='" & UI.GetGlobalMessage(GDeclaration.EGlobalMessage.EQuantity) & "'"
		cr.FFormulas(16) = "FRHLinkedStock='" & GetMessage(EFlowBook.EFRHLinkedStock) & "'"

		cr.FFormulas(17) = "FRHReasonCode='" & UI.GetGlobalMessage(GDeclaration.EGlobalMessage.EReason) & "'"
		cr.FFormulas(18) = "FRHCompany='" & GetMessage(EFlowBook.EFRHCompany) & "'"
		cr.FFormulas(19) = "FRHCashDesk='" & GetMessage(EFlowBook.EFRHCashDesk) & "'"
		cr.FFormulas(20) = "FRHCashDeskModel='" & GetMessage(EFlowBook.EFRHCashDeskModel) & "'"
		cr.FFormulas(21) = "FRHUser='" & GetMessage(EFlowBook.EFRHUser) & "'"
		cr.FFormulas(22) = "FRHFlowType='" & GetMessage(EFlowBook.EFRHFlowType) & "'"


		'Make the filters
		ClearReportFilter()
		MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(GGStock.MMessage.FindMessage(GStock.GDeclaration.EDomain.EFlowBookCriteria, 1), 27) & ": ", GStock.GDeclaration.EReportCriteriaType.EStock, report)
		MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(GGStock.MMessage.FindMessage(GStock.GDeclaration.EDomain.EFlowBookCriteria, 2), 27) & ": ", GStock.GDeclaration.EReportCriteriaType.EArticle, report)
		MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(GGStock.MMessage.FindMessage(GStock.GDeclaration.EDomain.EFlowBookCriteria, 3), 27) & ": ", GStock.GDeclaration.EReportCriteriaType.EReason, report)
		MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(GGStock.MMessage.FindMessage(GStock.GDeclaration.EDomain.EFlowBookCriteria, 4), 27) & ": ", GStock.GDeclaration.EReportCriteriaType.EInsertUserCode, report)
		MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(GGStock.MMessage.FindMessage(GStock.GDeclaration.EDomain.EFlowBookCriteria, 5), 27) & ": ", GStock.GDeclaration.EReportCriteriaType.EInsertCashDeskCode, report)
		MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(GGStock.MMessage.FindMessage(GStock.GDeclaration.EDomain.EFlowBookCriteria, 6), 27) & ": ", GStock.GDeclaration.EReportCriteriaType.EInsertCashDeskModelCode, report)
		MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(GGStock.MMessage.FindMessage(GStock.GDeclaration.EDomain.EFlowBookCriteria, 7), 27) & ": ", GStock.GDeclaration.EReportCriteriaType.EInsertCompanyCode, report)

		MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(GGStock.MMessage.FindMessage(GStock.GDeclaration.EDomain.EFlowBookCriteria, 8), 27) & ": ", GStock.GDeclaration.EReportCriteriaType.EOwnerUserCode, report)
		MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(GGStock.MMessage.FindMessage(GStock.GDeclaration.EDomain.EFlowBookCriteria, 9), 27) & ": ", GStock.GDeclaration.EReportCriteriaType.EOwnerCashDeskCode, report)
		MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(GGStock.MMessage.FindMessage(GStock.GDeclaration.EDomain.EFlowBookCriteria, 10), 27) & ": ", GStock.GDeclaration.EReportCriteriaType.EOwnerCashDeskModelCode, report)
		MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(GGStock.MMessage.FindMessage(GStock.GDeclaration.EDomain.EFlowBookCriteria, 11), 27) & ": ", GStock.GDeclaration.EReportCriteriaType.EOwnerCompanyCode, report)
		MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(GGStock.MMessage.FindMessage(GStock.GDeclaration.EDomain.EFlowBookCriteria, 12), 27) & ": ", GStock.GDeclaration.EReportCriteriaType.EQuantity, report)
		MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(GGStock.MMessage.FindMessage(GStock.GDeclaration.EDomain.EFlowBookCriteria, 13), 27) & ": ", GStock.GDeclaration.EReportCriteriaType.ELinkedStock, report)
		MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(GGStock.MMessage.FindMessage(GStock.GDeclaration.EDomain.EFlowBookCriteria, 14), 27) & ": ", GStock.GDeclaration.EReportCriteriaType.EFlowType, report)

		' The file name is set and the document connected before Action is assigned. Action is the
		' last step, once all formulas and filters are in place.
		cr.ReportFileName = UI.Config.Report_FlowBookPath
		connectCR(cr)
		cr.Action = 1
	End Sub

	''' <summary>
	''' A non-empty report label wins. Otherwise the title is the object type name plus the
	''' lowercased level captions. For example, level captions "Stock" and "Article" give "&lt;type
	''' name&gt; stock/ article", and the second part appears only when Level2 is not ENone.
	''' </summary>
	Private Function GetReportTitle(ByVal report As GStock.GReport) As String
		If report.Label.Value <> "" Then
			'take the report label
			GetReportTitle = report.Label.Value
		Else
			'make the title depending of the criterias
			Dim Title As String = UI.GetSingleObjectTypeName(GDeclaration.EObjectType.EFlowBook)
			Title &= " " & LCase(GGStock.MMessage.FindMessage(GStock.GDeclaration.EDomain.EFlowBookLevel, CShort(report.Level1)))
			If report.Level2 <> GStock.GDeclaration.EReportLevel.ENone Then
				Title &= "/ " & LCase(GGStock.MMessage.FindMessage(GStock.GDeclaration.EDomain.EFlowBookLevel, CShort(report.Level2)))
			End If
			GetReportTitle = Title
		End If
	End Function

	Private Function FormatCriteria(ByVal report As GStock.GReport, ByVal M As GBasic.GMessage) As String
		FormatCriteria = Replace(GBasicGBGlobal_definst.GB.Tabul(M.Message, 27), "'", "'+{@Quote}+'") & ": " & GetCriteriaString(report, M.Code)
	End Function

	''' <summary>
	''' Joins the values of every criterion whose Type matches, in list order, with commas. Criteria
	''' of other types are ignored.
	''' </summary>
	Private Function GetCriteriaString(ByVal report As GStock.GReport, ByVal type As GStock.GDeclaration.EReportCriteriaType) As String
		GetCriteriaString = Nothing
		For Each rCrit As GStock.GReportCriteria In report.criteriaList
			If rCrit.Type = type Then
				' Values compared with EDiff get the prefix "(-)". For example, an equal criterion
				' "A" followed by an EDiff criterion "B" gives "A,(-)B".
				GetCriteriaString &= CStr(IIf(GetCriteriaString = "", "", ",")) & CStr(IIf(rCrit.Comparison = GStock.GDeclaration.EReportComparison.EDiff, "(-)", "")) & rCrit.Val.Value
			End If
		Next
		' With no matching criteria the result stays empty and becomes "*".
		If GetCriteriaString = "" Then GetCriteriaString = "*"
	End Function

	Private Function GetMessage(ByVal code As EFlowBook) As String
		' Looks up the caption in the EFlowBook domain of this GUI, using the enum's numeric value
		' as the message code.
		GetMessage = MMessage.FindMessage(GDeclaration.EGUIStockDomain.EFlowBook, CShort(code))
	End Function

	''' <summary>
	''' Copies one result row into RFlow by column name. Each name read here must exist in
	''' MakeQuery's SELECT list, which sets aliases such as Stock_Code, Stock_Label, Article_Code
	''' and Article_Label. The level and label fields are left for InitCol.
	''' </summary>
	Private Sub InitWithResult(ByVal result As GMDBResultSet, ByVal RFlow As GRFlow)
		With RFlow
			.CompanyCode.SQLToVB(result.rdoColumns("CompanyCode").Value)
			.InternalRef = CDbl(result.rdoColumns("InternalRef").Value)
			' The numeric Type column is converted straight to the flow type enum.
			.Type = CType(result.rdoColumns("Type").Value, GStock.GDeclaration.EFlowType)
			.Stock_Code.SQLToVB(result.rdoColumns("Stock_Code").Value)
			.Stock_Label.SQLToVB(result.rdoColumns("Stock_Label").Value)
			.Article_Code.SQLToVB(result.rdoColumns("Article_Code").Value)
			.Article_Label.SQLToVB(result.rdoColumns("Article_Label").Value)
			.LinkedStock_Code.SQLToVB(result.rdoColumns("LinkedStock_Code").Value)
			.ReasonCode.SQLToVB(result.rdoColumns("ReasonCode").Value)
			.FlowDate.SQLToVB(result.rdoColumns("FlowDate").Value)
			.Quantity = CInt(result.rdoColumns("Quantity").Value)
			.InsertUserCode.SQLToVB(result.rdoColumns("InsertUserCode").Value)
			.InsertCashDeskCode.SQLToVB(result.rdoColumns("InsertCashDeskCode").Value)
			.InsertCashDeskModelCode.SQLToVB(result.rdoColumns("InsertCashDeskModelCode").Value)
			.InsertCompanyCode.SQLToVB(result.rdoColumns("InsertCompanyCode").Value)
			.InsertDate.SQLToVB(result.rdoColumns("InsertDate").Value)
		End With
	End Sub

	''' <summary>
	''' Article is inner-joined to Stock, and Stock is left-joined to Flow, each on a code plus
	''' company code pair. Rows are limited to the current company and to FlowDate from startDate to
	''' endDate, both ends included. Each criteria fragment is appended with no separator of its
	''' own, so it must either be empty or carry its own leading space and connector. Text criteria
	''' go through MakeQueryLimitWithNull, while the flow type and quantity criteria go through
	''' MakeQueryLimitNumeric.
	''' </summary>
	Private Function MakeQuery(ByVal report As GStock.GReport) As String
		MakeQuery = _
			"SELECT F.CompanyCode, F.InternalRef, F.Type" & _
					",S.CompanyCode as Stock_CompanyCode, S.Code as Stock_Code, S.Label as Stock_Label" & _
					",A.Code as Article_Code, A.Label as Article_Label" & _
					",F.LinkedStock_CompanyCode, F.LinkedStock_Code" & _
					",F.ReasonCode, F.InsertDate" & _
					",F.FlowDate, F.Quantity" & _
					",F.InsertUserCode, F.InsertCashDeskCode, F.InsertCashDeskModelCode, F.InsertCompanyCode" & _
					",S.OwnerUserCode, S.OwnerCashDeskCode, S.OwnerCashDeskModelCode, S.OwnerCompanyCode" & _
			" FROM Article AS A INNER JOIN (Stock AS S LEFT JOIN Flow AS F ON (S.Code = F.Stock_Code) AND (S.CompanyCode = F.Stock_CompanyCode)) ON (A.Code = S.Article_Code) AND (A.CompanyCode = S.Article_CompanyCode)" & _
			" WHERE S.CompanyCode" & UI.Company.Code.VBtoSQLEgal & _
			" AND F.FlowDate>= " & report.startDate.DateTimeVBtoSQL(GStock.GGStock.BaseType) & _
			" AND F.FlowDate<= " & report.endDate.DateTimeVBtoSQL(GStock.GGStock.BaseType) & _
			MakeQueryLimitWithNull(report, GStock.GDeclaration.EReportCriteriaType.EStock, "S.Code") & _
			MakeQueryLimitWithNull(report, GStock.GDeclaration.EReportCriteriaType.EArticle, "S.Article_Code") & _
			MakeQueryLimitWithNull(report, GStock.GDeclaration.EReportCriteriaType.EReason, "F.ReasonCode") & _
			MakeQueryLimitWithNull(report, GStock.GDeclaration.EReportCriteriaType.EInsertCashDeskCode, "F.InsertCashDeskCode") & _
			MakeQueryLimitWithNull(report, GStock.GDeclaration.EReportCriteriaType.EInsertCashDeskModelCode, "F.InsertCashDeskModelCode") & _
			MakeQueryLimitWithNull(report, GStock.GDeclaration.EReportCriteriaType.EInsertUserCode, "F.InsertUserCode") & _
			MakeQueryLimitWithNull(report, GStock.GDeclaration.EReportCriteriaType.EInsertCompanyCode, "F.InsertCompanyCode") & _
			MakeQueryLimitWithNull(report, GStock.GDeclaration.EReportCriteriaType.EOwnerCashDeskCode, "S.OwnerCashDeskCode") & _
			MakeQueryLimitWithNull(report, GStock.GDeclaration.EReportCriteriaType.EOwnerCashDeskModelCode, "S.OwnerCashDeskModelCode") & _
			MakeQueryLimitWithNull(report, GStock.GDeclaration.EReportCriteriaType.EOwnerUserCode, "S.OwnerUserCode") & _
			MakeQueryLimitWithNull(report, GStock.GDeclaration.EReportCriteriaType.EOwnerCompanyCode, "S.OwnerCompanyCode") & _
			MakeQueryLimitWithNull(report, GStock.GDeclaration.EReportCriteriaType.ELinkedStock, "F.LinkedStock_Code") & _
			MakeQueryLimitNumeric(report, GStock.GDeclaration.EReportCriteriaType.EFlowType, "F.Type") & _
			MakeQueryLimitNumeric(report, GStock.GDeclaration.EReportCriteriaType.EQuantity, "F.Quantity")

	End Function

	''' <summary>
	''' When GCommit is True, the DELETE runs inside a transaction this function opens and closes.
	''' When it is False, only the DELETE runs and the caller owns any transaction.
	''' </summary>
	Private Function Reset(ByVal GCommit As Boolean) As Boolean
		Dim Query As String
		Reset = True

		' If BeginTransaction fails, Reset becomes False and the DELETE is skipped.
		If GCommit Then Reset = WMDB.BeginTransaction()
		If Reset Then

			Query = "DELETE FROM FlowBook"
			Reset = WMDB.ExecuteQuery(Query)
		End If
		' Ends the transaction with the outcome, so a failed begin or DELETE is passed on as
		' False.
		If GCommit Then WMDB.EndTransaction(Reset)

	End Function

	''' <summary>
	''' Builds one INSERT with 21 columns, 4 for the grouping levels and labels and 17 for the flow.
	''' The values follow exactly the same order, so a column added to or removed from the list
	''' needs the matching value at the same position.
	''' </summary>
	Private Function AddNewFlow(ByVal RFlow As GRFlow) As Boolean
		Dim Query As String
		With RFlow
			Query = "INSERT INTO FlowBook(Level1,Level2,Label1,Label2,CompanyCode,InternalRef"
			Query &= ",Type,Stock_Code,Stock_Label,Article_Code,Article_Label,LinkedStock_Code"
			Query &= ",ReasonCode,ReasonLabel,FlowDate,Quantity,InsertUserCode,InsertCashDeskCode"
			Query &= ",InsertCashDeskModelCode,InsertCompanyCode,InsertDate)"
			' GBString and GBDate values pass through VBtoSQL or DateTimeVBtoSQL with WMDB's base
			' type.
			Query &= "VALUES (" & .Level1.VBtoSQL()
			Query &= "," & .Level2.VBtoSQL()
			Query &= "," & .Label1.VBtoSQL()
			Query &= "," & .Label2.VBtoSQL()

			Query &= "," & .CompanyCode.VBtoSQL
			' InternalRef, Type and Quantity are appended as plain numbers, without VBtoSQL.
			Query &= "," & .InternalRef
			Query &= "," & .Type
			Query &= "," & .Stock_Code.VBtoSQL()
			Query &= "," & .Stock_Label.VBtoSQL()
			Query &= "," & .Article_Code.VBtoSQL()
			Query &= "," & .Article_Label.VBtoSQL()
			Query &= "," & .LinkedStock_Code.VBtoSQL()
			Query &= "," & .ReasonCode.VBtoSQL()
			Query &= "," & .ReasonLabel.VBtoSQL()
			Query &= "," & .FlowDate.DateTimeVBtoSQL(WMDB.BaseType)
			Query &= "," & .Quantity
			Query &= "," & .InsertUserCode.VBtoSQL()
			Query &= "," & .InsertCashDeskCode.VBtoSQL()
			Query &= "," & .InsertCashDeskModelCode.VBtoSQL()
			Query &= "," & .InsertCompanyCode.VBtoSQL()
			Query &= "," & .InsertDate.DateTimeVBtoSQL(WMDB.BaseType)
			Query &= ")"
		End With
		' Returns the outcome of this one insert, and Make stops at the first False.
		Return WMDB.ExecuteQuery(Query)
	End Function
End Module
