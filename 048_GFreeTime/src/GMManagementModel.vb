' Reads and writes management-model rows for a company and card type, together with their linked
' contract price groups, and prints them through a report. Each model is identified by
' CompanyCode, CardType and Code. The write methods run the model statement first and then the
' link statements. The read methods fill a GManagementModel from one result row through
' InitManagementModel, then load its links with GetAllContractPriceGroup. Each write takes a
' GCommit flag: when True the method opens and ends its own transaction on MDB, and the link
' helpers are called with False so they join that transaction.
Option Strict Off
Option Explicit On
Public Class GMManagementModel
	
	''' <summary>
	''' Names for report formula slots; EREdit gives slot 0, which carries the heading text with the
	''' time of printing.
	''' </summary>
	Private Enum EReport
		EREdit = 0
		EFGH1FirstTicket
		EFGH1Insurance
		EFGH1Privilege
		EFGH2PriceGrp
	End Enum
	
	''' <summary>
	''' Opens the management-model report in a maximized window, passing the card type text and the
	''' company code as the first two report parameters. The report file comes from the
	''' ManagementModel entry of the Report section of Config, appended to GB.G7Path, and formulas 0
	''' to 6 hand the report its translated labels.
	''' </summary>
	Public Sub PrintAllManagementModels(ByVal paramCompany As String, ByVal ParamType As String)
		
		Dim RptSource As String = ""
		
		Dim bOK As Boolean
		Dim Report As New GUI.GReportDoc
		
		Call Report.Reset()
		
		Report.ParameterFields(0) = ParamType
		Report.ParameterFields(1) = paramCompany
		
		Report.WindowState = System.Windows.Forms.FormWindowState.Maximized
		Report.Destination = GUI.GReportViewer.DestinationEnum.crptToWindow
		Report.WindowTitle = GGlobal.GFREETIME_I.GetCardTypeName
		Report.ReportTitle = GGlobal.GFREETIME_I.GetCardTypeName
		' The heading formula joins message (1,0) with Now, so the report shows when it was
		' printed; each label is passed through GB.VBtoCR and then enclosed in single quotes as a
		' formula string.
		Report.FFormulas(EReport.EREdit) = "FRHNow='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(1, 0)) & " " & Now & "'"
		
		Report.FFormulas(1) = "FYes='" & GBasicGBGlobal_definst.GB.VBtoCR(GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGlobalYes))) & "'"
		Report.FFormulas(2) = "FNo='" & GBasicGBGlobal_definst.GB.VBtoCR(GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGlobalNo))) & "'"
		Report.FFormulas(3) = "FGH1FirstTicket='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(1, 1)) & "'"
		Report.FFormulas(4) = "FGH1Insurance='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(1, 2)) & "'"
		Report.FFormulas(5) = "FGH1Privilege='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(1, 3)) & "'"
		Report.FFormulas(6) = "FGH2PriceGrp='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(1, 4)) & "'"
		
		bOK = Config.ReadString("Report", "ManagementModel", "", RptSource, False)
		Report.ReportFileName = GBasicGBGlobal_definst.GB.G7Path & "\" & RptSource
		' Connect is assigned once for the report itself, using GFREETIME_I.DSN, and again after
		' each SubreportToChange name, using GD.DSN; the subreports PrivilegedPriceGroup,
		' PRICEGROUP and Company follow that name-then-Connect pattern in turn.
		Report.Connect = "DSN=" & GFREETIME_I.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
		Report.SubreportToChange = "PrivilegedPriceGroup"
		Report.Connect = "DSN=" & GDataGDGlobal_definst.GD.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
		Report.SubreportToChange = "PRICEGROUP"
		Report.Connect = "DSN=" & GDataGDGlobal_definst.GD.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
		Report.SubreportToChange = "Company" ' Company Subreport
		Report.Connect = "DSN=" & GDataGDGlobal_definst.GD.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
		Report.Action = 1
	End Sub
	
	''' <summary>
	''' Inserts one ManagementModel row from the object's fields, including InsertDate and
	''' UpdateDate as the caller supplied them, then one ContractPriceGroup row per entry in
	''' ContractPriceGroups. Once a step fails, the later steps are skipped and False is returned.
	''' </summary>
	Public Function AddNew(ByVal ManagementModel As GManagementModel, ByVal GCommit As Boolean) As Boolean
		
		Dim bOK As Boolean
		Dim sSQL As String
		
		bOK = True
		
		sSQL = "INSERT INTO ManagementModel (CompanyCode,CardType,Code,Label"
		sSQL = sSQL & ", PrivilegedPriceGroup"
		sSQL = sSQL & ", DayTicketCode, HalfDayTicketCode, NightTicketCode"
		sSQL = sSQL & ", InsuranceTicketCode, GuaranteeTicketCode"
		sSQL = sSQL & ", AddOnTicketCode, RepaymentTicketCode, LastYearPriceGroupCode"
		sSQL = sSQL & ", FirstTicketCode, Insurance, InsertDate,UpdateDate)"
		sSQL = sSQL & " VALUES (" & ManagementModel.CompanyCode.VBtoSQL
		' CardType is concatenated as a bare number, while text fields go through VBtoSQL and
		' Insurance and the dates are formatted for MDB.BaseType.
		sSQL = sSQL & "," & ManagementModel.CardType
		sSQL = sSQL & "," & ManagementModel.Code.VBtoSQL
		sSQL = sSQL & "," & ManagementModel.Label.VBtoSQL
		sSQL = sSQL & "," & ManagementModel.PrivilegedPriceGroup.VBtoSQL
		sSQL = sSQL & "," & ManagementModel.DayTicketCode.VBtoSQL
		sSQL = sSQL & "," & ManagementModel.HalfDayTicketCode.VBtoSQL
		sSQL = sSQL & "," & ManagementModel.NightTicketCode.VBtoSQL
		sSQL = sSQL & "," & ManagementModel.InsuranceTicketCode.VBtoSQL
		sSQL = sSQL & "," & ManagementModel.GuaranteeTicketCode.VBtoSQL
		sSQL = sSQL & "," & ManagementModel.AddOnTicketCode.VBtoSQL
		sSQL = sSQL & "," & ManagementModel.RepaymentTicketCode.VBtoSQL
		sSQL = sSQL & "," & ManagementModel.LastYearPriceGroupCode.VBtoSQL
		sSQL = sSQL & "," & ManagementModel.FirstTicketCode.VBtoSQL
		sSQL = sSQL & "," & ManagementModel.Insurance.VBtoSQL(MDB.BaseType)
		sSQL = sSQL & "," & ManagementModel.InsertDate.DateTimeVBtoSQL(MDB.BaseType)
		sSQL = sSQL & "," & ManagementModel.UpdateDate.DateTimeVBtoSQL(MDB.BaseType)
		sSQL = sSQL & ")"
		
		'Begin a new transaction
		If GCommit Then 
			bOK = MDB.BeginTransaction
		End If
		'Execute the SQL command
		If bOK Then 
			bOK = MDB.ExecuteQuery(sSQL)
		End If
		
		' This error record covers a failed BeginTransaction as well as a failed INSERT, since
		' both leave bOK False here.
		If Not bOK Then 
			GBCard.GCardComponent.Error.Class = "GMManagementModel"
			GBCard.GCardComponent.Error.Method = "AddNewManagementModel"
			GBCard.GCardComponent.Error.Info = ManagementModel.CompanyCode.Value & " " & ManagementModel.Code.Value
		End If
		
		If bOK Then 
			' Passing False makes the link inserts run inside this method's transaction, or inside
			' the caller's when GCommit is False, so the model row and its links end in the same
			' transaction.
			bOK = AddAllContractPriceGroup(ManagementModel, False)
		End If
		
		'End the transaction
		If GCommit Then 
			' EndTransaction receives the combined outcome of all steps, and is only called when
			' this method began the transaction.
			MDB.EndTransaction(bOK)
		End If
		
		AddNew = bOK
		
	End Function
	
	''' <summary>
	''' Rewrites Label, Insurance and the ticket and price-group code columns of the row matched by
	''' CompanyCode, CardType and Code, then replaces the price-group links. The key columns and the
	''' two date columns are not changed.
	''' </summary>
	Public Function Update(ByVal ManagementModel As GManagementModel, ByVal GCommit As Boolean) As Boolean
		
		Dim bOK As Boolean
		Dim sSQL As String
		
		bOK = True
		
		sSQL = "UPDATE ManagementModel SET"
		sSQL = sSQL & " Label=" & ManagementModel.Label.VBtoSQL
		sSQL = sSQL & ", PrivilegedPriceGroup=" & ManagementModel.PrivilegedPriceGroup.VBtoSQL
		sSQL = sSQL & ", FirstTicketCode=" & ManagementModel.FirstTicketCode.VBtoSQL
		sSQL = sSQL & ", Insurance=" & ManagementModel.Insurance.VBtoSQL(MDB.BaseType)
		
		sSQL = sSQL & ", DayTicketCode=" & ManagementModel.DayTicketCode.VBtoSQL
		sSQL = sSQL & ", HalfDayTicketCode=" & ManagementModel.HalfDayTicketCode.VBtoSQL
		sSQL = sSQL & ", NightTicketCode=" & ManagementModel.NightTicketCode.VBtoSQL
		sSQL = sSQL & ", InsuranceTicketCode=" & ManagementModel.InsuranceTicketCode.VBtoSQL
		sSQL = sSQL & ", GuaranteeTicketCode=" & ManagementModel.GuaranteeTicketCode.VBtoSQL
		sSQL = sSQL & ", AddOnTicketCode=" & ManagementModel.AddOnTicketCode.VBtoSQL
		sSQL = sSQL & ", RepaymentTicketCode=" & ManagementModel.RepaymentTicketCode.VBtoSQL
		sSQL = sSQL & ", LastYearPriceGroupCode=" & ManagementModel.LastYearPriceGroupCode.VBtoSQL
		
		' VBtoSQLEgal supplies the comparison as well as the value, since no operator is written
		' after CompanyCode and Code; CardType gets an explicit equals sign because it is a plain
		' number.
		sSQL = sSQL & " WHERE CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
		sSQL = sSQL & " AND CardType = " & ManagementModel.CardType
		sSQL = sSQL & " AND Code" & ManagementModel.Code.VBtoSQLEgal
		
		'Begin a new transaction
		If GCommit Then 
			bOK = MDB.BeginTransaction
		End If
		'Execute the SQL command
		If bOK Then 
			bOK = MDB.ExecuteQuery(sSQL)
		End If
		
		If Not bOK Then 
			GBCard.GCardComponent.Error.Class = "GMManagementModel"
			GBCard.GCardComponent.Error.Method = "UpdateManagementModel"
			GBCard.GCardComponent.Error.Info = ManagementModel.CompanyCode.Value & " " & ManagementModel.Code.Value
		End If
		If bOK Then 
			' Deleting all links and then inserting the collection makes the stored links match
			' the in-memory ContractPriceGroups: an entry removed from the collection disappears
			' from the table, and an empty collection leaves no links.
			bOK = DeleteAllContractPriceGroup(ManagementModel, False)
		End If
		If bOK Then 
			bOK = AddAllContractPriceGroup(ManagementModel, False)
		End If
		
		'End the transaction
		If GCommit Then 
			MDB.EndTransaction(bOK)
		End If
		
		Update = bOK
		
	End Function
	
	''' <summary>
	''' Removes the model row and its ContractPriceGroup links for the given key, all in one
	''' transaction when GCommit is True.
	''' </summary>
	Public Function Delete(ByVal ManagementModel As GManagementModel, ByVal GCommit As Boolean) As Boolean
		
		Dim bOK As Boolean
		Dim sSQL As String
		
		bOK = True
		' The price group links are removed first. When GCommit is set, this runs in the same
		' transaction as the model row.
		'Begin a new transaction
		If GCommit Then 
			bOK = MDB.BeginTransaction
		End If
		If bOK Then 
			bOK = DeleteAllContractPriceGroup(ManagementModel, False)
		End If
		'Delete ManagementModel
		If bOK Then 
			sSQL = " DELETE FROM ManagementModel "
			sSQL = sSQL & " WHERE CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
			sSQL = sSQL & " AND CardType = " & ManagementModel.CardType
			sSQL = sSQL & " AND Code" & ManagementModel.Code.VBtoSQLEgal
			If bOK Then 
				bOK = MDB.ExecuteQuery(sSQL)
			End If
			If Not bOK Then 
				GBCard.GCardComponent.Error.Class = "GMManagementModel"
				GBCard.GCardComponent.Error.Method = "DeleteManagementModel"
				GBCard.GCardComponent.Error.Info = ManagementModel.CompanyCode.Value & " " & ManagementModel.Code.Value
			End If
			If bOK Then 
				bOK = DeleteAllContractPriceGroup(ManagementModel, False)
			End If
		End If
		'End the transaction
		If GCommit Then
			MDB.EndTransaction(bOK)
		End If
		
		Delete = bOK
		
	End Function
	
	''' <summary>
	''' Loads the model with the given key into a new GManagementModel, then fills its
	''' ContractPriceGroups. Exactly one row must match. When no row matches, or the query fails, it
	''' returns False and the ByRef argument is not replaced.
	''' </summary>
	Public Function FindManagementModel(ByVal CompanyCode As GBasic.GBString, ByVal CardType As Byte, ByVal Code As GBasic.GBString, ByRef ManagementModel As GManagementModel) As Boolean
		
		Dim sSQL As String
		Dim bOK As Boolean
		Dim nBRow As Integer
		Dim rdoResultSet_Renamed As GBasic.GMDBResultSet
		
		sSQL = "SELECT CompanyCode,CardType,Code,Label,PrivilegedPriceGroup,FirstTicketCode"
		sSQL = sSQL & ", DayTicketCode, HalfDayTicketCode, NightTicketCode"
		sSQL = sSQL & ", GuaranteeTicketCode, InsuranceTicketCode"
		sSQL = sSQL & ", AddOnTicketCode, RepaymentTicketCode, LastYearPriceGroupCode"
		sSQL = sSQL & ", Insurance,InsertDate,UpdateDate"
		sSQL = sSQL & " FROM ManagementModel"
		
		sSQL = sSQL & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
		sSQL = sSQL & " AND CardType=" & CardType
		sSQL = sSQL & " AND Code" & Code.VBtoSQLEgal
		
		bOK = MDB.ExecuteQueryWithResult(sSQL, rdoResultSet_Renamed, nBRow)
		
		If bOK And nBRow = 1 Then 
			ManagementModel = New GManagementModel
			Call InitManagementModel(rdoResultSet_Renamed, ManagementModel)
		Else
			bOK = False
		End If
		
		If bOK Then 
			bOK = GetAllContractPriceGroup(ManagementModel)
		End If
		
		FindManagementModel = bOK
		
	End Function
	
	''' <summary>
	''' Same lookup as FindManagementModel, but matched on FirstTicketCode instead of Code. If two
	''' models of the company and card type share that first ticket, nBRow is 2 and the method
	''' returns False rather than picking one.
	''' </summary>
	Public Function FindManagementModelFromTicket(ByVal CompanyCode As GBasic.GBString, ByVal CardType As Byte, ByVal FirstTicketCode As GBasic.GBString, ByRef ManagementModel As GManagementModel) As Boolean
		
		Dim sSQL As String
		Dim bOK As Boolean
		Dim nBRow As Integer
		Dim rdoResultSet_Renamed As GBasic.GMDBResultSet
		
		sSQL = "SELECT CompanyCode,CardType,Code,Label,PrivilegedPriceGroup,FirstTicketCode"
		sSQL = sSQL & ", DayTicketCode, HalfDayTicketCode, NightTicketCode"
		sSQL = sSQL & ", GuaranteeTicketCode, InsuranceTicketCode"
		sSQL = sSQL & ", AddOnTicketCode, RepaymentTicketCode, LastYearPriceGroupCode"
		sSQL = sSQL & ", Insurance,InsertDate,UpdateDate"
		sSQL = sSQL & " FROM ManagementModel"
		
		sSQL = sSQL & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
		sSQL = sSQL & " AND CardType=" & CardType
		sSQL = sSQL & " AND FirstTicketCode" & FirstTicketCode.VBtoSQLEgal
		
		bOK = MDB.ExecuteQueryWithResult(sSQL, rdoResultSet_Renamed, nBRow)
		
		If bOK And nBRow = 1 Then 
			ManagementModel = New GManagementModel
			Call InitManagementModel(rdoResultSet_Renamed, ManagementModel)
		Else
			bOK = False
		End If
		
		If bOK Then 
			bOK = GetAllContractPriceGroup(ManagementModel)
		End If
		
		FindManagementModelFromTicket = bOK
		
	End Function
	
	''' <summary>
	''' Copies one result row into the object; text fields go through SQLToVB, while CardType,
	''' Insurance and the two dates are assigned directly. ContractPriceGroups is not touched here,
	''' so each caller loads it afterwards.
	''' </summary>
	Private Sub InitManagementModel(ByVal myResult As GBasic.GMDBResultSet, ByRef ManagementModel As GManagementModel)
		
		ManagementModel.CompanyCode.SQLToVB(myResult.rdoColumns("CompanyCode").Value)
		ManagementModel.CardType = myResult.rdoColumns("CardType").Value
		ManagementModel.Code.SQLToVB(myResult.rdoColumns("Code").Value)
		ManagementModel.Label.SQLToVB(myResult.rdoColumns("Label").Value)
		ManagementModel.PrivilegedPriceGroup.SQLToVB(myResult.rdoColumns("PrivilegedPriceGroup").Value)
		ManagementModel.FirstTicketCode.SQLToVB(myResult.rdoColumns("FirstTicketCode").Value)
		ManagementModel.Insurance.Value = myResult.rdoColumns("Insurance").Value
		ManagementModel.InsertDate.Value = myResult.rdoColumns("InsertDate").Value
		ManagementModel.UpdateDate.Value = myResult.rdoColumns("UpdateDate").Value
		
		ManagementModel.DayTicketCode.SQLToVB(myResult.rdoColumns("DayTicketCode").Value)
		ManagementModel.HalfDayTicketCode.SQLToVB(myResult.rdoColumns("HalfDayTicketCode").Value)
		ManagementModel.NightTicketCode.SQLToVB(myResult.rdoColumns("NightTicketCode").Value)
		ManagementModel.InsuranceTicketCode.SQLToVB(myResult.rdoColumns("InsuranceTicketCode").Value)
		ManagementModel.GuaranteeTicketCode.SQLToVB(myResult.rdoColumns("GuaranteeTicketCode").Value)
		ManagementModel.AddOnTicketCode.SQLToVB(myResult.rdoColumns("AddOnTicketCode").Value)
		ManagementModel.RepaymentTicketCode.SQLToVB(myResult.rdoColumns("RepaymentTicketCode").Value)
		ManagementModel.LastYearPriceGroupCode.SQLToVB(myResult.rdoColumns("LastYearPriceGroupCode").Value)
		
	End Sub
	
	''' <summary>
	''' Returns True for any model and card; neither argument is read.
	''' </summary>
	Public Function IsEnabled(ByVal ManagementModel As GManagementModel, ByVal Card As GType) As Boolean
		
		Dim bOK As Boolean
		bOK = True
		
		IsEnabled = bOK
		
	End Function
	
	''' <summary>
	''' Inserts one link row per entry of ManagementModel.ContractPriceGroups, each carrying the
	''' model key plus the entry's PriceGroup_CompanyCode and PriceGroup_Code. It stops at the first
	''' failed insert and records that entry in the error. An empty collection runs no SQL and
	''' returns True unless BeginTransaction failed.
	''' </summary>
	Private Function AddAllContractPriceGroup(ByVal ManagementModel As GManagementModel, ByVal GCommit As Boolean) As Boolean
		
		Dim ContractPriceGroup As GContractPriceGroup
		Dim bOK As Boolean
		Dim sSQL As String
		
		bOK = True
		
		If GCommit Then 
			bOK = MDB.BeginTransaction
		End If
		
		For	Each ContractPriceGroup In ManagementModel.ContractPriceGroups
			sSQL = "INSERT INTO ContractPriceGroup (CompanyCode,CardType,Code,PriceGroup_CompanyCode,PriceGroup_Code)"
			sSQL = sSQL & " VALUES (" & ManagementModel.CompanyCode.VBtoSQL
			sSQL = sSQL & "," & ManagementModel.CardType
			sSQL = sSQL & "," & ManagementModel.Code.VBtoSQL
			sSQL = sSQL & "," & ContractPriceGroup.PriceGroup_CompanyCode.VBtoSQL
			sSQL = sSQL & "," & ContractPriceGroup.PriceGroup_Code.VBtoSQL
			sSQL = sSQL & ")"
			
			' Guarding on bOK means a failed BeginTransaction skips the insert, and the lines
			' below then record the error against the first entry.
			If bOK Then bOK = MDB.ExecuteQuery(sSQL)
			
			If Not bOK Then
				GBCard.GCardComponent.Error.Class = "GMManagementModel"
				GBCard.GCardComponent.Error.Method = "AddNewContractPriceGroup"
				GBCard.GCardComponent.Error.Info = ContractPriceGroup.PriceGroup_CompanyCode.Value & " " & ContractPriceGroup.PriceGroup_Code.Value
				Exit For
			End If
		Next ContractPriceGroup
		
		If GCommit Then
			MDB.EndTransaction(bOK)
		End If
		
		AddAllContractPriceGroup = bOK
		
	End Function
	
	''' <summary>
	''' Removes every link row for the model key with a single DELETE; the collection on the object
	''' is left unchanged.
	''' </summary>
	Private Function DeleteAllContractPriceGroup(ByVal ManagementModel As GManagementModel, ByVal GCommit As Boolean) As Boolean
		
		Dim bOK As Boolean
		Dim sSQL As String
		
		bOK = True
		
		If GCommit Then 
			bOK = MDB.BeginTransaction
		End If
		
		If bOK Then 
			sSQL = "DELETE FROM ContractPriceGroup"
			sSQL = sSQL & " WHERE CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
			sSQL = sSQL & " AND CardType=" & ManagementModel.CardType
			sSQL = sSQL & " AND Code" & ManagementModel.Code.VBtoSQLEgal
			bOK = MDB.ExecuteQuery(sSQL)
		End If
		
		If GCommit Then
			MDB.EndTransaction(bOK)
		End If
		
		DeleteAllContractPriceGroup = bOK
		
	End Function
	
	''' <summary>
	''' Rebuilds ManagementModel.ContractPriceGroups from the table. The collection is replaced
	''' before the query runs, so after a failed query the model holds an empty collection rather
	''' than its old links.
	''' </summary>
	Public Function GetAllContractPriceGroup(ByRef ManagementModel As GManagementModel) As Boolean
		
		Dim bOK As Boolean
		Dim sSQL As String
		Dim rdoResultSet_Renamed As GBasic.GMDBResultSet
		Dim ContractPriceGroup As GContractPriceGroup
		
		bOK = True
		
		ManagementModel.ContractPriceGroups = New Collection
		
		sSQL = "SELECT CompanyCode,CardType,Code,PriceGroup_CompanyCode,PriceGroup_Code"
		sSQL = sSQL & " FROM ContractPriceGroup"
		sSQL = sSQL & " WHERE CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
		sSQL = sSQL & " AND CardType=" & ManagementModel.CardType
		sSQL = sSQL & " AND Code" & ManagementModel.Code.VBtoSQLEgal
		sSQL = sSQL & " ORDER BY PriceGroup_Code"
		
		bOK = MDB.ExecuteQueryWithResultNoNbr(sSQL, rdoResultSet_Renamed)
		
		If bOK Then
			Do While Not rdoResultSet_Renamed.EOF
				' Only the two PriceGroup columns are copied; the model key columns in the SELECT
				' are not read. A row with PriceGroup_CompanyCode 01 and PriceGroup_Code P5 is
				' stored under the key 01|P5, and a Visual Basic Collection raises an error if the
				' same key is added twice.
				ContractPriceGroup = New GContractPriceGroup
				With ContractPriceGroup
					.PriceGroup_CompanyCode.SQLToVB(rdoResultSet_Renamed.rdoColumns("PriceGroup_CompanyCode").Value)
					.PriceGroup_Code.SQLToVB(rdoResultSet_Renamed.rdoColumns("PriceGroup_Code").Value)
				End With
				' The entries are keyed by PriceGroup_CompanyCode and PriceGroup_Code, so the same
				' code linked in two companies gives two entries. Entries are stored in
				' PriceGroup_Code order.
				ManagementModel.ContractPriceGroups.Add(ContractPriceGroup, ContractPriceGroup.PriceGroup_CompanyCode.Value & "|" & ContractPriceGroup.PriceGroup_Code.Value)
				rdoResultSet_Renamed.MoveNext()
			Loop 
		End If
		
		GetAllContractPriceGroup = bOK
		
	End Function
	
	''' <summary>
	''' Appends each model of the company and card type to the caller's ManagementModels, which must
	''' already exist, then loads the links of every item in that collection. Items that were
	''' already in the collection are kept and get their links reloaded too. Zero matching rows
	''' returns False.
	''' </summary>
	Public Function GetAllManagementModel(ByVal CompanyCode As GBasic.GBString, ByVal CardType As Byte, ByRef ManagementModels As Collection) As Boolean
		
		Dim bOK As Boolean
		Dim sSQL As String
		Dim nBRow As Integer
		Dim rdoResultSet_Renamed As GBasic.GMDBResultSet
		Dim ManagementModel As New GManagementModel
		
		sSQL = "SELECT CompanyCode,CardType,Code,Label,PrivilegedPriceGroup,FirstTicketCode"
		sSQL = sSQL & ", DayTicketCode, HalfDayTicketCode, NightTicketCode"
		sSQL = sSQL & ", InsuranceTicketCode, GuaranteeTicketCode"
		sSQL = sSQL & ", AddOnTicketCode, RepaymentTicketCode, LastYearPriceGroupCode"
		sSQL = sSQL & ", Insurance,InsertDate,UpdateDate"
		sSQL = sSQL & " FROM ManagementModel"
		
		sSQL = sSQL & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
		sSQL = sSQL & " AND CardType=" & CardType
		
		bOK = MDB.ExecuteQueryWithResult(sSQL, rdoResultSet_Renamed, nBRow)
		
		If bOK And nBRow > 0 Then
			Do While Not rdoResultSet_Renamed.EOF
				Call InitManagementModel(rdoResultSet_Renamed, ManagementModel)
				ManagementModels.Add(ManagementModel)
				' Creating a fresh object after each Add keeps the collection entries distinct;
				' reusing one instance would make every entry hold the last row.
				ManagementModel = New GManagementModel
				rdoResultSet_Renamed.MoveNext()
			Loop 
		Else
			bOK = False
			rdoResultSet_Renamed.Close()
		End If
		
		If bOK Then
			For	Each ManagementModel In ManagementModels
				' Stops at the first model whose links fail to load; the models already added stay
				' in the collection.
				bOK = GetAllContractPriceGroup(ManagementModel)
				If Not bOK Then Exit For
			Next ManagementModel
		End If
		
		GetAllManagementModel = bOK
		
	End Function
End Class
