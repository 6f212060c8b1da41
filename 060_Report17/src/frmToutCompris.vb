' Rebuilds a table of package-deal ("tout compris") sales for company 17 over a chosen date range,
' then shows it as a report grouped by host or by tour operator. The data path runs from
' cmdReport_Click to Make. Make first calls MakeHebe to load host names, then empties the report
' table and writes one GRToutCompris row per aggregated query result. Header and Edit then set up
' CR1 for the report. The datesModified flag decides whether a click rebuilds the data or asks
' first. The chosen dates are saved to the configuration file on close and read back on load.
Imports GUI
Imports GBasic

Partial Friend Class frmToutCompris
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Make uses one instance for DeleteAll, then replaces it with a fresh instance for every row
	''' it adds.
	''' </summary>
	Dim RToutCompris As GRToutCompris
	
	Dim DateDeb As New GBDate
	Dim DateEnd As New GBDate
	''' <summary>
	''' Maps each trimmed contract customer code to a GBString holding its trimmed name. MakeHebe
	''' fills it and Make reads it.
	''' </summary>
	Dim Hebergeurs As Collection
	Dim Periods As Collection
	
	''' <summary>
	''' When True, a report click rebuilds without asking. Load and any date edit set it, and only a
	''' successful Make clears it.
	''' </summary>
	Dim datesModified As Boolean
	
	Dim CR1 As New GUI.GReportDoc
	
	''' <summary>
	''' The values match the lstGrp index, so SelectedIndex is passed straight to Edit as an Egrp.
	''' </summary>
	Private Enum Egrp
		EHB = 0
		ETo = 1
	End Enum
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	
	Private Sub cmdReport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReport.Click
		Dim Ok As Boolean
		Dim rep As MsgBoxResult
		
		Ok = True
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		
		If datesModified = False Then
			rep = MsgBox("Actualiser les données?", MsgBoxStyle.Information Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Etat des tous compris")
		End If
		
		If datesModified Or rep = MsgBoxResult.Yes Then
			Ok = [Make]()
			' If the build fails the flag stays True, so the next click rebuilds without the
			' prompt.
			datesModified = Not Ok
		End If
		
		If Ok Then
			Header()
			Edit(lstGrp.SelectedIndex)
		End If
		
		Me.Cursor = System.Windows.Forms.Cursors.Default
		mdiMainForm.MyStatusBar.State(1, "")
	End Sub
	
	Private Sub frmToutCompris_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim Value As String = String.Empty
		
		Call UI.Config.ReadString("Dates", "StartDate", "", Value, False)
		' An empty saved start date falls back to the configured start date. An empty end date
		' falls back to now.
		DateDeb.Value = IIf(Value = "", GDataGDGlobal_definst.GD.GDConfig.StartDate.Value, Value)
		mskDateDeb.Text = DateDeb.DateFormatString
		
		Call UI.Config.ReadString("Dates", "EndDate", "", Value, False)
		DateEnd.Value = IIf(Value = "", Now, Value)
		mskDateEnd.Text = DateEnd.DateFormatString
		
		lstGrp.SelectedIndex = 0
		' Makes the first report click build the data without prompting.
		datesModified = True
	End Sub
	
	Private Function [Make]() As Boolean
		Dim [Select] As String
		Dim Ok As Boolean
		Dim rdoTmp As GMDBResultSet = Nothing
		Dim Nbr As Integer
		
		Dim Date1 As New GBDate
		Dim ValStr As New GBString
		
		Dim Nbr2 As Short
		Dim Idx As Short
		Dim TPCodes() As String = Nothing
		Dim TPNames() As String = Nothing
		
		' TPCodes is zero-based and Nbr2 is its count. Hence Idx - 1 in the loop below.
		Ok = UI.Config.ReadSection("TCP PriceGroups", Nbr2, TPNames, TPCodes)
		If Ok = False Or Nbr2 = 0 Then
			Call MsgBox("Impossible de trouver les groupes tarifaires dans le fichier de configuration", MsgBoxStyle.Exclamation, "Configuration incomplète")
			' Leaving here returns the default False, so the caller keeps datesModified set.
			Exit Function
		End If
		
		mdiMainForm.MyStatusBar.State(1, "Consultation de la base de comptabilité...")
		
		DateDeb.Value = CDate(mskDateDeb.Text)
		DateEnd.Value = CDate(mskDateEnd.Text)
		' Makes the end date inclusive. For example, 31/03 00:00:00 plus one day is 01/04
		' 00:00:00, and minus one second is 31/03 23:59:59.
		DateEnd.Value = DateAdd(DateInterval.Day, 1, DateEnd.Value)
		DateEnd.Value = DateAdd(DateInterval.Second, -1, DateEnd.Value)
		
		Ok = MakeHebe()
		If Ok = False Then
			MsgBox("Erreur: MakeHebe")
			Exit Function
		End If
		
		RToutCompris = New GRToutCompris
		Ok = RToutCompris.DeleteAll
		If Ok = False Then
			MsgBox("Erreur: RToutCompris.DeleteAll")
			Exit Function
		End If
		
		[Select] = "SELECT CS.AccountingDate, SO.ContractCustomerCode as CCCode"
		[Select] = [Select] & ", NAT.info as Nationalite"
		' Origin is upper-cased in SQL for the database type. The GROUP BY repeats the same
		' expression, so the two must stay identical.
		[Select] = [Select] & ", " & GBasicGBGlobal_definst.GB.SQLConverter.GUCase(GAccountGAGlobal_definst.GA.BaseType, "ORIG.info") & " as Origine"
		[Select] = [Select] & ", SUM(ORIG.Quantity) as Quantity"
		
		[Select] = [Select] & " FROM SaleOperation AS SO, CashState AS CS,"
		[Select] = [Select] & " SaleMoreInfo AS NAT,"
		[Select] = [Select] & " SaleMoreInfo AS ORIG"
		[Select] = [Select] & " WHERE SO.TicketCompanyCode = '17'"
		
		' Builds one parenthesised OR chain of price groups. For two codes this gives " AND
		' (SO.PriceGroupCode=a OR SO.PriceGroupCode=b)". The closing bracket is safe because the
		' check above guarantees Nbr2 is at least 1.
		For Idx = 1 To Nbr2
			ValStr.Value = TPCodes(Idx - 1)
			If Idx = 1 Then
				[Select] = [Select] & " AND (SO.PriceGroupCode=" & ValStr.VBtoSQL
			Else
				[Select] = [Select] & " OR SO.PriceGroupCode=" & ValStr.VBtoSQL
			End If
		Next 
		[Select] = [Select] & ")"
		
		[Select] = [Select] & " AND CS.AccountingDate>=" & DateDeb.DateTimeVBtoSQL(GAccountGAGlobal_definst.GA.BaseType)
		[Select] = [Select] & " AND CS.AccountingDate<=" & DateEnd.DateTimeVBtoSQL(GAccountGAGlobal_definst.GA.BaseType)
		[Select] = [Select] & " AND CS.CompanyCode=SO.CompanyCode"
		[Select] = [Select] & " AND CS.InternalRef=SO.CashState_InternalRef"
		
		' NAT is tied to the sale by three key columns. ORIG is tied to NAT by the same keys plus
		' NumOrder, which pairs each nationality with the origin entry of the same order.
		[Select] = [Select] & " AND SO.CompanyCode = NAT.SaleOperation_CompanyCode"
		[Select] = [Select] & " AND SO.CashState_InternalRef = NAT.SaleOperation_cashStateRef"
		[Select] = [Select] & " AND SO.InternalRef = NAT.SaleOperation_InternalRef"
		[Select] = [Select] & " AND NAT.MoreInfoCode='NAT'"
		[Select] = [Select] & " AND ORIG.MoreInfoCode='ORIG'"
		[Select] = [Select] & " AND ORIG.SaleOperation_CompanyCode =NAT.SaleOperation_CompanyCode"
		[Select] = [Select] & " AND ORIG.SaleOperation_CashStateRef =NAT.SaleOperation_CashStateRef"
		[Select] = [Select] & " AND ORIG.SaleOperation_InternalRef =NAT.SaleOperation_InternalRef"
		[Select] = [Select] & " AND ORIG.NumOrder=NAT.NumOrder"
		
		' Quantity is summed per customer, accounting date, nationality and upper-cased origin.
		[Select] = [Select] & " GROUP BY SO.ContractCustomerCode,CS.AccountingDate"
		[Select] = [Select] & ", NAT.info"
		[Select] = [Select] & ", " & GBasicGBGlobal_definst.GB.SQLConverter.GUCase(GAccountGAGlobal_definst.GA.BaseType, "ORIG.info")
		
		Ok = GAccountGAGlobal_definst.GA.ExecuteQueryWithResult([Select], rdoTmp, Nbr)
		If Ok = False Then
			Call GErrorMessage.Display(GBasicGBGlobal_definst.GB.Error, True, "")
			Exit Function
		End If
		
		mdiMainForm.MyStatusBar.State(1, "Mise en forme des données...")
		While Not rdoTmp.EOF
			
			RToutCompris = New GRToutCompris
			
			RToutCompris.Quantity = rdoTmp.rdoColumns("Quantity").Value
			
			RToutCompris.Col5.SQLToVB(rdoTmp.rdoColumns("Origine"))
			
			Date1.Value = rdoTmp.rdoColumns("AccountingDate").Value
			' The date is replaced by what DayInWeek returns for day 1 with weeks starting on
			' Saturday. Col3 holds the DB-ordered string and Col4 the display string.
			Date1.Value = Date1.DayInWeek(1, FirstDayOfWeek.Saturday)
			RToutCompris.Col3.Value = Date1.DateFormatStringRevDB
			RToutCompris.Col4.Value = Date1.DateFormatString
			
			RToutCompris.Col1.SQLToVB(rdoTmp.rdoColumns("CCCode"))
			' The host name is looked up only when a customer code exists, using the same trimmed
			' key MakeHebe stored.
			If RToutCompris.Col1.Value <> "" Then
				RToutCompris.Col2.SQLToVB(GBasicGBGlobal_definst.GB.FindColItem(Hebergeurs, Trim(rdoTmp.rdoColumns("CCCode").Value)))
			End If
			
			' Nationality is kept only for origins other than NR and DIRECT. The comparison works
			' because the query already upper-cased the origin.
			If Trim(rdoTmp.rdoColumns("Origine").Value) <> "NR" And Trim(rdoTmp.rdoColumns("Origine").Value) <> "DIRECT" Then
				RToutCompris.Col6.SQLToVB(rdoTmp.rdoColumns("Nationalite"))
			End If
			
			RToutCompris.AddNew()
			rdoTmp.MoveNext()
		End While
		
		[Make] = Ok
	End Function
	
	Private Sub Header()
		
		CR1.ReportTitle = "Etats des Tout compris"
		' A CheckState of 1 means checked, which adds "detail" wording to the title.
		If chkDetail.CheckState = 1 Then
			CR1.ReportTitle = CR1.ReportTitle & IIf(lstGrp.SelectedIndex = Egrp.EHB, " - TO par Hebergeur", " - Hebergeurs par TO")
		Else 
			CR1.ReportTitle = CR1.ReportTitle & IIf(lstGrp.SelectedIndex = Egrp.EHB, " - Hebergeurs", " - TO")
		End If
		
		CR1.Formulas(0) = "FRHNow='Date édition : " & Now & "'"
		CR1.Formulas(1) = "FRHBeginDate='Date début :" & mskDateDeb.Text & "'"
		CR1.Formulas(2) = "FRHEndDate='Date fin :" & mskDateEnd.Text & "'"
		
	End Sub
	
	Private Sub Edit(ByRef grp As Egrp)
		' Passes the detail checkbox to the report as the value 1 or 0.
		CR1.ParameterFields(0) = "detail;" & IIf(chkDetail.CheckState = 1, "1", "0") & ";TRUE"
		CR1.WindowState = System.Windows.Forms.FormWindowState.Maximized
		CR1.Destination = GUI.GReportViewer.DestinationEnum.crptToWindow
		
		' The grouping chooses the report file: TCBookHB for hosts and TCBookTO for tour
		' operators.
		CR1.ReportFileName = RPath & "\" & IIf(grp = Egrp.EHB, "TCBookHB.rpt", "TCBookTO.rpt")
		CR1.Connect = "DSN=Report17;UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
		' Action is set last, after the file, connection, formulas and parameters are in place.
		CR1.Action = 1
	End Sub
	
	Private Function MakeHebe() As Boolean
		Dim [Select] As String
		Dim Ok As Boolean
		Dim rdoTmp As GMDBResultSet = Nothing
		
		Dim ValueB As GBString
		
		' A new collection on every call avoids duplicate-key errors from an earlier run. A code
		' repeated within one result would still make Collection.Add throw.
		Hebergeurs = New Collection
		
		[Select] = "SELECT Code, Name"
		[Select] = [Select] & " FROM ContractCustomer"
		[Select] = [Select] & " WHERE CompanyCode='17'"
		
		Ok = GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr([Select], rdoTmp)
		If Ok = True Then
			While rdoTmp.EOF = False
				ValueB = New GBString
				ValueB.Value = Trim(rdoTmp.rdoColumns("Name").Value)
				Hebergeurs.Add(ValueB, Trim(rdoTmp.rdoColumns("Code").Value))
				Call rdoTmp.MoveNext()
			End While
		End If
		
		' If the query fails, Hebergeurs stays empty and False is returned, which stops Make.
		MakeHebe = Ok
	End Function
	
	
	Private Sub frmToutCompris_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
		' These values are what Load reads back the next time the form opens.
		Call UI.Config.WriteString("Dates", "StartDate", mskDateDeb.Text)
		Call UI.Config.WriteString("Dates", "EndDate", mskDateEnd.Text)
	End Sub
	
	Private Sub mskDateDeb_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskDateDeb.Change
		datesModified = True
	End Sub
	
	Private Sub mskDateEnd_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskDateEnd.Change
		datesModified = True
	End Sub
End Class
