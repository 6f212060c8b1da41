' Edits invoicing settings: a price-group flag and, for each tax code of the cashier's company,
' the ticket used for monthly commission and for additional commission adjustment accounts. showMe
' stores the cashier and reads the update permission, fills the checkbox and the two in-memory
' arrays (Z behind ListCom, V behind ListSurCom) from the database, then opens the form modally.
' Load then sets the captions and enables OK. Grid edits and the ticket picker write into the
' arrays. OK replaces every stored adjustment account of both commission types with the array
' contents, and Modify lets closing ask before unsaved edits are discarded.
Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel

Friend Class frmConfig
  Inherits System.Windows.Forms.Form
  ''' <summary>
  ''' True once the checkbox or a grid cell changes; cleared after a successful save so Closing does
  ''' not prompt.
  ''' </summary>
  Private Modify As Boolean
  ''' <summary>
  ''' Whether the cashier holds the "SFConfigUpd" right; it gates the OK button and the discard
  ''' prompt.
  ''' </summary>
  Private AllowUpd As Boolean
  Private Cashier As GData.GCashier
  ''' <summary>
  ''' Row count of both V and Z, set by the tax code query in LoadListTicket.
  ''' </summary>
  Private NbrTicket As Integer
  ''' <summary>
  ''' Column indices into V and Z: 0 holds the tax code, 1 holds the combined ticket value.
  ''' </summary>
  Private Const TCODE As Short = 0
  Private Const TTICKET As Short = 1
  ''' <summary>
  ''' One row per tax code for ListSurCom, holding ECTMoreCom tickets.
  ''' </summary>
  Private V As New GUI.GXArray 'TCode;Ticket
  ''' <summary>
  ''' One row per tax code for ListCom, holding ECTMonthCom tickets.
  ''' </summary>
  Private Z As New GUI.GXArray 'TCode;Ticket

  Public Sub showMe(ByRef pCashier As GData.GCashier)
    Cashier = pCashier
    AllowUpd = Cashier.Allow("SFConfigUpd")

    chkPriceGroup.CheckState = CInt(IIf(GICCI.PriceGroup.Value, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked))

    LoadListTicket()

    ' Setting the checkbox above raises CheckStateChanged, which sets Modify, so it is reset here
    ' before the user sees the form.
    Modify = False
    Me.ShowDialog()
  End Sub
  Private Sub chkPriceGroup_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkPriceGroup.CheckStateChanged
    Modify = True
  End Sub
  Private Sub cmdCancel_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdCancel.Click
    Me.Close()
  End Sub
  ''' <summary>
  ''' Members are passed by position to FindMessage, so reordering them changes which caption each
  ''' control receives.
  ''' </summary>
  Private Enum EfrmConfig
    ETitle = 0
    EfraContractFollowup
    EchkPriceGroup
    EfraAdjAccount
    ElblTicketCom
    ElblTicketSurCom
    ETCode
    ETTicket
  End Enum

  Private Sub LoadMessage()
    Me.Text = MMessage.FindMessage(1, EfrmConfig.ETitle)
    fraContractFollowup.Text = MMessage.FindMessage(1, EfrmConfig.EfraContractFollowup)
    chkPriceGroup.Text = MMessage.FindMessage(1, EfrmConfig.EchkPriceGroup)
    fraAdjAccount.Text = MMessage.FindMessage(1, EfrmConfig.EfraAdjAccount)
    lblTicketCom.Text = MMessage.FindMessage(1, EfrmConfig.ElblTicketCom)
    lblTicketSurCom.Text = MMessage.FindMessage(1, EfrmConfig.ElblTicketSurCom)

    ListCom.Columns(0).Caption = MMessage.FindMessage(1, EfrmConfig.ETCode)
    ListCom.Columns(1).Caption = MMessage.FindMessage(1, EfrmConfig.ETTicket)
    ListSurCom.Columns(0).Caption = MMessage.FindMessage(1, EfrmConfig.ETCode)
    ListSurCom.Columns(1).Caption = MMessage.FindMessage(1, EfrmConfig.ETTicket)

    cmdOK.Text = GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
    cmdCancel.Text = GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)
  End Sub

  Private Sub cmdOK_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdOK.Click
    Dim b As Boolean
    Dim i As Short
    Dim Adj As New GInvoicing.GAdjAccount
    Dim TicketCode As New GBasic.GBString
    Dim TTicketCode As GBasic.GTicketCodeUsage

    GICCI.PriceGroup.Value = chkPriceGroup.CheckState = System.Windows.Forms.CheckState.Checked
    ' CShort of the check state stores 1 when checked and 0 when unchecked.
    b = Config.WriteInteger("InvoiceConfig", "PriceGroup", CShort(chkPriceGroup.CheckState))

    ' Existing accounts of both types are deleted, then rebuilt from the arrays. If a delete
    ' fails, nothing is inserted, the error is shown and the form stays open.
    b = GI.IConfig.DeleteAllAdjAccount(GInvoicing.GDeclaration.ECommissionType.ECTMonthCom, True)
    If b Then b = GI.IConfig.DeleteAllAdjAccount(GInvoicing.GDeclaration.ECommissionType.ECTMoreCom, True)

    If b Then
      For i = 0 To NbrTicket - 1
        If Not IsDBNull(Z.Value(i, 1)) Then
          TicketCode.Value = Z.Value(i, 1)
          ' A row with no ticket is skipped, so that tax code ends up with no adjustment account
          ' of this type.
          If String.IsNullOrEmpty(TicketCode.Value) Then Continue For
          Adj.CompanyCode.Value = Cashier.CompanyCode.Value
          Adj.CType_Renamed = GInvoicing.GDeclaration.ECommissionType.ECTMonthCom
          Adj.TaxCode.Value = Z.Value(i, TCODE)
          ' Splits the displayed ticket value into the ticket code and minimum unit stored as
          ' separate fields.
          TTicketCode = New GBasic.GTicketCodeUsage("", TicketCode.Value)
          Adj.TicketCode.Value = TTicketCode.Code
          Adj.TicketMinUnit = TTicketCode.Usage
          TTicketCode = Nothing
          ' The same Adj object is filled and added for every row. Once an AddNew fails, b stays
          ' False and the remaining rows are not added.
          If b Then b = Adj.AddNew(True)
        End If
      Next i

      For i = 0 To NbrTicket - 1
        If Not IsDBNull(V.Value(i, 1)) Then
          TicketCode.Value = V.Value(i, 1)
          If String.IsNullOrEmpty(TicketCode.Value) Then Continue For
          Adj.CompanyCode.Value = Cashier.CompanyCode.Value
          Adj.CType_Renamed = GInvoicing.GDeclaration.ECommissionType.ECTMoreCom
          Adj.TaxCode.Value = V.Value(i, TCODE)
          TTicketCode = New GBasic.GTicketCodeUsage("", TicketCode.Value)
          Adj.TicketCode.Value = TTicketCode.Code
          Adj.TicketMinUnit = TTicketCode.Usage
          TTicketCode = Nothing
          If b Then b = Adj.AddNew(True)
        End If
      Next i
    End If
    If b Then
      Modify = False
      Me.Close()
    Else
      GUI.GErrorMessage.Display(GB.Error, True, "")
    End If
  End Sub
  Private Sub frmConfig_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
    GUI.GTDBGrid.SetFlatStyle(ListCom)
    GUI.GTDBGrid.SetFlatStyle(ListSurCom)
    Call LoadMessage()
    Modify = False
    ' The designed size becomes the minimum, so the window can grow but not shrink.
    MinimumSize = Size
    UpdateContexte()
  End Sub
  Private Sub UpdateContexte()
    Dim Allow As Boolean
    Allow = AllowUpd
    cmdOK.Enabled = Allow
  End Sub

  Private Sub ListCom_AfterColUpdate(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles ListCom.AfterColUpdate
    Dim a As Short
    ' The grid is bound to Z, so the bookmark is the array row index.
    a = ListCom.Bookmark
    If e.ColIndex = 0 Then
      Z.Value(a, e.ColIndex) = ListCom.Columns.Item(e.ColIndex).Value
    End If
    If e.ColIndex = 1 Then
      Z.Value(a, e.ColIndex) = ListCom.Columns.Item(e.ColIndex).Value
    End If
    Modify = True
  End Sub
  Private Sub ListCom_ButtonClick(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles ListCom.ButtonClick
    Dim TicketCode As New GBasic.GBString
    Dim TicketCodeP As New GBasic.GBString
    Dim Dlg As New frmTicketList
    Dim a As Short
    a = ListCom.Bookmark
    ' Only the ticket column opens the picker. It receives both arrays and the row, and the grid
    ' is refreshed so the value it stores at column 1 is shown.
    If e.ColIndex = 1 Then
      TicketCodeP.Value = Z.Value(a, 0)
      Dlg.showMe(Cashier, V, Z, a, 1, "Comm", TicketCodeP)
      Call ListCom.Refresh()
    End If
    Modify = True
  End Sub
  Private Sub ListSurCom_AfterColUpdate(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles ListSurCom.AfterColUpdate
    Dim a As Short
    a = ListSurCom.Bookmark
    If e.ColIndex = 0 Then
      V.Value(a, e.ColIndex) = ListSurCom.Columns.Item(e.ColIndex).Value
    End If
    If e.ColIndex = 1 Then
      V.Value(a, e.ColIndex) = ListSurCom.Columns.Item(e.ColIndex).Value
    End If
    Modify = True
  End Sub
  Private Sub ListSurCom_ButtonClick(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles ListSurCom.ButtonClick
    Dim TicketCode As New GBasic.GBString
    Dim TicketCodeP As New GBasic.GBString
    Dim Dlg As New frmTicketList
    Dim a As Short
    a = ListSurCom.Bookmark
    If e.ColIndex = 1 Then
      TicketCodeP.Value = V.Value(a, 0)
      Dlg.showMe(Cashier, V, Z, a, 1, "SurComm", TicketCodeP)
      Call ListSurCom.Refresh()
    End If
    Modify = True
  End Sub
  Private Sub LoadListTicket()
    Dim Req As String
    Dim RsComm As GBasic.GMDBResultSet = Nothing
    Dim l As Integer
    Dim i As Short
    Dim j As Short
    Dim Zi As Short
    Dim K As String
    Dim TaxCodeValue As New GBasic.GBString
    Dim TicketValue As New GBasic.GBString
    Dim TType As GInvoicing.GDeclaration.ECommissionType
    Dim b As Boolean = True

    ' Each tax code of the company becomes one row in both V and Z.
    Req = "SELECT Code FROM Tax"
    Req = Req & " WHERE CompanyCode " & Cashier.CompanyCode.VBtoSQLEgal
    b = GD.ExecuteQueryWithResult(Req, RsComm, NbrTicket)

    ' Rows 0 to NbrTicket-1 and columns 0 to 2. Only columns 0 and 1 are filled here.
    V.Redim(0, NbrTicket - 1, 0, 2)
    For i = 0 To NbrTicket - 1
      TaxCodeValue.SQLToVB(RsComm.rdoColumns("Code").Value)
      V.Value(i, 0) = TaxCodeValue.Value
      Call RsComm.MoveNext()
    Next i

    ' The same result set is rewound so Z gets the same tax codes in the same order as V.
    Call RsComm.MoveFirst()
    Z.Redim(0, NbrTicket - 1, 0, 2)
    For i = 0 To NbrTicket - 1
      TaxCodeValue.SQLToVB(RsComm.rdoColumns("Code").Value)
      Z.Value(i, 0) = TaxCodeValue.Value
      Call RsComm.MoveNext()
    Next i

    Req = "SELECT CType, TaxCode, TicketCode, TicketMinUnit"
    Req = Req & " FROM AdjAccount WHERE CompanyCode" & Cashier.CompanyCode.VBtoSQLEgal
    Req = Req & " AND (CType = " & GInvoicing.GDeclaration.ECommissionType.ECTMoreCom
    Req = Req & " OR CType = " & GInvoicing.GDeclaration.ECommissionType.ECTMonthCom & ")"
    b = GI.ExecuteQueryWithResult(Req, RsComm, l)
    For i = 0 To l - 1
      Call TaxCodeValue.SQLToVB(RsComm.rdoColumns("TaxCode").Value)
      Call TicketValue.SQLToVB(RsComm.rdoColumns("TicketCode").Value)
      j = CShort(CStr(RsComm.rdoColumns("TicketMinUnit").Value))
      ' The ticket code and the minimum unit padded to two digits form one value; for example,
      ' ticket "T1" with unit 5 gives "T105".
      K = TicketValue.Value & j.ToString("00")
      For Zi = 0 To NbrTicket - 1
        If Not IsDBNull(RsComm.rdoColumns("CType").Value) Then TType = CInt(RsComm.rdoColumns("CType").Value)
        ' ECTMoreCom rows go to V and ECTMonthCom rows to Z, matched on tax code. If several
        ' accounts share a tax code and type, the last one read wins.
        If V.Value(Zi, TCODE) = TaxCodeValue.Value And TType = GInvoicing.GDeclaration.ECommissionType.ECTMoreCom Then
          V.Value(Zi, TTICKET) = K
        End If
        If Z.Value(Zi, TCODE) = TaxCodeValue.Value And TType = GInvoicing.GDeclaration.ECommissionType.ECTMonthCom Then
          Z.Value(Zi, TTICKET) = K
        End If
      Next Zi
      Call RsComm.MoveNext()
    Next i
    ' Binding happens after both arrays are filled, so the grids open showing the stored tickets.
    V.BindToGrid(ListSurCom)
    Z.BindToGrid(ListCom)
  End Sub
  Private Sub frmConfig_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
    ' Answering No cancels the close. Any other answer closes without saving.
    If Modify And AllowUpd Then
      Select Case GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.QuestionDiscardChanges)
        Case MsgBoxResult.No
          e.Cancel = True
      End Select
    End If
  End Sub

End Class
