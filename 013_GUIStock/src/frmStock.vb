' Edits one stock record (label, article and owner) and, on a second tab, the list of its stock
' flows. On load, the combos are filled from SQL queries and the stock's values are copied into
' the controls; every edit sets Modify and calls UpdateContext, which decides whether OK is
' enabled. The flow tab is built only the first time it is selected: XFlow holds the rows bound to
' grid TL, and hidden columns record each row's type, pending state, internal reference and
' company codes. New, open and delete only change XFlow rows and their state, and queue deleted
' references in toBeDeleted. OK then writes the stock and replays all pending flow changes inside
' one transaction, which is closed with the overall success flag.
Option Strict Off
Option Explicit On

Public Class frmStock
    ''' <summary>
    ''' Stock being edited, passed to the constructor; an empty Code at load time means a new stock
    ''' is being created.
    ''' </summary>
    Private stock As GStock.GStock
    ''' <summary>
    ''' Set in Load when the stock code is empty; selects code entry versus code display, AddNew
    ''' versus Update, and whether the article can be changed.
    ''' </summary>
    Private GCreate As Boolean
    ''' <summary>
    ''' Set by every edit handler; OK writes only when it is true, and closing prompts only when it
    ''' is true and AllowUpd is set.
    ''' </summary>
    Private Modify As Boolean
    ''' <summary>
    ''' Result of the cashier permission "SSTKUpdate"; without it OK and all flow buttons stay
    ''' disabled.
    ''' </summary>
    Private AllowUpd As Boolean

    'flow
    Private XFlow As New GUI.GXArray
    ''' <summary>
    ''' Number of rows in XFlow; every Redim, Insert and Delete on XFlow is paired with a change to
    ''' this count.
    ''' </summary>
    Private nbFlow As Integer
    ''' <summary>
    ''' Column indexes shared by XFlow and TL: 0 to 8 are shown, 9 to 14 are hidden and carry what
    ''' FillFlowFromRow needs to rebuild a flow.
    ''' </summary>
    Private Const CFLOWDATE As Short = 0
    Private Const CFROMTO As Short = 1
    Private Const CLINKED As Short = 2
    Private Const CCOMPANY As Short = 3
    Private Const CUSER As Short = 4
    Private Const CCD As Short = 5
    Private Const CCDM As Short = 6
    Private Const CREASON As Short = 7
    Private Const CQUANTITY As Short = 8
    Private Const CTYPE_HIDDEN As Short = 9
    Private Const CSTATE_HIDDEN As Short = 10
    Private Const CIREF_HIDDEN As Short = 11
    Private Const CCDMCOMPANY_HIDDEN As Short = 12
    Private Const CCDCOMPANY_HIDDEN As Short = 13
    Private Const CLINKEDCOMPANY_HIDDEN As Short = 14
    ''' <summary>
    ''' Total column count, so the last column index passed to Redim is NBCOL - 1 = 14.
    ''' </summary>
    Private Const NBCOL As Short = 15
    ''' <summary>
    ''' Only reset to an empty string when the flow tab loads.
    ''' </summary>
    Private CurRow As String

    ''' <summary>
    ''' False until the flow tab is first shown; OK skips all flow saving while it is false, since
    ''' no flow rows can have been edited.
    ''' </summary>
    Private tabFlowLoaded As Boolean = False
    ''' <summary>
    ''' Internal references of flows that were already stored and have been removed from the grid;
    ''' OK deletes them after the row loop.
    ''' </summary>
    Private toBeDeleted As New GBasic.GCollectionDouble

    ''' <summary>
    ''' Translated labels set in LoadMessage and written into the CFROMTO column by FillRowFromFlow,
    ''' so LoadMessage must run before the grid is loaded.
    ''' </summary>
    Private strFrom As String
    Private strTo As String

    ''' <summary>
    ''' Keeps the given stock; the form's controls exist after InitializeComponent, before any Load
    ''' handler runs.
    ''' </summary>
    Public Sub New(ByVal stock As GStock.GStock)
        MyBase.New()
        InitializeComponent()
        Me.stock = stock
    End Sub
    ''' <summary>
    ''' Sets the window title and every caption, mixing translator global messages with this form's
    ''' own messages; the From/To and linked columns get blank headers.
    ''' </summary>
    Private Sub LoadMessage()

        Me.Text = GGlobal.UI.GetFormTitle(GDeclaration.EObjectType.EStock, stock.Code.Value)
        With GGlobal.GUIGUIGlobal_definst.GU.Translator
            Me.cmdOK.Text = .GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOk)
            Me.cmdCancel.Text = .GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)
            Me.fraIdentification.Text = .GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EIdentification)
            Me.lblCode.Text = .GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECode)
            Me.lblLabel.Text = .GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ELabel)
            ' Article label is built from the object type name, with an & accelerator prefix and a
            ' trailing colon.
            Me.lblArticle.Text = "&" & GGlobal.UI.GetSingleObjectTypeName(GDeclaration.EObjectType.EArticle) & " :"
            Me.cmdDeleteFlow.Text = .GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EDelete)
            cmdOpenFlow.Text = .GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOpen)
            cmdNewFlow.Text = .GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ENew)

            fraOwner.Text = GetMessage(EfrmStock.EfraOwner)
            lblOwnerCashDesk.Text = GetMessage(EfrmStock.ElblOwnerCashDesk)
            lblOwnerCashDeskModel.Text = GetMessage(EfrmStock.ElblOwnerCashDeskModel)
            lblOwnerCompany.Text = GetMessage(EfrmStock.ElblOwnerCompany)
            lblOwnerUser.Text = GetMessage(EfrmStock.ElblOwnerUser)

            TL.Columns(CFLOWDATE).Caption = GetMessage(EfrmStock.ECFLOWDATE)
            TL.Columns(CFROMTO).Caption = ""
            TL.Columns(CLINKED).Caption = ""
            TL.Columns(CCOMPANY).Caption = GetMessage(EfrmStock.ECCOMPANY)
            TL.Columns(CUSER).Caption = GetMessage(EfrmStock.ECUSER)
            TL.Columns(CCD).Caption = GetMessage(EfrmStock.ECCD)
            TL.Columns(CCDM).Caption = GetMessage(EfrmStock.ECCDM)
            TL.Columns(CREASON).Caption = GGlobal.UI.GetGlobalMessage(GDeclaration.EGlobalMessage.EReason)
            TL.Columns(CQUANTITY).Caption = GGlobal.UI.GetGlobalMessage(GDeclaration.EGlobalMessage.EQuantity)

            strFrom = GGlobal.UI.GetGlobalMessage(GDeclaration.EGlobalMessage.EFrom)
            strTo = GGlobal.UI.GetGlobalMessage(GDeclaration.EGlobalMessage.ETo)

            TabControl1.TabPages(0).Text = .GetCleanMessage(.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGeneral))
            TabControl1.TabPages(1).Text = GetMessage(EfrmStock.ETabFlow)
        End With



    End Sub

    ''' <summary>
    ''' Writes only when Modify is set: opens a transaction, copies the controls into the stock,
    ''' adds or updates it, replays pending flow rows if the flow tab was loaded, and ends the
    ''' transaction with bOK. On success Modify is cleared before Close so the Closing handler does
    ''' not ask to discard; on failure the error is shown and the form stays open.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' One flow object is reused for every row; FillFlowFromRow overwrites each field it sets
        ' before each save.
        Dim flow As New GStock.GFlow
        Dim bOK As Boolean = True

        If Modify Then
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            GStock.GGStock.BeginTransaction()

            stock.Label.Value = txtLabel.Text

            ' The article company is always the current company; only the article code comes from
            ' the combo.
            stock.Article_CompanyCode.Value = GGlobal.UI.Company.Code.Value
            stock.Article_Code.Value = Me.GcmbArticle.BoundText
            stock.OwnerCompanyCode.Value = Me.GcmbOwnerCompany.BoundText
            stock.OwnerCashDeskCode.Value = Me.GcmbOwnerCashDesk.BoundText
            ' A cash desk company is stored only when a cash desk is chosen; an empty BoundText
            ' gives an empty company code as well, and the model line below follows the same rule.
            stock.OwnerCashDeskCompanyCode.Value = CStr(IIf(GcmbOwnerCashDesk.BoundText = "", "", GGlobal.UI.Company.Code.Value))
            stock.OwnerCashDeskModelCode.Value = Me.GcmbOwnerCashDeskModel.BoundText
            stock.OwnerCashDeskModelCompanyCode.Value = CStr(IIf(GcmbOwnerCashDeskModel.BoundText = "", "", GGlobal.UI.Company.Code.Value))
            stock.OwnerUserCode.Value = GcmbOwnerUser.BoundText

            ' Code and company are assigned only when creating, so an existing stock keeps its
            ' key.
            If GCreate Then
                stock.Code.Value = Trim(Me.mskCode.Text)
                stock.CompanyCode.Value = GGlobal.UI.Company.Code.Value
                bOK = stock.AddNew(False)

            Else
                bOK = stock.Update(False)
            End If

            ' Flow changes are attempted only if the stock itself was saved.
            If bOK And tabFlowLoaded Then
                Dim state As GDeclaration.EFlowState
                ' Walks from the last row to row 0; because AddRow inserts new rows at index 0,
                ' this creates new flows in the order they were entered.
                For i As Integer = nbFlow - 1 To 0 Step -1
                    state = CInt(XFlow.Value(i, CSTATE_HIDDEN))
                    ' Already-created rows need no action here; removed stored flows are handled
                    ' through toBeDeleted below.
                    Select Case state
                        Case GDeclaration.EFlowState.EAlreadyCreated
                        Case GDeclaration.EFlowState.EToBeDeleted
                        Case GDeclaration.EFlowState.EToBeCreated
                            FillFlowFromRow(i, flow)
                            bOK = stock.AddNewFlow(flow, False)
                            ' A flow linked to another stock also stores its mirror from
                            ' GetMirror, but only if its own insert succeeded.
                            If bOK And flow.LinkedStock_Code.Value <> "" Then
                                bOK = flow.GetMirror.AddNew(False)
                            End If
                        Case GDeclaration.EFlowState.EToBeUpdated
                            FillFlowFromRow(i, flow)
                            bOK = flow.Update(False)
                        Case Else
                    End Select
                    ' The first failure stops the loop, so EndTransaction receives False.
                    If Not bOK Then Exit For
                Next i

                'delete flow
                For Each ref As Double In toBeDeleted
                    If Not bOK Then Exit For
                    bOK = stock.DeleteFlow(ref, False)
                    If Not bOK Then Exit For
                Next

            End If
            GStock.GGStock.EndTransaction(bOK)
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
        If bOK Then
            Modify = False
            Me.Close()
        Else
            GUI.GErrorMessage.Display(GGlobal.GBasicGBGlobal_definst.GB.Error, True, "")
        End If
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Asks to discard only when there are unsaved edits the user was allowed to save; answering No
    ''' cancels the close.
    ''' </summary>
    Private Sub frmPartner_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Modify And AllowUpd Then
            If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.QuestionDiscardChanges) = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Message numbers within this form's message domain; 7 and 8 are not used, because reason and
    ''' quantity captions come from global messages.
    ''' </summary>
    Private Enum EfrmStock
        EfraOwner = 1
        ElblOwnerCashDesk = 2
        ElblOwnerCashDeskModel = 3
        ElblOwnerCompany = 4
        ElblOwnerUser = 5
        ECFLOWDATE = 6
        ECCOMPANY = 9
        ECUSER = 10
        ECCD = 11
        ECCDM = 12
        ETabFlow = 13
    End Enum

    ''' <summary>
    ''' Looks up text by this form's domain and the numeric code of the enum value.
    ''' </summary>
    Private Function GetMessage(ByVal code As EfrmStock) As String
        GetMessage = GGlobal.MMessage.FindMessage(GDeclaration.EGUIStockDomain.EfrmStock, CShort(code))
    End Function

    ''' <summary>
    ''' Combos are configured before their BoundText is set so the stored codes can be resolved.
    ''' Setting BoundText and txtLabel fires the change handlers, which set Modify, so Modify is
    ''' reset to False only after LoadMessage and UpdateContext.
    ''' </summary>
    Private Sub frmPartner_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GCreate = (stock.Code.Value = "")

        AllowUpd = GGlobal.UI.Cashier.Allow("SSTKUpdate")

        LoadGcmbArticle()
        LoadGcmbOwnerCompany()
        LoadGcmbOwnerCashDesk()
        LoadGcmbOwnerCashDeskModel()
        LoadGcmbOwnerUser()

        If GCreate Then
            lblCodeValue.Visible = False
        Else
            mskCode.Visible = False

            GcmbArticle.BoundText = stock.Article_Code.Value
            txtLabel.Text = stock.Label.Value
            lblCodeValue.Text = stock.Code.Value

            GcmbOwnerCashDesk.BoundText = stock.OwnerCashDeskCode.Value
            GcmbOwnerCashDeskModel.BoundText = stock.OwnerCashDeskModelCode.Value
            GcmbOwnerCompany.BoundText = stock.OwnerCompanyCode.Value
            GcmbOwnerUser.BoundText = stock.OwnerUserCode.Value
        End If

        LoadMessage()
        UpdateContext()
        Modify = False

        ' The form cannot be resized smaller than its designed size.
        Me.MinimumSize = Me.Size

    End Sub

    ''' <summary>
    ''' Enables OK only with permission, a code (checked only when creating), a label, an article
    ''' and at least one owner field. Because VB's And does not short-circuit, every IsFieldValid
    ''' call runs even after an earlier check fails.
    ''' </summary>
    Private Sub UpdateContext()
        Dim bOK As Boolean

        bOK = AllowUpd

        bOK = bOK And GGlobal.GUIGUIGlobal_definst.GU.IsFieldValid(Not (GCreate And mskCode.Text = ""), lblCode)
        bOK = bOK And GGlobal.GUIGUIGlobal_definst.GU.IsFieldValid(txtLabel.Text <> "", lblLabel)

        bOK = bOK And GGlobal.GUIGUIGlobal_definst.GU.IsFieldValid(Me.GcmbArticle.BoundText <> "", lblArticle)
        ' At least one owner is required; for example, a stock with only an owner user chosen
        ' passes this check.
        bOK = bOK And GGlobal.GUIGUIGlobal_definst.GU.IsFieldValid((GcmbOwnerCashDesk.BoundText <> "") Or (GcmbOwnerCashDeskModel.BoundText <> "") Or (Me.GcmbOwnerUser.BoundText <> "") Or (Me.GcmbOwnerCompany.BoundText <> ""), fraOwner)

        If tabFlowLoaded Then
            Dim flowType As GStock.GDeclaration.EFlowType
            ' The type is read only when rows exist; with no rows the buttons are disabled
            ' regardless of flowType.
            If nbFlow > 0 Then
                flowType = CInt(XFlow.Value(TL.Bookmark, CTYPE_HIDDEN))
            End If
            ' Delete and open are allowed only for management flows; sale flows are read-only
            ' here.
            Me.cmdDeleteFlow.Enabled = (nbFlow > 0) And AllowUpd And flowType = GStock.GDeclaration.EFlowType.EManagement
            Me.cmdOpenFlow.Enabled = (nbFlow > 0) And AllowUpd And flowType = GStock.GDeclaration.EFlowType.EManagement
            Me.cmdNewFlow.Enabled = AllowUpd
        End If

        ' The article can be chosen only while creating a stock.
        Me.GcmbArticle.GEnabled = GCreate

        Me.cmdOK.Enabled = bOK
    End Sub

    ''' <summary>
    ''' Each edit handler marks the form as modified and re-evaluates button states.
    ''' </summary>
    Private Sub mskCode_Change(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles mskCode.Change
        Modify = True
        UpdateContext()
    End Sub

    Private Sub txtLabel_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLabel.TextChanged
        Modify = True
        UpdateContext()
    End Sub
    Private Sub GcmbTicket_Change(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles GcmbArticle.Change
        Modify = True
        UpdateContext()
    End Sub

    Private Sub GcmbOwnerCompany_Change(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles GcmbOwnerCompany.Change
        Modify = True
        UpdateContext()
    End Sub
    Private Sub GcmbOwnerCashDesk_Change(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles GcmbOwnerCashDesk.Change
        Modify = True
        UpdateContext()
    End Sub
    Private Sub GcmbOwnerCashDeskModel_Change(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles GcmbOwnerCashDeskModel.Change
        Modify = True
        UpdateContext()
    End Sub
    Private Sub GcmbOwnerUser_Change(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles GcmbOwnerUser.Change
        Modify = True
        UpdateContext()
    End Sub

    ''' <summary>
    ''' Closes the data connections opened by the five combos.
    ''' </summary>
    Private Sub frmArticle_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        GcmbArticle.GConnectClose()
        GcmbOwnerCashDesk.GConnectClose()
        GcmbOwnerCashDeskModel.GConnectClose()
        GcmbOwnerCompany.GConnectClose()
        GcmbOwnerUser.GConnectClose()
    End Sub

    ''' <summary>
    ''' The article list uses the stock DSN and MakeQueryUnicode, and trims the bound code with the
    ''' SQL converter for the stock database type; the other combos use the main data DSN and
    ''' ltrim(rtrim).
    ''' </summary>
    Private Sub LoadGcmbArticle()
        Dim SQL As String

        SQL = "SELECT " & GGlobal.GBasicGBGlobal_definst.GB.SQLConverter.GTrim(GStock.GGStock.BaseType, "Code") & " as CCode,Code+' '+Label As CodeLabel"
        SQL = SQL & " FROM Article"
        ' VBtoSQLEgal is appended after the column name to form the comparison with the current
        ' company code.
        SQL = SQL & " WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal

        GcmbArticle.DSN = GStock.GGStock.DSN
        GcmbArticle.SQL = GStock.GGStock.MakeQueryUnicode(SQL)
        GcmbArticle.BoundColumn = "CCode"
        GcmbArticle.ListField = "CodeLabel"
    End Sub

    Private Sub LoadGcmbOwnerCompany()
        Dim SQL As String

        ' Companies are listed without a company filter, unlike the other owner lists.
        SQL = "SELECT ltrim(rtrim(Code)) as CCode,Code+' '+Name As CodeLabel"
        SQL = SQL & " FROM Company"

        GcmbOwnerCompany.DSN = GGlobal.GDataGDGlobal_definst.GD.DSN
        GcmbOwnerCompany.SQL = SQL
        GcmbOwnerCompany.BoundColumn = "CCode"
        GcmbOwnerCompany.ListField = "CodeLabel"
    End Sub

    Private Sub LoadGcmbOwnerCashDesk()
        Dim SQL As String

        SQL = "SELECT ltrim(rtrim(Code)) as CCode,Code+' '+Label As CodeLabel"
        SQL = SQL & " FROM CashDesk"
        SQL = SQL & " WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal

        GcmbOwnerCashDesk.DSN = GGlobal.GDataGDGlobal_definst.GD.DSN
        GcmbOwnerCashDesk.SQL = SQL
        GcmbOwnerCashDesk.BoundColumn = "CCode"
        GcmbOwnerCashDesk.ListField = "CodeLabel"
    End Sub

    Private Sub LoadGcmbOwnerCashDeskModel()
        Dim SQL As String

        SQL = "SELECT ltrim(rtrim(Code)) as CCode,Code+' '+Label As CodeLabel"
        SQL = SQL & " FROM CashDeskModel"
        SQL = SQL & " WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal

        GcmbOwnerCashDeskModel.DSN = GGlobal.GDataGDGlobal_definst.GD.DSN
        GcmbOwnerCashDeskModel.SQL = SQL
        GcmbOwnerCashDeskModel.BoundColumn = "CCode"
        GcmbOwnerCashDeskModel.ListField = "CodeLabel"
    End Sub

    Private Sub LoadGcmbOwnerUser()
        Dim SQL As String

        SQL = "SELECT ltrim(rtrim(Code)) as CCode,Code+' '+Name As CodeLabel"
        SQL = SQL & " FROM Cashier"
        SQL = SQL & " WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal

        GcmbOwnerUser.DSN = GGlobal.GDataGDGlobal_definst.GD.DSN
        GcmbOwnerUser.SQL = SQL
        GcmbOwnerUser.BoundColumn = "CCode"
        GcmbOwnerUser.ListField = "CodeLabel"
    End Sub

    ''' <summary>
    ''' Selection changes re-evaluate the flow buttons for the newly selected row's type.
    ''' </summary>
    Private Sub TDBGrid1_SelChange(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles TL.SelChange
        UpdateContext()
    End Sub

    ''' <summary>
    ''' Opens the flow only when the button is enabled, that is, for a management flow and with
    ''' permission.
    ''' </summary>
    Private Sub TL_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TL.DoubleClick
        If Me.cmdOpenFlow.Enabled Then
            Me.cmdOpenFlow.PerformClick()
        End If
    End Sub


    ''' <summary>
    ''' Starts from an empty array (upper row bound -1) and grows it by one row per stored flow,
    ''' marking each row as already created. It then binds the array to TL and refreshes the footer
    ''' total.
    ''' </summary>
    Private Sub LoadGrid()
        Dim f As GStock.GFlow
        Dim bOK As Boolean
        f = New GStock.GFlow

        nbFlow = 0

        XFlow.Redim(0, nbFlow - 1, 0, NBCOL - 1)

        bOK = stock.FindFirstFlow(f)
        Do While bOK

            ' Grows the array so that row nbFlow exists before it is filled; for the third flow,
            ' nbFlow is 2, so Redim(0, 2, 0, 14) is followed by filling row 2.
            XFlow.Redim(0, nbFlow, 0, NBCOL - 1)
            FillRowFromFlow(nbFlow, f)
            XFlow.Value(nbFlow, CSTATE_HIDDEN) = GDeclaration.EFlowState.EAlreadyCreated

            nbFlow += 1
            bOK = stock.FindNextFlow(f)

        Loop

        XFlow.BindToGrid(Me.TL)
        UpdateTotalStock()
    End Sub


    ''' <summary>
    ''' Builds the grid once, on the first selection of the flow tab; later selections keep the
    ''' in-memory rows and their pending states.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedTab Is TabPage2 And tabFlowLoaded = False Then
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Call InitGrid()

            LoadGrid()

            CurRow = ""
            tabFlowLoaded = True
            UpdateContext()

            Me.Cursor = System.Windows.Forms.Cursors.Default

        End If
    End Sub

    ''' <summary>
    ''' Pre-sets the stock keys and opens the flow dialog in create state; on OK the flow is
    ''' inserted as the top row marked to be created, and nothing is stored until OK on this form.
    ''' </summary>
    Private Sub cmdNewFlow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNewFlow.Click
        Dim flow As New GStock.GFlow
        Dim frmFlow As New frmFlow(flow, GDeclaration.EFlowState.EToBeCreated)

        flow.Stock_CompanyCode.Value = stock.CompanyCode.Value
        flow.Stock_Code.Value = stock.Code.Value
        If frmFlow.ShowDialog() = DialogResult.OK Then

            AddRow(flow)
            UpdateTotalStock()
            Modify = True
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds the flow from the selected row and opens it with that row's pending state. On OK
    ''' the row is rewritten; a stored flow becomes to-be-updated, while a new row keeps its
    ''' to-be-created state so it is still inserted.
    ''' </summary>
    Private Sub cmdOpenFlow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOpenFlow.Click

        Dim sSQL As New GBasic.GBString
        Dim CTicketFound As New GUI.GErrorMessage
        Dim flow As New GStock.GFlow

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        FillFlowFromRow(TL.Bookmark, flow)

        Dim frmFlow As New frmFlow(flow, CInt(XFlow.Value(TL.Bookmark, CSTATE_HIDDEN)))
        If frmFlow.ShowDialog() = DialogResult.OK Then
            FillRowFromFlow(TL.Bookmark, flow)
            UpdateTotalStock()

            Modify = True

            If XFlow.Value(TL.Bookmark, CSTATE_HIDDEN) = GDeclaration.EFlowState.EAlreadyCreated Then
                XFlow.Value(TL.Bookmark, CSTATE_HIDDEN) = GDeclaration.EFlowState.EToBeUpdated
            End If
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Copies a flow into one XFlow row, including the hidden fields needed to rebuild it later.
    ''' </summary>
    Private Sub FillRowFromFlow(ByVal row As Integer, ByVal flow As GStock.GFlow)

        XFlow.Value(row, CIREF_HIDDEN) = flow.InternalRef
        XFlow.Value(row, CCDMCOMPANY_HIDDEN) = flow.InsertCashDeskModelCompanyCode.Value
        XFlow.Value(row, CCDCOMPANY_HIDDEN) = flow.InsertCashDeskCompanyCode.Value
        XFlow.Value(row, CLINKEDCOMPANY_HIDDEN) = flow.LinkedStock_CompanyCode.Value

        XFlow.Value(row, CTYPE_HIDDEN) = flow.Type
        XFlow.Value(row, CLINKED) = flow.LinkedStock_Code.Value

        ' The date is kept as formatted text, and FillFlowFromRow converts it back with CDate.
        XFlow.Value(row, CFLOWDATE) = flow.FlowDate.DateTimeFormatString
        XFlow.Value(row, CREASON) = flow.ReasonCode.Value
        XFlow.Value(row, CQUANTITY) = flow.Quantity

        XFlow.Value(row, CUSER) = flow.InsertUserCode.Value
        XFlow.Value(row, CCD) = flow.InsertCashDeskCode.Value
        XFlow.Value(row, CCDM) = flow.InsertCashDeskModelCode.Value
        XFlow.Value(row, CCOMPANY) = flow.InsertCompanyCode.Value

        ' For a linked flow the direction label comes from the sign: a quantity of 5 shows
        ' strFrom, while -5 or 0 shows strTo.
        If flow.LinkedStock_Code.Value = "" Then
            XFlow.Value(row, CFROMTO) = ""
        Else
            XFlow.Value(row, CFROMTO) = IIf(flow.Quantity > 0, strFrom, strTo)
        End If

    End Sub

    ''' <summary>
    ''' Reverse of FillRowFromFlow; the flow and stock company codes are always taken from the
    ''' current company, not from the row.
    ''' </summary>
    Private Sub FillFlowFromRow(ByVal row As Integer, ByVal flow As GStock.GFlow)
        flow.CompanyCode.Value = GGlobal.UI.Company.Code.Value
        flow.InternalRef = CDbl(XFlow.Value(row, CIREF_HIDDEN))
        flow.Type = CInt(XFlow.Value(row, CTYPE_HIDDEN))
        flow.Stock_CompanyCode.Value = GGlobal.UI.Company.Code.Value
        ' In create mode, cmdOK sets stock.Code before the flow loop, so new flows receive the
        ' code typed on this form.
        flow.Stock_Code.Value = stock.Code.Value
        flow.LinkedStock_CompanyCode.Value = CStr(XFlow.Value(row, CLINKEDCOMPANY_HIDDEN))
        flow.LinkedStock_Code.Value = CStr(XFlow.Value(row, CLINKED))
        flow.ReasonCode.Value = CStr(XFlow.Value(row, CREASON))
        flow.Quantity = CInt(XFlow.Value(row, CQUANTITY))

        flow.InsertUserCode.Value = CStr(XFlow.Value(row, CUSER))
        flow.InsertCashDeskCompanyCode.Value = CStr(XFlow.Value(row, CCDCOMPANY_HIDDEN))
        flow.InsertCashDeskCode.Value = CStr(XFlow.Value(row, CCD))
        flow.InsertCashDeskModelCompanyCode.Value = CStr(XFlow.Value(row, CCDMCOMPANY_HIDDEN))
        flow.InsertCashDeskModelCode.Value = CStr(XFlow.Value(row, CCDM))
        flow.InsertCompanyCode.Value = CStr(XFlow.Value(row, CCOMPANY))

        flow.FlowDate.Value = CDate(XFlow.Value(row, CFLOWDATE))


    End Sub
    ''' <summary>
    ''' Adds a flow as row 0 marked to be created, then selects it. The first row is created by
    ''' Redim; later rows first commit pending grid edits with TL.Update and then insert a row at
    ''' position 0.
    ''' </summary>
    Private Sub AddRow(ByVal flow As GStock.GFlow)
        nbFlow += 1
        If nbFlow = 1 Then
            XFlow.Redim(0, nbFlow - 1, 0, NBCOL - 1)
        Else
            Me.TL.Update()
            XFlow.Insert(1, 0)
        End If
        FillRowFromFlow(0, flow)
        XFlow.Value(0, CSTATE_HIDDEN) = GDeclaration.EFlowState.EToBeCreated
        TL.Bookmark = 0
        TL.Refresh()
        UpdateContext()
    End Sub

    ''' <summary>
    ''' Shows the signed quantity total in the quantity footer; for example, 1234567 is shown as "1
    ''' 234 567".
    ''' </summary>
    Private Sub UpdateTotalStock()
        Dim StockValue As Integer = getTotalStock()
        TL.Columns(CQUANTITY).FooterText = Format(StockValue, "### ### ##0")
    End Sub

    ''' <summary>
    ''' Sums the quantity column over rows 0 to nbFlow - 1; rows removed from the grid are not
    ''' counted, while new rows that are not yet stored are.
    ''' </summary>
    Private Function getTotalStock() As Integer
        Dim itotal As Integer = 0
        For i As Integer = 0 To nbFlow - 1
            itotal = itotal + XFlow.Value(i, CQUANTITY)
        Next i
        Return itotal
    End Function

    ''' <summary>
    ''' Applies the standard grid style and, when a reason list is configured, makes the reason
    ''' column display labels for stored codes through translated ValueItems. It also sets column
    ''' widths and right-aligns quantity in the header, cells and footer.
    ''' </summary>
    Private Sub InitGrid()
        GUI.GTDBGrid.SetStandardStyle(TL, True)

        Dim SQL As String
        Dim rdo As GBasic.GMDBResultSet
        Dim vi As C1.Win.C1TrueDBGrid.ValueItem
        Dim vis As C1.Win.C1TrueDBGrid.ValueItems

        If Not GGlobal.StockConfig.FlowReasonListCode.Value = "" Then
            'Init reason
            SQL = "SELECT Code, Label"
            SQL = SQL & " FROM InfoListItem"
            SQL = SQL & " WHERE CompanyCode" & GGlobal.StockConfig.FlowReasonListCompanyCode.VBtoSQLEgal
            SQL = SQL & " AND InfoList_Code" & GGlobal.StockConfig.FlowReasonListCode.VBtoSQLEgal

            If GGlobal.GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(SQL, rdo) Then
                vi = New C1.Win.C1TrueDBGrid.ValueItem
                vis = TL.Columns(CREASON).ValueItems
                vis.Translate = True
                Do While Not rdo.EOF
                    vi = New C1.Win.C1TrueDBGrid.ValueItem
                    ' The code is trimmed before being used as the value matched against reason
                    ' cells.
                    vi.Value = Trim(CStr(rdo.rdoColumns("Code").Value))
                    vi.DisplayValue = rdo.rdoColumns("Label").Value
                    vis.Values.Add(vi)
                    rdo.MoveNext()
                Loop
            End If
        End If


        TL.AllowColSelect = False
        ' Needed for TL_FetchRowStyle to be raised for each row.
        TL.FetchRowStyles = True

        TL.Splits(0).DisplayColumns(CFLOWDATE).Width = 130
        TL.Splits(0).DisplayColumns(CFROMTO).Width = 45
        TL.Splits(0).DisplayColumns(CLINKED).Width = 40
        TL.Splits(0).DisplayColumns(CUSER).Width = 50
        TL.Splits(0).DisplayColumns(CCD).Width = 50
        TL.Splits(0).DisplayColumns(CCDM).Width = 50
        TL.Splits(0).DisplayColumns(CCOMPANY).Width = 50
        TL.Splits(0).DisplayColumns(CREASON).Width = 140
        TL.Splits(0).DisplayColumns(CQUANTITY).Width = 50

        TL.Splits(0).DisplayColumns(CQUANTITY).HeadingStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
        TL.Splits(0).DisplayColumns(CQUANTITY).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
        TL.Splits(0).DisplayColumns(CQUANTITY).FooterStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
    End Sub

    ''' <summary>
    ''' Sale flows are ignored. A row not yet stored is simply dropped, while a stored flow's
    ''' reference is queued for deletion at OK. The selection then moves to the previous row, or
    ''' stays at 0, and any runtime error jumps silently to the end of the handler.
    ''' </summary>
    Private Sub cmdDeleteFlow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDeleteFlow.Click
        On Error GoTo Error_Renamed
        If XFlow.Value(TL.Bookmark, CTYPE_HIDDEN) = GStock.GDeclaration.EFlowType.ESale Then
            GoTo Exit_Sub
        End If

        If XFlow.Value(TL.Bookmark, CSTATE_HIDDEN) <> GDeclaration.EFlowState.EToBeCreated Then
            toBeDeleted.Add(CDbl(XFlow.Value(TL.Bookmark, CIREF_HIDDEN)), Nothing, Nothing, Nothing)
        End If

        Dim row As Short = TL.Bookmark
        nbFlow -= 1

        XFlow.Delete(1, CInt(row))

        If row > 0 Then
            TL.Bookmark = row - 1
        Else
            TL.Bookmark = 0
        End If
        UpdateTotalStock()
        TL.Refresh()
        UpdateContext()
        Modify = True

Exit_Sub:
Error_Renamed:
    End Sub

    ''' <summary>
    ''' Sale flows are drawn with a light grey background to set them apart from editable management
    ''' flows.
    ''' </summary>
    Private Sub TL_FetchRowStyle(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.FetchRowStyleEventArgs) Handles TL.FetchRowStyle
        If XFlow.Value(e.Row, CTYPE_HIDDEN) = GStock.GDeclaration.EFlowType.ESale Then
            e.CellStyle.BackColor = Color.FromArgb(&HF0, &HF0, &HF0)
        End If
    End Sub

    ''' <summary>
    ''' Moving between rows or cells re-evaluates which flow buttons apply to the current row.
    ''' </summary>
    Private Sub TL_RowColChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles TL.RowColChange
        UpdateContext()
    End Sub

End Class
