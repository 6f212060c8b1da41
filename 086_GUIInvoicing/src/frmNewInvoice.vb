' Collects an invoicing period, an invoice-date mode, a set of groups and a set of vouchers for
' one or more contract customers, then generates their invoices. Load finds the contract followups
' and sets default dates, fills the group grid through LoadGroup, and removes the groups and
' vouchers tabs when they do not apply. The vouchers are queried lazily by LoadVouchers when the
' vouchers tab is opened after the period has changed. UpdateContext keeps the OK and select
' buttons in line with the validity of the fields. cmdOK_Click validates the period, builds the
' voucher collection and calls AddNewInvoice per customer, and per checked group when the customer
' invoices by group.
Option Strict Off
Option Explicit On
Imports GBasicCS
Friend Class frmNewInvoice
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Set False at the end of a completed Load and True when the form closes through Cancel or
	''' through a failed followup lookup in Load, so the caller can tell the two apart.
	''' </summary>
	Public cal As Boolean
	
	''' <summary>
	''' Customer codes to invoice; with exactly one entry the form shows that customer's data,
	''' otherwise the followups are looked up only when OK is pressed.
	''' </summary>
	Public Custs As New GBasic.GCollectionGBString
	Public CType_Renamed As GData.GDeclaration.EContractCUType
	
	Private XG As New GUI.GXArray
	''' <summary>
	''' Column indexes used with XG: the check flag, the group code, and the "code label" text shown
	''' in the grid.
	''' </summary>
	Private Const CGCASE As Short = 0
	Private Const CGCODE As Short = 1
	Private Const CGLABEL As Short = 2
	''' <summary>
	''' Number of rows actually kept in XG, which can be smaller than the number of groups the query
	''' returned.
	''' </summary>
	Private NbGroup As Short
	
	Private InvoiceVouchers As GBasic.GCollectionGBString
	Private XV As New GUI.GXArray
	''' <summary>
	''' Column indexes used with XV: the check flag and the trimmed voucher text.
	''' </summary>
	Private Const CVCASE As Short = 0
	Private Const CVVOUCHER As Short = 1
	Private Const NBVCOL As Short = 2
	''' <summary>
	''' Row count of XV, taken from the voucher query; zero until LoadVouchers runs, which disables
	''' the voucher select button.
	''' </summary>
	Private NbVouchers As Integer
	
	''' <summary>
	''' Set by any change of either period date and cleared by LoadVouchers, so the vouchers are
	''' only queried again after the period has changed.
	''' </summary>
	Private PeriodModify As Boolean
	''' <summary>
	''' With one customer it holds the followup found in Load; with several it is rebuilt in
	''' cmdOK_Click from Custs, in the same order as Custs.
	''' </summary>
	Private CFollow As New GInvoicing.GCollectionGAbstractContractFollowup
	
	Private SResult As String
	Private STResult As String
	Private SMStatus As String
	Private ButtonCancelSelect As String
	Private ButtonAllSelect As String
	
	Private IDateMode As GInvoicing.GDeclaration.EIDateMode
	
	Private StartDate As New GBasic.GBDate
	Private EndDate As New GBasic.GBDate
	Private cc As New GData.GContractCustomer
	
	''' <summary>
	''' Stays False while Load sets up the controls, so UpdateContext and the tab handler ignore
	''' events raised during that setup.
	''' </summary>
	Private frmLoaded As Boolean
	
	''' <summary>
	''' Each member's ordinal is the field number passed to FindMessage with message 6, so inserting
	''' or reordering members changes which text every later member fetches.
	''' </summary>
	Private Enum ELabel
		ETitle
		ELOK
		ELCancel
		Elblstart
		elblend
		EfraPeriod
		EColgrp
		ETitle1
		ETitle2
		edate
		ESResult
		ESTResult
		EfraInvoiceDate
		EMStatus
		EchkDiscount
		EchkMoreCom
		EoptFixedDate
		EoptLastDate
		elbldeb
		ETabDates
		ETabGroups
		ETabVouchers
		EColVoucher
		EButtonCancelSelect
		EButtonAllSelect
		
		EmsgFirstInvoicingTitle
		EmsgFirstInvoicing
		EmsgConfirmLettring
	End Enum 
	
	Private Sub LoadMessage()
		
		
		'first value = NumMessage and the second value = NumField
		If Custs.Count = 1 Then 
			Me.Text = GGlobal.MMessage.FindMessage(6, ELabel.ETitle1) & " " & CFollow.Item(1).ContractCustomer.Code.Value & GGlobal.MMessage.FindMessage(6, ELabel.ETitle2)
		Else
			Me.Text = GGlobal.MMessage.FindMessage(6, ELabel.ETitle)
		End If
		Me.cmdOK.Text = GGlobal.MMessage.FindMessage(6, ELabel.ELOK)
		Me.cmdCancel.Text = GGlobal.MMessage.FindMessage(6, ELabel.ELCancel)
		Me.lblEnd.Text = GGlobal.MMessage.FindMessage(6, ELabel.elblend)
		Me.lblDeb.Text = GGlobal.MMessage.FindMessage(6, ELabel.elbldeb)
		Me.fraPeriod.Text = GGlobal.MMessage.FindMessage(6, ELabel.EfraPeriod)
		Me.lstGroups.Columns.Item(2).Caption = GGlobal.MMessage.FindMessage(6, ELabel.EColgrp)
		Me.lstVouchers.Columns.Item(1).Caption = GGlobal.MMessage.FindMessage(6, ELabel.EColVoucher)
		
		SResult = GGlobal.MMessage.FindMessage(6, ELabel.ESResult)
		STResult = GGlobal.MMessage.FindMessage(6, ELabel.ESTResult)
		Me.fraInvoiceDate.Text = GGlobal.MMessage.FindMessage(6, ELabel.EfraInvoiceDate)
		SMStatus = GGlobal.MMessage.FindMessage(6, ELabel.EMStatus)
		Me.chkDiscount.Text = GGlobal.MMessage.FindMessage(6, ELabel.EchkDiscount)
		Me.optLastDate.Text = GGlobal.MMessage.FindMessage(6, ELabel.EoptLastDate)
		Me.optFixedDate.Text = GGlobal.MMessage.FindMessage(6, ELabel.EoptFixedDate)
		Me._SSTab_TabPage0.Text = GGlobal.MMessage.FindMessage(6, ELabel.ETabDates)
		Me._SSTab_TabPage1.Text = GGlobal.MMessage.FindMessage(6, ELabel.ETabGroups)
		Me._SSTab_TabPage2.Text = GGlobal.MMessage.FindMessage(6, ELabel.ETabVouchers)
		
		ButtonCancelSelect = GGlobal.MMessage.FindMessage(6, ELabel.EButtonCancelSelect)
		ButtonAllSelect = GGlobal.MMessage.FindMessage(6, ELabel.EButtonAllSelect)
		
		' Both buttons start with the cancel-all caption because LoadGroup and LoadVouchers check
		' every row by default.
		Me.cmdSelect.Item(0).Text = ButtonCancelSelect
		Me.cmdSelect.Item(1).Text = ButtonCancelSelect
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		
		cal = True
		Me.Close()
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		
		Dim lv As Short
		
		Dim inv As New GBasic.GBDate
		Dim Group As GData.GGroup
		Dim IG As New GBasic.GBString
		Dim lc As Short
		
		Dim r As Boolean
		
		Dim Follow As GInvoicing.GAbstractContractFollowup = Nothing
		Dim SInvoiceNbr As Short = 0
		
		' FillPeriod copies the masked dates into StartDate and EndDate and shows its own message
		' when the start is after the end.
		r = FillPeriod
		
		If Not r Then
			Exit Sub
		End If
		
		' A count of zero invoices for the company, or a failed count query, asks for confirmation
		' before the first invoicing run; any answer but Yes stops here.
		If GetInvoiceNumber = 0 Then
			If MsgBox(GGlobal.MMessage.FindMessage(6, ELabel.EmsgFirstInvoicing) & " " & GInvoicingGIGlobal_definst.GI.IConfig.IInvoiceCode.Value & vbCrLf & GGlobal.MMessage.FindMessage(6, ELabel.EmsgConfirmLettring), MsgBoxStyle.Question + MsgBoxStyle.YesNo, GGlobal.MMessage.FindMessage(6, ELabel.EmsgFirstInvoicingTitle)) <> MsgBoxResult.Yes Then
				Exit Sub
			End If
			Me.Refresh()
		End If
		
		' A blank or NODATE invoice date falls back to the current date and time.
		If (Trim(Me.mskInv.Text) <> "") And (Me.mskInv.Text <> GUIGUIGlobal_definst.GU.NODATE) Then
			inv.Value = CDate(Me.mskInv.Text)
		Else
			inv.Value = Now
		End If
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		
		Me.lstGroups.Update()
		Me.lstVouchers.Update()
		
		' Rebuilt here so the invoices get exactly the vouchers checked at this moment.
		Call MakeInvoiceVouchers()
		
		IDateMode = IIf(Me.optLastDate.Checked, GInvoicing.GDeclaration.EIDateMode.EIDMLastAccountingDate, GInvoicing.GDeclaration.EIDateMode.EIDMFixedDate)
		
		' With several customers each followup is looked up now; the first failed lookup resets
		' the cursor, shows the error and stops before any invoice is made.
		If Custs.Count > 1 Then
			CFollow = New GInvoicing.GCollectionGAbstractContractFollowup
			For lc = 1 To Custs.Count
				r = GGlobal.FindFollowup(CType_Renamed, Custs.Item(lc), Follow)
				If Not r Then
					System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
					Call GUI.GErrorMessage.Display(GGlobal.UI.Error_Renamed, True)
					Exit Sub
				End If
				If CType_Renamed = GData.GDeclaration.EContractCUType.iContractBlock Then
					' The discount option is only applied to block contracts, and commission
					' contracts invoiced together are always set without commission.
					CType(Follow, GICBlock.GContractFollowup).WithDiscount = Me.chkDiscount.CheckState = System.Windows.Forms.CheckState.Checked
				ElseIf CType_Renamed = GData.GDeclaration.EContractCUType.iContractComm Then 
					CType(Follow, GICComm.GContractFollowup).WithComm = False
				End If
				
				CFollow.Add(Follow)
			Next lc
		Else
			' With one customer the followup loaded in Load is reused and only its discount option
			' is refreshed.
			If CType_Renamed = GData.GDeclaration.EContractCUType.iContractBlock Then 
				CType(CFollow.Item(1), GICBlock.GContractFollowup).WithDiscount = Me.chkDiscount.CheckState = System.Windows.Forms.CheckState.Checked
			End If
		End If
		
		' Relies on CFollow holding one followup per customer in the order of Custs; the loop
		' stops at the first customer whose invoicing fails.
		For lv = 1 To Custs.Count
			
			Follow = CFollow.Item(lv)
			GGlobal.mdiMainForm.MyStatusBar.State(1, SMStatus & " " & Follow.ContractCustomer.Code.Value)
			
			Dim tic As Date = Now
			GInvoicing.Trace.WriteSectionSeparator()
			' Group customers get one AddNewInvoice call per checked group; others get a single
			' call with no group.
			If Follow.ContractCustomer.InvoicingWithGroup.Value Then
				For lc = 0 To NbGroup - 1
					If XG.Value(lc, CGCASE) = True Then
						IG.Value = XG.Value(lc, CGCODE)
						' Groups the customer has in GroupOut are skipped, needed here because
						' with several customers LoadGroup does not filter them out.
						If Not Follow.GroupOut.ExistItem(IG.Value) Then
							Group = New GData.GGroup
							r = GDataGDGlobal_definst.GD.FindGroup(GGlobal.UI.Company.Code, GDataGDGlobal_definst.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.eGenericGroup), IG, Group)
							If r Then
								GInvoicing.Trace.WriteChapterSeparator()
								GInvoicing.Trace.WriteArgs("Invoicing", GBasicCS.TraceLevel.INFO, "{0} ({1}) [{2} - {3}], [Group: {4}]", Follow.ContractCustomer.Name, Follow.ContractCustomer.Code, StartDate.DateFormatString, EndDate.DateFormatString, Group.Label)
								r = Follow.AddNewInvoice(StartDate, EndDate, inv, Group, InvoiceVouchers, IDateMode, SInvoiceNbr)
							End If
						End If
					End If
					' The duration is measured from the customer's start time, so with groups each
					' traced value is cumulative.
					GInvoicing.Trace.WriteDuration("Invoicing", GBasicCS.TraceLevel.INFO, tic)
					If Not r Then
						Exit For
					End If
				Next lc
			Else
				GInvoicing.Trace.WriteArgs("Invoicing", GBasicCS.TraceLevel.INFO, "{0} ({1}) [{2} - {3}]", Follow.ContractCustomer.Name, Follow.ContractCustomer.Code, StartDate.DateFormatString, EndDate.DateFormatString)
				r = Follow.AddNewInvoice(StartDate, EndDate, inv, Nothing, InvoiceVouchers, IDateMode, SInvoiceNbr)
				GInvoicing.Trace.WriteDuration("Invoicing", GBasicCS.TraceLevel.INFO, tic)
			End If
			
			If Not r Then
				Exit For
			End If
		Next lv
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
		If Not r Then
			Call GUI.GErrorMessage.Display(GGlobal.UI.Error_Renamed, True)
		Else
			' SInvoiceNbr was passed to every AddNewInvoice call and its final value is shown as
			' the number of invoices produced.
			MsgBox(Trim(Str(SInvoiceNbr)) & " " & SResult, MsgBoxStyle.Information, STResult)
			
			'new 07/04/09 => save the parameters IDatemode for next fixeddate or Lastdate
			r = GGlobal.Config.WriteLong("Parameters", "DefaultIDateMode", IDateMode)
			Me.Close()
		End If
	End Sub
	
	Private Sub cmdSelect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelect.Click
		' Index 0 is the groups button and index 1 the vouchers button; each acts as a toggle
		' whose caption says what it will do next.
		Dim Index As Short = cmdSelect.GetIndex(eventSender)
		
		Dim nbres As Short
		
		If Index = 0 Then
			Select Case cmdSelect.Item(0).Text
				Case Me.ButtonCancelSelect
					For nbres = 0 To NbGroup - 1
						' Clearing writes 0 while checking writes True; the grid is rebound
						' afterwards so it shows the new values.
						XG.Value(nbres, CGCASE) = 0
					Next 
					Me.cmdSelect.Item(0).Text = Me.ButtonAllSelect
				Case Me.ButtonAllSelect
					For nbres = 0 To NbGroup - 1
						XG.Value(nbres, CGCASE) = True
					Next 
					Me.cmdSelect.Item(0).Text = Me.ButtonCancelSelect
			End Select
			XG.BindToGrid(Me.lstGroups)
		Else
			Select Case Me.cmdSelect.Item(1).Text
				Case Me.ButtonCancelSelect
					For nbres = 0 To NbVouchers - 1
						XV.Value(nbres, CVCASE) = 0
					Next 
					cmdSelect.Item(1).Text = Me.ButtonAllSelect
				Case Me.ButtonAllSelect
					For nbres = 0 To NbVouchers - 1
						XV.Value(nbres, CVCASE) = True
					Next 
					Me.cmdSelect.Item(1).Text = Me.ButtonCancelSelect
			End Select
			XV.BindToGrid(Me.lstVouchers)
		End If
	End Sub
	
	Private Sub frmNewInvoice_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		mskDateEnd.Focus()
	End Sub
	
	''' <summary>
	''' Also fills the defaults: today for the end and invoice dates, and for one non-group customer
	''' a start date following its last invoice.
	''' </summary>
	Private Sub frmNewInvoice_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim Follow As GInvoicing.GAbstractContractFollowup = Nothing
		
		Dim LastInvoiceDate As New GInvoicing.GCCFollowUp
		Dim r, FStart As Boolean
		Dim tDate As New GBasic.GBDate
		Dim tampon As New GBasic.GBDate
		
		FStart = True
		
		frmLoaded = False
		
		Dim UseGroup As Boolean = False
		GGlobal.mdiMainForm.Cursor = Cursors.WaitCursor
		
		Me.mskDateDeb.Text = GUIGUIGlobal_definst.GU.NODATE
		Me.mskDateEnd.Text = GUIGUIGlobal_definst.GU.NODATE
		
		
		' Only a single customer is resolved here; on failure the form closes with cal set to
		' True.
		If Custs.Count = 1 Then
			If FStart Then
				FStart = GGlobal.FindFollowup(CType_Renamed, Custs.Item(1), Follow)
			End If
			If Not FStart Then
				GGlobal.mdiMainForm.Cursor = Cursors.Default
				Call GUI.GErrorMessage.Display(GGlobal.UI.Error_Renamed, True)
				cal = True
				Me.Close()
				Exit Sub
			End If
			If Follow.ContractCustomer.InvoicingWithGroup.Value Then
				UseGroup = True
			End If
			CFollow.Add(Follow)
			
			' Customers invoicing by group, and condition or parking-service contracts, keep the
			' NODATE start.
			If (Not Follow.ContractCustomer.InvoicingWithGroup.Value) And (CType_Renamed <> GData.GDeclaration.EContractCUType.iContractCondition) And (CType_Renamed <> GData.GDeclaration.EContractCUType.iContractParkingService) Then
				r = GInvoicingGIGlobal_definst.GI.FindCCFollowup(GGlobal.UI.Company.Code, Follow.ContractCustomer.CompanyCode, Follow.ContractCustomer.Code, GInvoicing.GDeclaration.EInvoiceType.EITStandard, LastInvoiceDate)
				' The start date defaults to the day after the last standard invoice, for example
				' a last invoice on 31 March gives 1 April; without a found followup or a last
				' date it falls back to the configured start date.
				FStart = r And Not LastInvoiceDate.LastInvoiceDate.DateIsNull
				If FStart Then
					tampon.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 1, LastInvoiceDate.LastInvoiceDate.Value)
					Me.mskDateDeb.Text = tampon.DateFormatString
				Else
					Me.mskDateDeb.Text = GDataGDGlobal_definst.GD.GDConfig.StartDate.DateFormatString
				End If
			End If
		End If
		
		tDate.Value = Now
		
		Me.mskDateEnd.Text = tDate.DateFormatString
		Me.mskInv.Text = tDate.DateFormatString
		
		' Reads the saved mode with 0 as default; optLastDate is checked only when the stored
		' value is the last-accounting-date mode.
		r = GGlobal.Config.ReadLong("Parameters", "DefaultIDateMode", 0, IDateMode)
		Me.optLastDate.Checked = IDateMode = GInvoicing.GDeclaration.EIDateMode.EIDMLastAccountingDate
		
		Call LoadGroup()
		
		' Reset so that with several customers the voucher tab test below sees no order entry.
		cc.OrderEntry.Value = False
		
		If Custs.Count = 1 Then
			r = GDataGDGlobal_definst.GD.FindContractCustomer(GGlobal.UI.Company.Code, Custs.Item(1), cc)
		End If
		Call LoadMessage()
		
		' The groups tab is kept when a single customer invoices by group, or when several
		' customers share more than one group; for example three customers with one group lose the
		' tab.
		If Not (((Custs.Count = 1) And UseGroup) Or (Not (Custs.Count = 1) And NbGroup > 1)) Then
			Me.SSTab.TabPages.Remove(Me._SSTab_TabPage1)
		End If
		
		' Sector contracts never show vouchers, whatever the customer's setting.
		If CType_Renamed = GData.GDeclaration.EContractCUType.iContractSector Then
			cc.NumberOfVoucher.Value = False
		End If
		' The vouchers tab needs exactly one customer with order entry or voucher numbering, and a
		' contract type other than condition.
		If Not (Custs.Count = 1 And (cc.OrderEntry.Value Or cc.NumberOfVoucher.Value) And _
			  CType_Renamed <> GData.GDeclaration.EContractCUType.iContractCondition) Then
			Me.SSTab.TabPages.Remove(Me._SSTab_TabPage2)
		End If
		chkDiscount.Visible = CType_Renamed = GData.GDeclaration.EContractCUType.iContractBlock
		
		cal = False
		
		frmLoaded = True
		UpdateContext()
		
		' Uses the size reached after the tabs are removed as the lower limit for resizing.
		Me.MinimumSize = Me.Size
		
		GGlobal.mdiMainForm.Cursor = Cursors.Default
	End Sub
	
	Private Sub frmNewInvoice_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
		' Resets the shared type and the row counts when the form is closed.
		CType_Renamed = 0
		
		NbGroup = 0
		NbVouchers = 0
	End Sub
	
	Private Sub lstGroups_AfterColUpdate(ByVal sender As System.Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles lstGroups.AfterColUpdate
        ' The bookmark gives the grid row, which matches the XG row because XG is bound directly
        ' to the grid.
        Dim RowPosition As Short = CShort(Me.lstGroups.Bookmark)
        If e.ColIndex = 0 Then
            ' Only edits of the check column are copied back into XG; the other columns are not
            ' written back.
            XG.Value(RowPosition, e.ColIndex) = Me.lstGroups.Columns(e.ColIndex).Value
        End If
        UpdateContext()
	End Sub
	
	Private Sub mskDateDeb_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskDateDeb.Change
		PeriodModify = True
		UpdateContext()
	End Sub
	
	Private Sub mskDateEnd_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskDateEnd.Change
		PeriodModify = True
		UpdateContext()
	End Sub
	
	Private Sub mskInv_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskInv.Change
		UpdateContext()
	End Sub
	
	Private Sub LoadGroup()
		Dim rs As GBasic.GMDBResultSet = Nothing
		Dim ReSql As Boolean
		Dim Sql As String
		Dim NbrePaie As Integer
		Dim lc As Short
		Dim v As New GBasic.GBString
		Dim l As New GBasic.GBString
		
		' Lists the company's generic groups, each row becoming one grid line.
		Sql = "SELECT Code,Label"
		Sql = Sql & " FROM TGROUP"
		Sql = Sql & " WHERE CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
		Sql = Sql & " AND GroupType_Code " & GDataGDGlobal_definst.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.eGenericGroup).VBtoSQLEgal
		
		ReSql = GDataGDGlobal_definst.GD.ExecuteQueryWithResult(Sql, rs, NbrePaie)
		
		' Sized first for every returned row, then shrunk after the loop to the NbGroup rows
		' actually kept.
		Me.XG.Redim(0, NbrePaie - 1, CGCASE, CGLABEL)
		NbGroup = 0
		If ReSql Then
			Dim Rajout As Boolean
			For lc = 0 To NbrePaie - 1
				Rajout = True
				v.SQLToVB(rs.rdoColumns("Code").Value)
				' For a single group-invoicing customer, groups in its GroupOut are left out;
				' every kept group starts checked.
				If Custs.Count = 1 Then
					If CFollow.Item(1).ContractCustomer.InvoicingWithGroup.Value Then
						If CFollow.Item(1).GroupOut.ExistItem(v.Value) Then
							Rajout = False
						End If
					End If
				End If
				If Rajout Then
					Me.XG.Value(NbGroup, CGCASE) = True
					Me.XG.Value(NbGroup, CGCODE) = v.Value
					l.SQLToVB(rs.rdoColumns("Label").Value)
					' The displayed label joins code and label, for example code "G1" and label
					' "North" give "G1 North".
					Me.XG.Value(NbGroup, CGLABEL) = v.Value & " " & l.Value
					NbGroup = NbGroup + 1
				End If
				
				rs.MoveNext()
			Next lc
		End If
		Me.XG.Redim(0, NbGroup - 1, CGCASE, CGLABEL)
		
		XG.BindToGrid(Me.lstGroups)
	End Sub
	
	Private Sub UpdateContext()
		If Not frmLoaded Then
			Exit Sub
		End If
		
		' OK is enabled only when both the period and the invoice date pass validation.
		Me.cmdOK.Enabled = (IsPeriodValid And IsInvoiceDateValid)
		' The invoice date can be edited only in fixed-date mode.
		Me.mskInv.GEnabled = Me.optFixedDate.Checked
		
		cmdSelect.Item(0).Enabled = Me.lstGroups.VisibleRows > 0
		cmdSelect.Item(1).Enabled = NbVouchers > 0
	End Sub
	
	Private Sub LoadVouchers()
		Dim r As Boolean
		Dim rs As GBasic.GMDBResultSet = Nothing
		Dim Sql As String
		Dim ContractStartDate As New GBasic.GBDate
		Dim ContractEndDate As New GBasic.GBDate
		Dim InvID As New GBasic.GBString
		
		Dim lc As Short
		
		Dim xCustomer As New GData.GContractCustomer
		
		Dim OrderEntry As New GBasic.GBBoolean
		
		Me.Cursor = Cursors.WaitCursor
		
		'originally Tag was "IsInvoice" => not important for order entry
		OrderEntry.Value = False
		
		If (Trim(Me.mskDateDeb.Text) <> "") And (Me.mskDateDeb.Text <> GUIGUIGlobal_definst.GU.NODATE) Then
			ContractStartDate.Value = CDate(Me.mskDateDeb.Text)
		Else
			ContractStartDate.SetDateNull()
		End If
		
		ContractEndDate.Value = CDate(Me.mskDateEnd.Text)
		' Moving to the next day and back one second makes the end inclusive: an end of 31/01
		' becomes 31/01 23:59:59.
		ContractEndDate.Value = DateAdd(DateInterval.Day, 1, ContractEndDate.Value)
		ContractEndDate.Value = DateAdd(DateInterval.Second, - 1, ContractEndDate.Value)
		
		r = GDataGDGlobal_definst.GD.FindContractCustomer(GGlobal.UI.Company.Code, Custs.Item(1), xCustomer)
		If Not r Then
			Me.Cursor = Cursors.Default
			Call GUI.GErrorMessage.Display(GBasicGBGlobal_definst.GB.Error, True)
			Exit Sub
		End If
		
		Sql = "SELECT DISTINCT SO.ContractCustomerCode, Voucher"
		' The operations table depends on the customer's order entry flag: OrderOperation when
		' set, SaleOperation otherwise.
		Sql = Sql & " FROM CashState as CS," & IIf(xCustomer.OrderEntry.Value, "OrderOperation", "SaleOperation") & " AS SO"
		Sql = Sql & " WHERE SO.CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
		Sql = Sql & " AND CS.CompanyCode=SO.CompanyCode"
		Sql = Sql & " AND CS.InternalRef=SO.CashState_InternalRef"
		Sql = Sql & " AND CS.AccountingDate>=" & ContractStartDate.DateTimeVBtoSQL(GAccountGAGlobal_definst.GA.BaseType)
		Sql = Sql & " AND CS.AccountingDate<=" & ContractEndDate.DateTimeVBtoSQL(GAccountGAGlobal_definst.GA.BaseType)
		Sql = Sql & " AND Voucher IS NOT NULL"
		Sql = Sql & " AND SO.ContractCustomerCompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
		Sql = Sql & " AND SO.BInvoice=" & OrderEntry.VBtoSQL(GAccountGAGlobal_definst.GA.BaseType)
		Sql = Sql & " AND SO.ContractCustomerCode" & xCustomer.Code.VBtoSQLEgal
		Sql = Sql & " ORDER BY SO.ContractCustomerCode, Voucher"
		
		
		r = GAccountGAGlobal_definst.GA.ExecuteQueryWithResult(Sql, rs, NbVouchers)
		
		If r Then
			' Every returned voucher starts checked, with its text trimmed.
			Me.XV.Redim(0, NbVouchers - 1, CVCASE, CVVOUCHER)
			For lc = 0 To NbVouchers - 1
				Me.XV.Value(lc, CVCASE) = True
				Me.XV.Value(lc, CVVOUCHER) = Trim(rs.rdoColumns("Voucher").Value)
				rs.MoveNext()
			Next lc
		End If
		XV.BindToGrid(Me.lstVouchers)
		
		UpdateContext()
		' Cleared even when the query failed, so the tab does not query again until a date
		' changes.
		PeriodModify = False
		
		Me.Cursor = Cursors.Default
		
		If Not r Then
			Call GUI.GErrorMessage.Display(GBasicGBGlobal_definst.GB.Error, True)
		End If
	End Sub
	
	Private Sub optFixedDate_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optFixedDate.CheckedChanged
		If eventSender.Checked Then
			UpdateContext()
		End If
	End Sub
	
	Private Sub optLastDate_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optLastDate.CheckedChanged
		If eventSender.Checked Then
			UpdateContext()
		End If
	End Sub
	
	Private Sub SSTab_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SSTab.SelectedIndexChanged
		If Not frmLoaded Then
			Exit Sub
		End If
		
		' Vouchers are reloaded only when the vouchers tab is opened, the period has changed and
		' is valid; if FillPeriod rejects it, the dates tab is selected again.
		If (SSTab.SelectedTab Is _SSTab_TabPage2) And PeriodModify And IsPeriodValid Then
			If FillPeriod() Then
				LoadVouchers()
			Else
				SSTab.SelectedTab = _SSTab_TabPage0
			End If
		End If
	End Sub
	
	Private Sub MakeInvoiceVouchers()
		Dim lv As Short
		
		InvoiceVouchers = New GBasic.GCollectionGBString
		Dim Voucher As GBasic.GBString
		
		' Builds a new collection from the checked XV rows only; with no loaded vouchers it stays
		' empty.
		For lv = 0 To Me.NbVouchers - 1
			If XV.Value(lv, CVCASE) = True Then
				'cannot use two times the same Voucher => CollectionGBString
				Voucher = New GBasic.GBString
				Voucher.Value = CStr(Me.XV.Value(lv, CVVOUCHER))
				Me.InvoiceVouchers.Add(Voucher, Trim(CStr(Me.XV.Value(lv, CVVOUCHER))))
			End If
		Next lv
	End Sub
	
	Private Function FillPeriod() As Boolean
		Dim r As Boolean = True
		If (Trim(Me.mskDateDeb.Text) <> "") And (Me.mskDateDeb.Text <> GUIGUIGlobal_definst.GU.NODATE) Then
			StartDate.Value = CDate(Me.mskDateDeb.Text)
		Else
			StartDate.SetDateNull()
		End If
		EndDate.Value = CDate(Me.mskDateEnd.Text)
		' DateDiff in seconds from end to start is positive only when the start is later, for
		' example start 10/02 and end 09/02; a null start skips the check.
		If (Not StartDate.DateIsNull) AndAlso (DateDiff(DateInterval.Second, EndDate.Value, StartDate.Value) > 0) Then
			GUI.GErrorMessage.DisplaySingleMessage(GGlobal.MMessage.FindMessage(6, ELabel.edate))
			r = False
		End If
		
		FillPeriod = r
	End Function
	
	''' <summary>
	''' Checks the masked text without changing StartDate or EndDate: the start may be NODATE, the
	''' end must be a valid date, and a given start must not be after the end.
	''' </summary>
	Private Function IsPeriodValid() As Boolean
		Dim r As Boolean
		Dim startD As New GBasic.GBDate
		Dim endD As New GBasic.GBDate
		
		r = True
		'StartDate non obligatoire
		r = r And GUIGUIGlobal_definst.GU.IsFieldValid((GUIGUIGlobal_definst.GU.IsDateFieldValid(Me.mskDateDeb.Text) Or (Me.mskDateDeb.Text = GUIGUIGlobal_definst.GU.NODATE)), lblDeb)
		r = r And GUIGUIGlobal_definst.GU.IsFieldValid(GUIGUIGlobal_definst.GU.IsDateFieldValid(Me.mskDateEnd.Text), lblEnd)
		
		If r And (Me.mskDateDeb.Text <> GUIGUIGlobal_definst.GU.NODATE) Then
			startD.Value = CDate(Me.mskDateDeb.Text)
			endD.Value = CDate(Me.mskDateEnd.Text)
			r = startD.IsInfOrEgalTo(endD)
			' The order test result is passed to IsFieldValid with the period frame, while the
			' single-field tests use their own labels.
			Call GUIGUIGlobal_definst.GU.IsFieldValid(r, fraPeriod)
		End If
		
		IsPeriodValid = r
	End Function
	
	Private Function IsInvoiceDateValid() As Boolean
		Dim r As Boolean
		
		r = True
		
		' Outside fixed-date mode the invoice date is not checked and counts as valid.
		If Me.optFixedDate.Checked Then
			r = GUIGUIGlobal_definst.GU.IsDateFieldValid(Me.mskInv.Text)
		End If
		
		Call GUIGUIGlobal_definst.GU.IsFieldValid(r, optFixedDate)
		
		IsInvoiceDateValid = r
	End Function
	
	''' <summary>
	''' Counts the company's rows in Invoice; a failed query also returns 0.
	''' </summary>
	Private Function GetInvoiceNumber() As Integer
		Dim Sql As String
		Dim NRows As Integer
		Dim rs As GBasic.GMDBResultSet = Nothing
		
		Dim re As Boolean = True
		
		Sql = "SELECT count(*) as Nbr"
		Sql = Sql & " FROM Invoice"
		Sql = Sql & " WHERE CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
		re = GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(Sql, rs, NRows)
		If re Then
			Return CInt(rs.rdoColumns("Nbr").Value)
		Else
			Return 0
		End If
	End Function
End Class
