' Shows a modal settings dialog for block discounts: a price-group checkbox, plus a grid that
' pairs each tax code of the cashier's company with a ticket code. ShowMe records the cashier and
' their update right, then the Load handler fills captions and the grid. The grid reads from and
' writes to the shared array V, which both grid handlers and the ticket picker update. On OK, the
' price-group flag is stored, every block-discount adjustment account is deleted, and one account
' is re-added per filled ticket cell. The Modify flag drives the discard prompt on closing.
Imports GData.GDataRelease
Imports GData.GTicketInfo
Imports GUI.VB6
Imports GUI.FileIO
Imports GUI.GUIRelease
Imports GData.GCodeCompatibility
Imports GBasic.BasicRelease
Friend Class frmConfig
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Message ids for FindMessage; values are implicit from 0, so reordering members changes which
	''' caption is fetched.
	''' </summary>
	Private Enum EfrmConfig
		Etitle
		EfraContractFollowup
		EchkPriceGroup
		ETCode
		ETTicket
		EFraAdjust
	End Enum
	
	
	
	''' <summary>
	''' Set by grid edits and the checkbox, and cleared after loading and after a successful save,
	''' so only real edits trigger the discard prompt.
	''' </summary>
	Private Modify As Boolean
	Private AllowUpd As Boolean
	Private Cashier As GData.GCashier
	
	Private V As New GUI.GXArray
	
	Private NbrTicket As Integer
	
	''' <summary>
	''' Column indexes shared by the grid and by V: column 0 holds the tax code and column 1 holds
	''' the ticket text.
	''' </summary>
	Private Const TCODE As Short = 0
	Private Const TTICKET As Short = 1
	Public Sub ShowMe(ByRef PCashier As GData.GCashier)
		Cashier = PCashier
		' Without this right the OK button is disabled and the closing prompt is skipped.
		AllowUpd = Cashier.Allow("SFConfigUpd")
		chkPriceGroup.CheckState = IIf(GGlobal.GICBI.PriceGroup.Value, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
        ' Setting CheckState above fires CheckStateChanged and sets Modify, so the flag is reset
        ' here.
        Modify = False
        Me.ShowDialog()
	End Sub
	
	Private Sub chkPriceGroup_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPriceGroup.CheckStateChanged
		Modify = True
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	Private Sub LoadMessage()
        Me.Text = GGlobal.MMessage.FindMessage(EModule.ICB, EfrmConfig.Etitle)
        Me.fraContractFollowup.Text = GGlobal.MMessage.FindMessage(EModule.ICB, EfrmConfig.EfraContractFollowup)
        Me.chkPriceGroup.Text = GGlobal.MMessage.FindMessage(EModule.ICB, EfrmConfig.EchkPriceGroup)
        Me.ListBlock.Columns(TCODE).Caption = GGlobal.MMessage.FindMessage(EModule.ICB, EfrmConfig.ETCode)
        Me.ListBlock.Columns(TTICKET).Caption = GGlobal.MMessage.FindMessage(EModule.ICB, EfrmConfig.ETTicket)
        Me.cmdOK.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
        Me.cmdCancel.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)
        Me.grpAdj.Text = GGlobal.MMessage.FindMessage(EModule.ICB, EfrmConfig.EFraAdjust)
    End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim OK As Boolean
		Dim AdjAcc As New GInvoicing.GAdjAccount
		Dim Ticket As New GBasic.GBString
		
		' Stores the comparison result, so an unchecked box gives False.
		GGlobal.GICBI.PriceGroup.Value = chkPriceGroup.CheckState = System.Windows.Forms.CheckState.Checked
		' CShort of the state stores Checked as 1 and Unchecked as 0.
		OK = GGlobal.Config.WriteInteger("InvoiceConfig", "PriceGroup", CShort(chkPriceGroup.CheckState))
		' OK is reassigned here, so only the delete result decides whether rows are re-added.
		OK = UpgradeSupport.GInvoicingGIGlobal_definst.GI.IConfig.DeleteAllAdjAccount(GInvoicing.GDeclaration.ECommissionType.ECTBlockDiscount, True)
		If OK Then
			For TI As Integer = 0 To NbrTicket - 1
				If Not IsDBNull(V.Value(TI, TTICKET)) Then
					With Ticket
						.Value = V.Value(TI, TTICKET)
						If Not String.IsNullOrEmpty(.Value) Then
							AdjAcc.CompanyCode.Value = Cashier.CompanyCode.Value
							AdjAcc.CType_Renamed = GInvoicing.GDeclaration.ECommissionType.ECTBlockDiscount
							AdjAcc.TaxCode.Value = V.Value(TI, TCODE)
							' Anything from ".." onward is dropped; for example "ABC05..x" becomes
							' "ABC05".
							If .Value.Contains("..") Then
								.Value = .Value.Substring(0, .Value.IndexOf(".."))
							End If
							' Splits the ticket text into the Code and Usage values that fill
							' TicketCode and TicketMinUnit.
							Dim TUC As New GBasic.GTicketCodeUsage(Cashier.CompanyCode.Value, .Value)
							AdjAcc.TicketCode.Value = TUC.Code
							AdjAcc.TicketMinUnit = TUC.Usage
							TUC = Nothing
							' After the first failed insert, OK stays False and the remaining rows
							' are not added.
							If OK Then OK = AdjAcc.AddNew(True)
						End If
					End With
				End If
			Next TI
		End If
		
		If OK Then
			' Cleared before Close so the Closing handler does not ask to discard.
			Modify = False
			Me.Close()
		Else
			GUI.GErrorMessage.Display(UpgradeSupport.GBasicGBGlobal_definst.GB.Error, True, "")
		End If
		
	End Sub
	
	Private Sub frmConfig_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        GUI.GTDBGrid.SetFlatStyle(Me.ListBlock)
        LoadMessage()
		
		LoadListTicket()
		Modify = False
		Me.MinimumSize = Me.Size
		UpdateContexte()
	End Sub
	
	Private Sub UpdateContexte()
		Me.cmdOK.Enabled = AllowUpd
	End Sub
	
	Private Sub frmConfig_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
		If Modify And AllowUpd Then
			' Answering No cancels the close and keeps the dialog open.
			If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.QuestionDiscardChanges) = MsgBoxResult.No Then
				e.Cancel = True
			End If
		End If
	End Sub
	
	Private Sub LoadListTicket()
		Dim Buf As String
		Dim RS As GBasic.GMDBResultSet = Nothing
		Dim Nb As Integer
		Dim TI As Short, TC As Short, Lg As Short
		Dim S As String
        Dim Code As New GBasic.GBString, Ticket As New GBasic.GBString
		
		' NbrTicket receives the row count and sizes both V and the save loop in cmdOK_Click.
		Buf = "SELECT Code FROM Tax WHERE CompanyCode " & Cashier.CompanyCode.VBtoSQLEgal
		UpgradeSupport.GDataGDGlobal_definst.GD.ExecuteQueryWithResult(Buf, RS, NbrTicket)
		V.Redim(0, NbrTicket - 1, 0, 2)
		For TI = 0 To NbrTicket - 1
			Code.SQLToVB(RS.rdoColumns("Code").Value)
			V.Value(TI, TCODE) = Code.Value
			RS.MoveNext()
		Next TI
		RS.MoveFirst()
		
		Buf = "SELECT CType, TaxCode, TicketCode, TicketMinUnit"
		Buf = Buf & " FROM AdjAccount WHERE CompanyCode" & Cashier.CompanyCode.VBtoSQLEgal
		' Only block-discount adjustment accounts are read, matching the type that cmdOK_Click
		' deletes and re-adds.
		Buf = Buf & " AND CType = " & GInvoicing.GDeclaration.ECommissionType.ECTBlockDiscount
		UpgradeSupport.GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(Buf, RS, Nb)
		
		
		For TI = 0 To Nb - 1
			Code.SQLToVB(RS.rdoColumns("TaxCode").Value)
			Ticket.SQLToVB(RS.rdoColumns("TicketCode").Value)
			Lg = RS.rdoColumns("TicketMinUnit").Value
			' The minimum unit is padded to two digits; for example ticket "ABC" with unit 5 gives
			' "ABC05".
			S = Ticket.Value & Lg.ToString("00")
			For TC = 0 To NbrTicket - 1
				If Not IsDBNull(RS.rdoColumns("CType").Value) Then
					Dim TmpV As Integer = RS.rdoColumns("CType").Value
				End If
                ' Every V row whose tax code matches receives the ticket text, and rows with no
                ' match keep an empty cell.
                If V.Value(TC, TCODE) = Code.Value Then
                    V.Value(TC, TTICKET) = S
                End If
			Next TC
			RS.MoveNext()
		Next TI
		V.BindToGrid(ListBlock)
	End Sub
	
	Private Sub ListBlock_AfterColUpdate(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles ListBlock.AfterColUpdate
		Dim CurrentRow As Short
		' The grid bookmark is used directly as the row index into V.
		CurrentRow = ListBlock.Bookmark
		If e.ColIndex = TCODE Then
            V.Value(CurrentRow, e.ColIndex) = ListBlock.Columns(e.ColIndex).Value
        End If
        If e.ColIndex = TTICKET Then
            V.Value(CurrentRow, e.ColIndex) = ListBlock.Columns(e.ColIndex).Value
        End If

        Modify = True
    End Sub
	
	Private Sub ListBlock_ButtonClick(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles ListBlock.ButtonClick
		Dim Code As New GBasic.GBString
		Dim CurrentRow As Short
        Dim Ticket As New GBasic.GBString

        ' The picker receives V, the row and the ticket column, so it can write its choice into V;
        ' Refresh then shows the new value.
        Dim F As New frmTicketList
        CurrentRow = ListBlock.Bookmark
        If e.ColIndex = TTICKET Then
            Ticket.Value = V.Value(CurrentRow, TCODE)
            F.showMe(Cashier, V, CurrentRow, TTICKET, Ticket)
            ListBlock.Refresh()
        End If
        ' Set even when another column's button was clicked.
        Modify = True
	End Sub
	
End Class
