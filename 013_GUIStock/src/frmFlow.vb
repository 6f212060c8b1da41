''' <summary>
''' Dialog that creates or edits one stock flow. On load it finds the flow's stock, fills the reason
''' and linked-stock combos from SQL, and copies the flow's values into the controls. Each control
''' change reruns UpdateContext and sets Modify. OK writes the edits back into the flow object
''' passed to the constructor, adding insert stamps for a new flow. Nothing in this form writes to
''' the database.
''' </summary>
Public Class frmFlow
    Dim flow As GStock.GFlow
    Dim stock As GStock.GStock
    Dim state As GDeclaration.EFlowState
    ''' <summary>
    ''' Set by the change handlers. It is cleared after Load fills the controls, so programmatic
    ''' filling does not count as an edit.
    ''' </summary>
    Dim Modify As Boolean
    Dim AllowUpd As Boolean
    Public Sub New(ByVal flow As GStock.GFlow, ByVal state As GDeclaration.EFlowState)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.flow = flow
        Me.state = state
    End Sub

    Private Sub LoadMessage()
        ' The stock code appears in the title only for an existing flow. This needs stock to be
        ' loaded first.
        Me.Text = GGlobal.ui.GetFormTitle(GDeclaration.EObjectType.EFlow, IIf(state = GDeclaration.EFlowState.EToBeCreated, "", stock.Code.Value))
        Me.cmdOK.Text = GGlobal.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
        Me.cmdCancel.Text = GGlobal.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)

        lblQuantity.Text = "&" & GGlobal.ui.GetGlobalMessage(GDeclaration.EGlobalMessage.EQuantity) & " :"
        lblReason.Text = "&" & GGlobal.ui.GetGlobalMessage(GDeclaration.EGlobalMessage.EReason) & " :"

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Close()
    End Sub


    Private Sub LoadGcmbReason()
        Dim Sql As String

        Sql = "SELECT ltrim(rtrim(Code)) as CCode,Code+' '+Label As CodeLabel"
        Sql &= " FROM InfoListItem"
        ' Each column name is followed directly by the helper's output, so the helper must supply
        ' the comparison operator as well as the value.
        Sql &= " WHERE CompanyCode" & GGlobal.StockConfig.FlowReasonListCompanyCode.VBtoSQLEgal
        Sql &= " AND InfoList_Code" & GGlobal.StockConfig.FlowReasonListCode.VBtoSQLEgal

        GcmbReason.DSN = GGlobal.GDataGDGlobal_definst.GD.DSN
        GcmbReason.SQL = Sql
        GcmbReason.BoundColumn = "CCode"
        GcmbReason.ListField = "CodeLabel"
    End Sub
    Private Sub LoadGcmbLinkedStock()
        Dim Sql As String

        Sql = "SELECT ltrim(rtrim(Code)) as CCode,Code+' '+Label As CodeLabel"
        Sql &= " FROM Stock"
        Sql &= " WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
        ' Lists the stocks of the same company and article, leaving out the flow's own stock.
        Sql &= " AND Code" & stock.Code.VBtoSQLDiff
        Sql &= " AND Stock.Article_CompanyCode" & stock.Article_CompanyCode.VBtoSQLEgal
        Sql &= " AND Stock.Article_Code" & stock.Article_Code.VBtoSQLEgal

        GcmbLinkedStock.DSN = GStock.GGStock.DSN
        GcmbLinkedStock.SQL = GStock.GGStock.MakeQueryUnicode(Sql)
        GcmbLinkedStock.BoundColumn = "CCode"
        GcmbLinkedStock.ListField = "CodeLabel"
    End Sub

    Private Sub frmFlow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        stock = New GStock.GStock
        ' The stock must be found before LoadGcmbLinkedStock and LoadMessage, because both read
        ' its codes.
        stock.Find(flow.Stock_CompanyCode, flow.Stock_Code)

        LoadGcmbReason()
        LoadGcmbLinkedStock()

        GnumQuantity.Text = CStr(flow.Quantity)
        GcmbReason.Text = flow.ReasonCode.Value
        GcmbLinkedStock.Text = flow.LinkedStock_Code.Value

        LoadMessage()
        Call UpdateContext()
        ' Assigning Text above may raise Change events, which set Modify to True.
        Modify = False
        MinimumSize = Size
    End Sub
    Private Sub UpdateContext()
        Dim valid As Boolean
        valid = True
        ' The quantity is valid only when it is numeric, non-empty, not "0" and no larger in
        ' magnitude than Integer.MaxValue, so the later CInt fits. AndAlso keeps CDbl from running
        ' on non-numeric text.
        valid = valid And GGlobal.GUIGUIGlobal_definst.GU.IsFieldValid(IsNumeric(GnumQuantity.Text) AndAlso System.Math.Abs(CDbl(GnumQuantity.Text)) <= Integer.MaxValue And GnumQuantity.Text <> "0" And GnumQuantity.Text <> "", lblQuantity)
        ' For example, 5 labels the linked stock "From" and -5 labels it "To". Non-numeric text
        ' leaves the label unchanged.
        If IsNumeric(GnumQuantity.Text) Then
            If CDbl(GnumQuantity.Text) > 0 Then
                lblLinkedStock.Text = GGlobal.UI.GetGlobalMessage(GDeclaration.EGlobalMessage.EFrom) & " :"
            Else
                lblLinkedStock.Text = GGlobal.UI.GetGlobalMessage(GDeclaration.EGlobalMessage.ETo) & " :"
            End If
        End If
        ' Quantity and linked stock can be edited only when creating a flow. The reason stays
        ' editable.
        GcmbLinkedStock.GEnabled = (state = GDeclaration.EFlowState.EToBeCreated)
        GnumQuantity.GEnabled = (state = GDeclaration.EFlowState.EToBeCreated)
        cmdOK.Enabled = valid
    End Sub
    Private Sub GnumQuantity_Change(ByVal Sender As System.Object, ByVal e As GXNumeric.GNumeric.ChangeEventArgs) Handles GnumQuantity.Change
        Call UpdateContext()
        Modify = True
    End Sub
    Private Sub GcmbReason_Change(ByVal Sender As Object, ByVal e As System.EventArgs) Handles GcmbReason.Change
        Call UpdateContext()
        Modify = True
    End Sub

    Private Sub GcmbLinkedStock_Change(ByVal Sender As Object, ByVal e As System.EventArgs) Handles GcmbLinkedStock.Change
        Call UpdateContext()
        Modify = True
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' With no edits, the form closes without setting DialogResult to OK.
        If Modify Then
            ' CInt rounds fractions to the nearest even integer, so 2.5 becomes 2.
            flow.Quantity = CInt(GnumQuantity.Text)
            flow.ReasonCode.Value = GcmbReason.BoundText
            ' An empty selection keeps any linked stock the flow already had.
            If GcmbLinkedStock.BoundText <> "" Then
                flow.LinkedStock_CompanyCode.Value = GGlobal.UI.Company.Code.Value
                flow.LinkedStock_Code.Value = GcmbLinkedStock.BoundText
            End If
            If state = GDeclaration.EFlowState.EToBeCreated Then
                flow.InsertCompanyCode.Value = GGlobal.UI.Company.Code.Value
                flow.InsertUserCode.Value = GGlobal.UI.Cashier.Code.Value
                flow.InsertCashDeskCompanyCode.Value = GGlobal.UI.CashDesk.CompanyCode.Value
                flow.InsertCashDeskCode.Value = GGlobal.UI.CashDesk.Code.Value
                flow.Type = GStock.GDeclaration.EFlowType.EManagement
                flow.FlowDate.Value = Now
            End If
            DialogResult = Windows.Forms.DialogResult.OK
        End If
        Modify = False
        Close()
    End Sub

    Private Sub frmFlow_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Static keeps Done across activations, so focus moves to the quantity only the first time
        ' the form is activated.
        Static Done As Boolean
        If Not Done Then
            Me.GnumQuantity.Focus()
            Done = True
        End If
    End Sub
End Class
