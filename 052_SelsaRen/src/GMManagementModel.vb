' Stores management models and their age sections in the ManagementModel and AgeSectionModel
' tables using SQL strings built from field values, and prints the model report. Each write method
' builds its statement and, when GCommit is True, runs it inside its own transaction. On failure
' it records the class, method and key in the shared card-component error object. Reads turn rows
' into objects through InitManagementModel and InitAgeSectionModel. FindFirstAgeSectionModel opens
' a result set held in AgeSectionResult, which FindNextAgeSectionModel then walks, so the two must
' be called in that order; GetSaleParameter uses the holder's age at the start of validity to fill
' a sale parameter's price groups and customer type.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

<System.Runtime.InteropServices.ProgId("GMManagementModel_NET.GMManagementModel")> Public Class GMManagementModel
	
	''' <summary>
	''' Opened by FindFirstAgeSectionModel and advanced by FindNextAgeSectionModel, this result set
	''' stays open between those calls. It is closed only when the first search reports no rows or
	''' the cursor reaches EOF.
	''' </summary>
	Dim AgeSectionResult As GBasic.GMDBResultSet
	'Variables internes
	Private Enum EReport
		EREdit = 0
		ERFGH1Privilege = 1
		ERFGH2AgeSection = 2
		ERFGH2PriceGroup = 3
		ERFGH2CustomerType = 4
		ERFAge = 5
	End Enum
	
	Private Enum Error_
		EFindFirstAgeSectionModel = 0
	End Enum
	
	''' <summary>
	''' Inserts one ManagementModel row with every column, formatting both dates for the connected
	''' database type. With GCommit True, EndTransaction receives the outcome. With GCommit False,
	''' no transaction is started or ended here, so the caller owns it. Returns False and fills the
	''' error object if either the transaction start or the insert fails.
	''' </summary>
	Public Function AddNew(ByRef ManagementModel As GManagementModel, ByRef GCommit As Boolean) As Boolean
		Dim SQLQuery As String
		Dim bSuccess As Boolean
		
		bSuccess = True
		
		SQLQuery = "INSERT INTO ManagementModel (CompanyCode,CardType,Code,Label,"
		SQLQuery = SQLQuery & "PrivilegedPriceGroup,InsertDate,UpdateDate)"
		SQLQuery = SQLQuery & " VALUES (" & ManagementModel.CompanyCode.VBtoSQL
		SQLQuery = SQLQuery & "," & CStr(ManagementModel.CardType)
		SQLQuery = SQLQuery & "," & ManagementModel.Code.VBtoSQL
		SQLQuery = SQLQuery & "," & ManagementModel.Label.VBtoSQL
		SQLQuery = SQLQuery & "," & ManagementModel.PrivilegedPriceGroup.VBtoSQL
		SQLQuery = SQLQuery & "," & ManagementModel.InsertDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
		SQLQuery = SQLQuery & "," & ManagementModel.UpdateDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
		SQLQuery = SQLQuery & ")"
		
		' If BeginTransaction fails, the insert is skipped but EndTransaction is still called,
		' with False.
		If GCommit Then
			bSuccess = GGlobal.MDB.BeginTransaction
		End If
		If bSuccess Then
			bSuccess = GGlobal.MDB.ExecuteQuery(SQLQuery)
		End If
		If GCommit Then
			GGlobal.MDB.EndTransaction(bSuccess)
		End If
		
		If Not bSuccess Then
			GBCard.GCardComponent.Error.Class = "GMManagementModel"
			GBCard.GCardComponent.Error.Method = "AddNewManagementModel"
			GBCard.GCardComponent.Error.Info = ManagementModel.CompanyCode.Value & " " & ManagementModel.Code.Value
		End If
		
		AddNew = bSuccess
	End Function
	
	
	''' <summary>
	''' Only Label and PrivilegedPriceGroup are rewritten; InsertDate and UpdateDate keep their
	''' stored values. VBtoSQLEgal is appended directly after the column name, so it must supply the
	''' comparison as well as the value, whereas CardType is followed by an explicit "=".
	''' </summary>
	Public Function Update(ByRef ManagementModel As GManagementModel, ByRef GCommit As Boolean) As Boolean
		Dim SQLQuery As String
		Dim bSuccess As Boolean
		
		bSuccess = True
		
		SQLQuery = "UPDATE ManagementModel SET"
		SQLQuery = SQLQuery & " Label=" & ManagementModel.Label.VBtoSQL
		SQLQuery = SQLQuery & ", PrivilegedPriceGroup=" & ManagementModel.PrivilegedPriceGroup.VBtoSQL
		SQLQuery = SQLQuery & " WHERE CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
		SQLQuery = SQLQuery & " AND CardType = " & CStr(ManagementModel.CardType)
		SQLQuery = SQLQuery & " AND Code" & ManagementModel.Code.VBtoSQLEgal
		
		If GCommit Then
			bSuccess = GGlobal.MDB.BeginTransaction
		End If
		If bSuccess Then
			bSuccess = GGlobal.MDB.ExecuteQuery(SQLQuery)
		End If
		If GCommit Then
			GGlobal.MDB.EndTransaction(bSuccess)
		End If
		
		If Not bSuccess Then
			GBCard.GCardComponent.Error.Class = "GMManagementModel"
			GBCard.GCardComponent.Error.Method = "UpdateManagementModel"
			GBCard.GCardComponent.Error.Info = ManagementModel.CompanyCode.Value & " " & ManagementModel.Code.Value
		End If
		
		Update = bSuccess
	End Function
	
	''' <summary>
	''' Deletes the model's age sections first and then the model row, both matched on CompanyCode,
	''' CardType and Code. With GCommit True each step begins and ends its own transaction, so the
	''' age-section delete has already ended before the model delete starts. If that first step
	''' fails, the model row is not touched.
	''' </summary>
	Public Function Delete(ByRef ManagementModel As GManagementModel, ByRef GCommit As Boolean) As Boolean
		Dim SQLQuery As String
		Dim bSuccess As Boolean
		
		bSuccess = True
		bSuccess = DeleteAllAgeSectionModel(ManagementModel, GCommit)
		If bSuccess Then
			
			SQLQuery = " DELETE FROM ManagementModel "
			SQLQuery = SQLQuery & " WHERE CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
			SQLQuery = SQLQuery & " AND CardType = " & CStr(ManagementModel.CardType)
			SQLQuery = SQLQuery & " AND Code" & ManagementModel.Code.VBtoSQLEgal
			
			If GCommit Then
				bSuccess = GGlobal.MDB.BeginTransaction
			End If
			If bSuccess Then
				bSuccess = GGlobal.MDB.ExecuteQuery(SQLQuery)
			End If
			If GCommit Then
				GGlobal.MDB.EndTransaction(bSuccess)
			End If
		End If
		' The error object is filled only here, so a failure in DeleteAllAgeSectionModel, which
		' records nothing itself, is reported under DeleteManagementModel.
		If Not bSuccess Then
			GBCard.GCardComponent.Error.Class = "GMManagementModel"
			GBCard.GCardComponent.Error.Method = "DeleteManagementModel"
			GBCard.GCardComponent.Error.Info = ManagementModel.CompanyCode.Value & " " & ManagementModel.Code.Value
		End If
		Delete = bSuccess
	End Function
	
	''' <summary>
	''' Succeeds only when Ncol is exactly 1. In that case a new GManagementModel replaces the
	''' caller's reference. The result set is closed here on both paths.
	''' </summary>
	Public Function FindManagementModel(ByRef CompanyCode As GBasic.GBString, ByRef CardType As Byte, ByRef Code As GBasic.GBString, ByRef ManagementModel As GManagementModel) As Boolean
		Dim SQLQuery As String
		Dim myResult As GBasic.GMDBResultSet
		
		SQLQuery = "SELECT CompanyCode,CardType,Code,Label,PrivilegedPriceGroup,"
		SQLQuery = SQLQuery & "InsertDate,UpdateDate"
		SQLQuery = SQLQuery & " FROM ManagementModel"
		SQLQuery = SQLQuery & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
		SQLQuery = SQLQuery & " AND CardType=" & CStr(CardType)
		SQLQuery = SQLQuery & " AND Code" & Code.VBtoSQLEgal
		
		Dim Ncol As Integer
		Dim bSuccess As Boolean
		bSuccess = GGlobal.MDB.ExecuteQueryWithResult(SQLQuery, myResult, Ncol)
		' Ncol is treated as the number of rows returned, so zero matches and several matches both
		' count as not found.
		If (bSuccess And (Ncol = 1)) Then
			ManagementModel = New GManagementModel
			InitManagementModel(myResult, ManagementModel)
			myResult.Close()
		Else
			bSuccess = False
			myResult.Close()
		End If
		
		FindManagementModel = bSuccess
	End Function
	
	''' <summary>
	''' Copies the current row of myResult into ManagementModel without moving the cursor; callers
	''' advance with MoveNext themselves. The string fields go through SQLToVB, while CardType and
	''' the two dates are assigned straight from the column values.
	''' </summary>
	Private Sub InitManagementModel(ByRef myResult As GBasic.GMDBResultSet, ByRef ManagementModel As GManagementModel)
		ManagementModel.CompanyCode.SQLToVB(myResult.rdoColumns("CompanyCode").Value)
		ManagementModel.CardType = myResult.rdoColumns("CardType").Value
		ManagementModel.Code.SQLToVB(myResult.rdoColumns("Code").Value)
		ManagementModel.Label.SQLToVB(myResult.rdoColumns("Label").Value)
		ManagementModel.PrivilegedPriceGroup.SQLToVB(myResult.rdoColumns("PrivilegedPriceGroup").Value)
		ManagementModel.InsertDate.Value = myResult.rdoColumns("InsertDate").Value
		ManagementModel.UpdateDate.Value = myResult.rdoColumns("UpdateDate").Value
	End Sub
	
	''' <summary>
	''' Accepts every model and card: the result is always True and neither argument is read.
	''' </summary>
	Public Function IsEnabled(ByRef ManagementModel As GManagementModel, ByRef Card As GType) As Boolean
		IsEnabled = True
	End Function
	
	''' <summary>
	''' Sets up a GReportDoc for the management-model report and starts it with Action = 1. The two
	''' parameter fields take the card type and company passed in, and both titles use the card type
	''' name. Formulas 0 to 5 carry captions from message group 1, each passed through VBtoCR and
	''' wrapped in single quotes. The report file name comes from the Report/ManagementModel
	''' configuration entry, placed under G7Path.
	''' </summary>
	Public Sub PrintAllManagementModels(ByVal paramCompany As String, ByVal ParamType As String)
		Dim hfic As String
		Dim bSuccess As Boolean
		Dim ReportDoc_Renamed As New GUI.GReportDoc
		
		hfic = ""
		
		ReportDoc_Renamed.Reset()
		
		ReportDoc_Renamed.ParameterFields(0) = ParamType
		ReportDoc_Renamed.ParameterFields(1) = paramCompany
		
		ReportDoc_Renamed.WindowState = System.Windows.Forms.FormWindowState.Maximized
		ReportDoc_Renamed.Destination = 0
		ReportDoc_Renamed.WindowTitle() = GGlobal.GSTGMLI.GetCardTypeName
		ReportDoc_Renamed.ReportTitle() = GGlobal.GSTGMLI.GetCardTypeName
		
		' FRHNow joins message 1,0 with the current date and time from Now().
		ReportDoc_Renamed.FFormulas(0) = "FRHNow='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(1, 0)) & " " & Now() & "'"
		ReportDoc_Renamed.FFormulas(1) = "FAge='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(1, 5)) & "'"
		ReportDoc_Renamed.FFormulas(2) = "FGH1Privilege='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(1, 1)) & "'"
		ReportDoc_Renamed.FFormulas(3) = "FGH2AgeSection='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(1, 2)) & "'"
		ReportDoc_Renamed.FFormulas(4) = "FGH2PriceGrp='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(1, 3)) & "'"
		ReportDoc_Renamed.FFormulas(5) = "FGH2CustType='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(1, 4)) & "'"
		
		
		
		' The path is built from hfic whatever ReadString returns; hfic was set to an empty string
		' beforehand.
		bSuccess = GGlobal.Config.ReadString("Report", "ManagementModel", "", hfic, False)
		ReportDoc_Renamed.ReportFileName = GBasicGBGlobal_definst.GB.G7Path & "\" & hfic
		' Connect is set once before any SubreportToChange and once after each of the four
		' subreport names. The first uses the GSTGMLI DSN and the others the GD DSN, so each name
		' must stay paired with the Connect line that follows it, in this order.
		ReportDoc_Renamed.Connect = "DSN=" & GGlobal.GSTGMLI.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
		ReportDoc_Renamed.SubreportToChange = "PrivilegedPriceGroup"
		ReportDoc_Renamed.Connect = "DSN=" & GDataGDGlobal_definst.GD.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
		ReportDoc_Renamed.SubreportToChange = "PriceGroup"
		ReportDoc_Renamed.Connect = "DSN=" & GDataGDGlobal_definst.GD.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
		ReportDoc_Renamed.SubreportToChange = "CustomerType"
		ReportDoc_Renamed.Connect = "DSN=" & GDataGDGlobal_definst.GD.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
		ReportDoc_Renamed.SubreportToChange = "Company"
		ReportDoc_Renamed.Connect = "DSN=" & GDataGDGlobal_definst.GD.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
		' Action is assigned last, after every parameter, formula, file name and connection has
		' been set.
		ReportDoc_Renamed.Action = 1
		
	End Sub
	
	''' <summary>
	''' A new key is taken from GB.InternalRef and written into AgeSectionModel.InternalRef before
	''' the insert is built, so the caller's object carries that key afterwards even if the insert
	''' fails. MinSign and MaxSign are concatenated as they are, without VBtoSQL, so they must
	''' already be valid SQL literals; MinAge and MaxAge go in through CStr.
	''' </summary>
	Public Function AddNewAgeSectionModel(ByRef AgeSectionModel As GAgeSectionModel, ByRef GCommit As Boolean) As Boolean
		Dim SQLQuery As String
		Dim bSuccess As Boolean
		
		bSuccess = True
		AgeSectionModel.InternalRef.Value = CStr(GBasicGBGlobal_definst.GB.InternalRef)
		
		SQLQuery = "INSERT INTO AgeSectionModel (CompanyCode,CardType,Code,InternalRef,"
		SQLQuery = SQLQuery & "MinAge,MinSign,MaxAge,MaxSign,PriceGroup_CompanyCode,PriceGroup_Code,"
		SQLQuery = SQLQuery & "CustomerType_CompanyCode,CustomerType_Code)"
		SQLQuery = SQLQuery & " VALUES (" & AgeSectionModel.CompanyCode.VBtoSQL
		SQLQuery = SQLQuery & "," & CStr(AgeSectionModel.CardType)
		SQLQuery = SQLQuery & "," & AgeSectionModel.Code.VBtoSQL
		SQLQuery = SQLQuery & "," & AgeSectionModel.InternalRef.VBtoSQL
		SQLQuery = SQLQuery & "," & CStr(AgeSectionModel.MinAge)
		SQLQuery = SQLQuery & "," & AgeSectionModel.MinSign
		SQLQuery = SQLQuery & "," & CStr(AgeSectionModel.MaxAge)
		SQLQuery = SQLQuery & "," & AgeSectionModel.MaxSign
		SQLQuery = SQLQuery & "," & AgeSectionModel.PriceGroup_CompanyCode.VBtoSQL
		SQLQuery = SQLQuery & "," & AgeSectionModel.PriceGroup_Code.VBtoSQL
		SQLQuery = SQLQuery & "," & AgeSectionModel.CustomerType_CompanyCode.VBtoSQL
		SQLQuery = SQLQuery & "," & AgeSectionModel.CustomerType_Code.VBtoSQL
		SQLQuery = SQLQuery & ")"
		
		If GCommit Then
			bSuccess = GGlobal.MDB.BeginTransaction
		End If
		If bSuccess Then
			bSuccess = GGlobal.MDB.ExecuteQuery(SQLQuery)
		End If
		If GCommit Then
			GGlobal.MDB.EndTransaction(bSuccess)
		End If
		
		If Not bSuccess Then
			GBCard.GCardComponent.Error.Class = "GMManagementModel"
			GBCard.GCardComponent.Error.Method = "AddNewAgeSectionModel"
			GBCard.GCardComponent.Error.Info = AgeSectionModel.CompanyCode.Value & " " & AgeSectionModel.InternalRef.Value
		End If
		
		AddNewAgeSectionModel = bSuccess
	End Function
	
	''' <summary>
	''' Rewrites the bounds, signs and linked price-group and customer-type codes of one age
	''' section. The row is matched on CompanyCode, CardType, Code and InternalRef, so none of those
	''' key fields is changed here.
	''' </summary>
	Public Function UpdateAgeSectionModel(ByRef AgeSectionModel As GAgeSectionModel, ByRef GCommit As Boolean) As Boolean
		Dim SQLQuery As String
		Dim bSuccess As Boolean
		
		bSuccess = True
		
		SQLQuery = "UPDATE AgeSectionModel SET"
		SQLQuery = SQLQuery & " MinAge=" & CStr(AgeSectionModel.MinAge)
		SQLQuery = SQLQuery & ", MinSign=" & AgeSectionModel.MinSign
		SQLQuery = SQLQuery & ", MaxAge=" & CStr(AgeSectionModel.MaxAge)
		SQLQuery = SQLQuery & ", MaxSign=" & AgeSectionModel.MaxSign
		SQLQuery = SQLQuery & ", PriceGroup_CompanyCode=" & AgeSectionModel.PriceGroup_CompanyCode.VBtoSQL
		SQLQuery = SQLQuery & ", PriceGroup_Code=" & AgeSectionModel.PriceGroup_Code.VBtoSQL
		SQLQuery = SQLQuery & ", CustomerType_CompanyCode=" & AgeSectionModel.CustomerType_CompanyCode.VBtoSQL
		SQLQuery = SQLQuery & ", CustomerType_Code=" & AgeSectionModel.CustomerType_Code.VBtoSQL
		SQLQuery = SQLQuery & " WHERE CompanyCode" & AgeSectionModel.CompanyCode.VBtoSQLEgal
		SQLQuery = SQLQuery & " AND CardType=" & CStr(AgeSectionModel.CardType)
		SQLQuery = SQLQuery & " AND Code" & AgeSectionModel.Code.VBtoSQLEgal
		SQLQuery = SQLQuery & " AND InternalRef" & AgeSectionModel.InternalRef.VBtoSQLEgal
		
		If GCommit Then
			bSuccess = GGlobal.MDB.BeginTransaction
		End If
		If bSuccess Then
			bSuccess = GGlobal.MDB.ExecuteQuery(SQLQuery)
		End If
		If GCommit Then
			GGlobal.MDB.EndTransaction(bSuccess)
		End If
		
		If Not bSuccess Then
			GBCard.GCardComponent.Error.Class = "GMManagementModel"
			GBCard.GCardComponent.Error.Method = "UpdateAgeSectionModel"
			GBCard.GCardComponent.Error.Info = AgeSectionModel.CompanyCode.Value & " " & AgeSectionModel.InternalRef.Value
		End If
		
		UpdateAgeSectionModel = bSuccess
	End Function
	
	''' <summary>
	''' Matches only on CompanyCode and InternalRef, whereas UpdateAgeSectionModel also checks
	''' CardType and Code.
	''' </summary>
	Public Function DeleteAgeSectionModel(ByRef AgeSectionModel As GAgeSectionModel, ByRef GCommit As Boolean) As Boolean
		Dim SQLQuery As String
		Dim bSuccess As Boolean
		
		SQLQuery = "DELETE FROM AgeSectionModel"
		SQLQuery = SQLQuery & " WHERE CompanyCode" & AgeSectionModel.CompanyCode.VBtoSQLEgal
		SQLQuery = SQLQuery & " AND InternalRef" & AgeSectionModel.InternalRef.VBtoSQLEgal
		
		bSuccess = True
		If GCommit Then
			bSuccess = GGlobal.MDB.BeginTransaction
		End If
		If bSuccess Then
			bSuccess = GGlobal.MDB.ExecuteQuery(SQLQuery)
		End If
		If GCommit Then
			GGlobal.MDB.EndTransaction(bSuccess)
		End If
		If Not bSuccess Then
			GBCard.GCardComponent.Error.Class = "GMManagementModel"
			GBCard.GCardComponent.Error.Method = "DeleteAgeSectionModel"
			GBCard.GCardComponent.Error.Info = AgeSectionModel.CompanyCode.Value & " " & AgeSectionModel.InternalRef.Value
		End If
		
		DeleteAgeSectionModel = bSuccess
	End Function
	
	''' <summary>
	''' Removes every age section belonging to the model's CompanyCode, CardType and Code, and,
	''' unlike the other writers, records nothing in the error object. ManagementModel is passed
	''' ByVal, but as a class instance it is still the caller's object.
	''' </summary>
	Public Function DeleteAllAgeSectionModel(ByVal ManagementModel As GManagementModel, ByRef GCommit As Boolean) As Boolean
		Dim SQLQuery As String
		Dim bSuccess As Boolean
		
		bSuccess = True
		
		If GCommit Then
			bSuccess = GGlobal.MDB.BeginTransaction
		End If
		If bSuccess Then
			SQLQuery = "DELETE FROM AgeSectionModel"
			SQLQuery = SQLQuery & " WHERE CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
			SQLQuery = SQLQuery & " AND CardType=" & CStr(ManagementModel.CardType)
			SQLQuery = SQLQuery & " AND Code" & ManagementModel.Code.VBtoSQLEgal
			
			bSuccess = GGlobal.MDB.ExecuteQuery(SQLQuery)
			
		End If
		If GCommit Then
			GGlobal.MDB.EndTransaction(bSuccess)
		End If
		
		DeleteAllAgeSectionModel = bSuccess
	End Function
	
	''' <summary>
	''' Looks up one age section by CompanyCode and InternalRef and fills the caller's existing
	''' AgeSectionModel in place, whereas FindManagementModel replaces the reference. Anything other
	''' than exactly one row returns False and leaves the object unchanged. In that case myResult is
	''' closed only if the query produced one.
	''' </summary>
	Public Function FindAgeSectionModel(ByRef CompanyCode As GBasic.GBString, ByRef InternalRef As GBasic.GBString, ByRef AgeSectionModel As GAgeSectionModel) As Boolean
		Dim SQLQuery As String
		Dim myResult As GBasic.GMDBResultSet = Nothing
		
		SQLQuery = "SELECT CompanyCode,CardType,Code,InternalRef,MinAge,MinSign,MaxAge,MaxSign,"
		SQLQuery = SQLQuery & "PriceGroup_CompanyCode,PriceGroup_Code,CustomerType_CompanyCode,"
		
		SQLQuery = SQLQuery & "CustomerType_Code"
		SQLQuery = SQLQuery & " FROM AgeSectionModel"
		SQLQuery = SQLQuery & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
		SQLQuery = SQLQuery & " AND InternalRef" & InternalRef.VBtoSQLEgal
		
		Dim Ncol As Integer
		Dim bSuccess As Boolean
		bSuccess = GGlobal.MDB.ExecuteQueryWithResult(SQLQuery, myResult, Ncol)
		If (bSuccess And (Ncol = 1)) Then
			InitAgeSectionModel(myResult, AgeSectionModel)
			myResult.Close()
		Else
			bSuccess = False
			If myResult IsNot Nothing Then myResult.Close()
		End If
		FindAgeSectionModel = bSuccess
	End Function
	''' <summary>
	''' Opens AgeSectionResult on all sections of a model and loads the first row into
	''' AgeSectionModel, leaving the set open for FindNextAgeSectionModel. No ORDER BY is given, so
	''' rows come in database order, unlike GetAllAgeSectionFromManagementModel. Any failure sets
	''' the shared error as a warning tagged GMClient and FindFirstAgeSectionModel.
	''' </summary>
	Public Function FindFirstAgeSectionModel(ByRef CompanyCode As GBasic.GBString, ByRef CardType As Byte, ByRef Code As GBasic.GBString, ByRef AgeSectionModel As GAgeSectionModel) As Boolean
		Dim SQLQuery As String
		Dim Ncol As Integer
		Dim bSuccess As Boolean

		SQLQuery = "SELECT CompanyCode,CardType,Code,InternalRef,MinAge,MinSign,MaxAge,MaxSign,"
		SQLQuery = SQLQuery & "PriceGroup_CompanyCode,PriceGroup_Code,CustomerType_CompanyCode,"
		SQLQuery = SQLQuery & "CustomerType_Code"
		SQLQuery = SQLQuery & " FROM AgeSectionModel"
		SQLQuery = SQLQuery & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
		SQLQuery = SQLQuery & " AND CardType=" & CStr(CardType)
		SQLQuery = SQLQuery & " AND Code" & Code.VBtoSQLEgal
		
		bSuccess = True
		bSuccess = GGlobal.MDB.ExecuteQueryWithResult(SQLQuery, AgeSectionResult, Ncol)
		
		If Ncol = 0 Then
			AgeSectionResult.Close()
			bSuccess = False
		End If
		If bSuccess Then
			InitAgeSectionModel(AgeSectionResult, AgeSectionModel)
		End If
		
		If Not bSuccess Then
			GBCard.GCardComponent.Error.Init(GGlobal.MMessage, 0, 0, GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GMClient", "FindFirstAgeSectionModel", "", "", 0, "")
		End If
		
		FindFirstAgeSectionModel = bSuccess
	End Function
	''' <summary>
	''' Moves to the next row of the set opened by FindFirstAgeSectionModel and loads it. At EOF it
	''' closes the set and returns False, so a loop of FindFirst followed by FindNext until False
	''' releases the set. It must only follow a successful FindFirst or FindNext call.
	''' </summary>
	Public Function FindNextAgeSectionModel(ByRef AgeSectionModel As GAgeSectionModel) As Boolean
		Dim bSuccess As Boolean
		
		bSuccess = True
		
		AgeSectionResult.MoveNext()
		If (AgeSectionResult.EOF) Then
			bSuccess = False
			AgeSectionResult.Close()
		End If
		If (bSuccess) Then
			InitAgeSectionModel(AgeSectionResult, AgeSectionModel)
		End If
		
		FindNextAgeSectionModel = bSuccess
	End Function
	''' <summary>
	''' Reads the current row without moving the cursor. MinSign and MaxSign are trimmed as they are
	''' read, so spaces around the stored value are removed before they are kept on the object.
	''' </summary>
	Private Sub InitAgeSectionModel(ByRef myResult As GBasic.GMDBResultSet, ByRef AgeSectionModel As GAgeSectionModel)
		AgeSectionModel.CompanyCode.SQLToVB(myResult.rdoColumns("CompanyCode").Value)
		AgeSectionModel.CardType = myResult.rdoColumns("CardType").Value
		AgeSectionModel.Code.SQLToVB(myResult.rdoColumns("Code").Value)
		AgeSectionModel.InternalRef.SQLToVB(myResult.rdoColumns("InternalRef").Value)
		AgeSectionModel.MinAge = myResult.rdoColumns("MinAge").Value
		AgeSectionModel.MinSign = Trim(myResult.rdoColumns("MinSign").Value)
		AgeSectionModel.MaxAge = myResult.rdoColumns("MaxAge").Value
		AgeSectionModel.MaxSign = Trim(myResult.rdoColumns("MaxSign").Value)
		AgeSectionModel.PriceGroup_CompanyCode.SQLToVB(myResult.rdoColumns("PriceGroup_CompanyCode").Value)
		AgeSectionModel.PriceGroup_Code.SQLToVB(myResult.rdoColumns("PriceGroup_Code").Value)
		AgeSectionModel.CustomerType_CompanyCode.SQLToVB(myResult.rdoColumns("CustomerType_CompanyCode").Value)
		AgeSectionModel.CustomerType_Code.SQLToVB(myResult.rdoColumns("CustomerType_Code").Value)
	End Sub
	
	''' <summary>
	''' Replaces ManagementModel.AgeSections with a new collection holding every age section of the
	''' model, ordered by MinAge and keyed by InternalRef. If the query fails, the existing
	''' AgeSections is left as it was and False is returned. ManagementModel is ByVal, but because
	''' it is an object reference the caller sees the new collection.
	''' </summary>
	Public Function GetAllAgeSectionFromManagementModel(ByVal ManagementModel As GManagementModel) As Boolean
		Dim SQLQuery As String
		Dim myResult As GBasic.GMDBResultSet
		Dim bSuccess As Boolean
		
		bSuccess = True
		
		SQLQuery = "SELECT CompanyCode,CardType,Code,InternalRef,MinAge,MinSign,MaxSign,MaxAge,"
		SQLQuery = SQLQuery & "PriceGroup_CompanyCode,PriceGroup_Code,CustomerType_CompanyCode,"
		SQLQuery = SQLQuery & "CustomerType_Code"
		SQLQuery = SQLQuery & " FROM AgeSectionModel"
		SQLQuery = SQLQuery & " WHERE CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
		SQLQuery = SQLQuery & " AND CardType=" & CStr(ManagementModel.CardType)
		SQLQuery = SQLQuery & " AND Code" & ManagementModel.Code.VBtoSQLEgal
		
		SQLQuery = SQLQuery & " ORDER BY MinAge"
		
		bSuccess = GGlobal.MDB.ExecuteQueryWithResultNoNbr(SQLQuery, myResult)
		If bSuccess Then
			ManagementModel.AgeSections = New GCollectionGAgeSectionModel
			Do Until myResult.EOF
				' A new object is created for each row because the collection keeps references;
				' reusing one instance would leave every entry holding the last row's values.
				Dim AgeSectionModel As GAgeSectionModel

				AgeSectionModel = New GAgeSectionModel
				
				Call InitAgeSectionModel(myResult, AgeSectionModel)
				ManagementModel.AgeSections.Add(AgeSectionModel, AgeSectionModel.InternalRef.Value)
				myResult.MoveNext()
			Loop 
			myResult.Close()
		End If
		
		GetAllAgeSectionFromManagementModel = bSuccess
	End Function
	
	''' <summary>
	''' Appends one new GManagementModel per row for the company and card type to the caller's
	''' ManagementModels, without clearing the collection and without keys. Zero rows returns False,
	''' just like a query failure, and the collection is left unchanged.
	''' </summary>
	Public Function GetAllManagementModel(ByRef CompanyCode As GBasic.GBString, ByRef CardType As Byte, ByRef ManagementModels As Collection) As Boolean
		Dim ManagementModel As GManagementModel
		Dim SQLQuery As String
		Dim myResult As GBasic.GMDBResultSet = Nothing
		
		Dim Ncol As Integer
		Dim bSuccess As Boolean

		ManagementModel = New GManagementModel
		
		SQLQuery = "SELECT CompanyCode,CardType,Code,Label,PrivilegedPriceGroup,"
		SQLQuery = SQLQuery & "InsertDate,UpdateDate"
		
		SQLQuery = SQLQuery & " FROM ManagementModel"
		SQLQuery = SQLQuery & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
		SQLQuery = SQLQuery & " AND CardType=" & CStr(CardType)
		bSuccess = GGlobal.MDB.ExecuteQueryWithResult(SQLQuery, myResult, Ncol)
		If (bSuccess And (Ncol > 0)) Then
			Do Until myResult.EOF
				ManagementModel = New GManagementModel
				
				InitManagementModel(myResult, ManagementModel)
				ManagementModels.Add(ManagementModel)
				myResult.MoveNext()
			Loop 
			myResult.Close()
		Else
			bSuccess = False
			myResult.Close()
		End If

		GetAllManagementModel = bSuccess
	End Function
	''' <summary>
	''' Fills SaleParam's price groups and customer type from the model's age sections. It returns
	''' False straight away, leaving SaleParam unchanged, when either date object is Nothing.
	''' Otherwise LockStartValidityDate is set even if the sections fail to load, and the result
	''' says whether they loaded.
	''' </summary>
	Public Function GetSaleParameter(ByRef ManagementModel As GManagementModel, ByRef Card As GType, ByRef SaleParam As GBCard.GSaleParameterCard) As Boolean
		Dim AgeSectionModel As New GAgeSectionModel
		Dim AgeSectionCollection As New Collection
		Dim AgeCurrent As New GAgeSectionModel
		Dim strPriceGroup As New GBasic.GBString
		Dim nbSS As Short
		Dim EgalCollection As Boolean = False
		Dim EgalSection As Boolean

		With SaleParam
			If .StartValidityDate Is Nothing Or .BirthDate Is Nothing Then Exit Function
			' With no birth date there is no age to test, so every section's price group is
			' offered and the customer type is cleared.
			If .BirthDate.DateIsNull Then
				EgalCollection = GetAllAgeSectionFromManagementModel(ManagementModel)
				If EgalCollection Then
					For Each AgeCurrent In ManagementModel.AgeSections
						strPriceGroup.Value = AgeCurrent.PriceGroup_Code.Value
						' ExistItem is checked first so that a price group shared by several
						' sections is added only once.
						EgalSection = CType(.PriceGroupCodes, GBasic.GGenericCollection(Of String)).ExistItem(strPriceGroup.Value)
						If Not EgalSection Then
							CType(.PriceGroupCodes, GBasic.GGenericCollection(Of String)).Add(strPriceGroup.Value, strPriceGroup.Value)
						End If
						strPriceGroup = New GBasic.GBString
					Next
					.CustomerTypeCode.Value = ""
				End If
			Else
				' Only sections whose Evaluate accepts the computed age contribute to the sale
				' parameter.
				nbSS = CalculateAge(.BirthDate, .StartValidityDate)
				EgalCollection = GetAllAgeSectionFromManagementModel(ManagementModel)
				If EgalCollection Then
					For Each AgeSectionModel In ManagementModel.AgeSections
						If (AgeSectionModel.Evaluate(nbSS)) Then
							AgeSectionCollection.Add(AgeSectionModel, AgeSectionModel.InternalRef.Value)
						End If
					Next
					For Each AgeCurrent In AgeSectionCollection
						' The empty Catch discards any exception from Add, so one failing price
						' group does not stop the loop over the remaining sections.
						Try
							CType(.PriceGroupCodes, GBasic.GGenericCollection(Of String)).Add(AgeCurrent.PriceGroup_Code.Value, AgeCurrent.PriceGroup_Code.Value)
						Catch ex As Exception
						End Try
						' Each matching section overwrites CustomerTypeCode, so the last match in
						' MinAge order wins. For example, if sections with MinAge 0 and MinAge 10
						' both accept age 11, the MinAge 10 section's customer type is kept.
						If Not IsDBNull(AgeCurrent.CustomerType_Code.Value) Then
							.CustomerTypeCode.Value = AgeCurrent.CustomerType_Code.Value
						Else
							.CustomerTypeCode.Value = ""
						End If
					Next
				End If
			End If
			.LockStartValidityDate = True
		End With
		GetSaleParameter = EgalCollection
	End Function
	''' <summary>
	''' Returns completed years at StartValidityDate. It starts from the year difference minus one
	''' and adds one back once the birthday, compared by month and then by day, has been reached.
	''' Example: born on day 15 of month 6 in year Y, with a start on day 14 of month 6 in Y+30,
	''' gives 30-1 = 29; the months are equal and the day difference is -1, so the result stays 29.
	''' Starting on day 15 gives a day difference of 0, so the result is 30.
	''' </summary>
	Private Function CalculateAge(ByRef BirthDate As GBasic.GBDate, ByRef StartValidityDate As GBasic.GBDate) As Short
		Dim nbSS As Short
		nbSS = Year(StartValidityDate.Value) - Year(BirthDate.Value) - 1
		Dim diffMonths As Integer = Month(StartValidityDate.Value) - Month(BirthDate.Value)
		If diffMonths > 0 Then
			nbSS += 1
		ElseIf diffMonths = 0 Then
			Dim diffDays As Integer = VB.Day(StartValidityDate.Value) - VB.Day(BirthDate.Value)
			If diffDays >= 0 Then
				nbSS += 1
			End If
		End If
		' The clamp runs after the birthday check, so a start in or before the birth year yields
		' 0, never a negative age.
		If nbSS < 0 Then nbSS = 0
		Return nbSS
	End Function
End Class
