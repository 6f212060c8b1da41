' Lists the management models of the current company and card type in a grid and lets the user
' open, create, copy, delete or print them. On load, the wrapper MyList is bound to TDBGrid1 and
' given the SELECT from MakeReq. It is then initialised on the card component's DSN, and ScreenTop
' supplies the values that LoadMessage and UpdateContext read. Each action looks up the model by
' the code in the current row, then calls RefreshList and UpdateContext so that the grid and
' buttons match the data. Closing stores the row count and bookmark under slot 4.
Option Strict Off
Option Explicit On
Partial Friend Class frmModelList
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' These are the indexes of the texts fetched with FindMessage in LoadMessage, within the
	''' EUIDDModelCMQList domain.
	''' </summary>
	Private Enum ELabel
		ETitleModel = 0
		EColOwnerCompany = 1
		EColLabel = 3
		ELOpen = 4
		ELNew = 5
		ELDelete = 6
		ELPrint = 7
		ELClose = 8
		ETitleList = 9
		ETitlePrivative = 10
		ETitleTempo = 11
	End Enum
	
	
	''' <summary>
	''' TL is the same grid reached through MyList.List. It stays Nothing until the Load handler
	''' assigns it, so every handler that reads TL depends on Load having run first.
	''' </summary>
	Private MyList As GUI.GTDBGrid = New GUI.GTDBGrid
	Private TL As C1.Win.C1TrueDBGrid.C1TrueDBGrid
	
	''' <summary>
	''' These are grid column indexes: column 0 holds the model code used as the lookup key, and
	''' column 1 holds the label. They match the DataField assignments in Load.
	''' </summary>
	Private Const CCODE As Short = 0
	
	
	Private Const CLABEL As Short = 1
	
	''' <summary>
	''' This is set False on load and True when Close is pressed.
	''' </summary>
	Private topCancel As Boolean
	
    ''' <summary>
    ''' These are filled through ScreenTop in Load. TopNew blocks New and CreateFrom while rows
    ''' exist, and CardLabel is appended to the title.
    ''' </summary>
    Private tcurrency As Boolean
	Private Pass As Boolean
	Private Family As Boolean
    Private CardLabel As String
	Private TopNew As Boolean


	''' <summary>
	''' Recomputes the button states from the visible row count and the cashier right. For example,
	''' with the right granted, TopNew True and 0 rows, New is enabled while Open, Print, Delete and
	''' CreateFrom are disabled.
	''' </summary>
	Private Sub UpdateContext()
        ' Because this is Static, the right is read on the first call for this form instance and
        ' reused by every later call.
        Static allowChangeAll As Boolean = GGlobal.UI.Cashier.Allow("SElectronicPay")
		cmdOpen.Enabled = TL.VisibleRows > 0
		cmdPrint.Enabled = TL.VisibleRows > 0
		cmdDelete.Enabled = allowChangeAll And TL.VisibleRows > 0
		cmdCreateFrom.Enabled = allowChangeAll And Not TopNew And TL.VisibleRows > 0
		cmdNew.Enabled = allowChangeAll And (Not TopNew Or TL.VisibleRows = 0)
	End Sub
	
	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		
		topCancel = True
		Me.Close()
		
	End Sub
	
    Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
        Dim reponse As MsgBoxResult
        Dim Message As GBasic.GBString
        Message = New GBasic.GBString
        Dim Ok As Boolean

        Dim Card As GBCard.GCardManagementModel
        Card = Nothing

        Ok = True
        ' Nothing is done unless the user answers Yes.
        reponse = GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.EDeleteConfirm)
        If reponse = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            ' Delete runs only if the lookup by the current row's code succeeded. A failure in
            ' either step shows the component's last error.
            Ok = GGlobal.CardComponent.FindManagementModel(GGlobal.UI.Company.Code.Value, GGlobal.TypeCard, TL.Columns.Item(CCODE).Text, Card)
            If Ok Then
                Ok = Card.Delete(True)
            End If
            If Not Ok Then
                GUI.GErrorMessage.Display(GBCard.GCardComponent.Error, True, "")
            Else
                ' This is called while TL still points at the deleted row, before RefreshList
                ' moves the grid to the first row.
                GGlobal.ChangeCurRows(4, TL.Bookmark)
                RefreshList()
                UpdateContext()
            End If
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub CmdNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNew.Click

        Dim Message As GBasic.GBString
        Message = New GBasic.GBString

        Me.Cursor = Cursors.WaitCursor
        ' A new model is shown in new mode, and the list is reloaded afterwards so that any saved
        ' model appears.
        GGlobal.CardComponent.CreateManagementModel().ShowModel(GGlobal.UI.Cashier, GBCard.GCardManagementModel.EShowModel.ShowNew)
        RefreshList()
        Me.Refresh()
        UpdateContext()
        Me.Cursor = Cursors.Default
        Return

    End Sub

    Private Sub cmdCreateFrom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreateFrom.Click

        Dim Message As GBasic.GBString
        Message = New GBasic.GBString

        Dim Card As GBCard.GCardManagementModel
        Card = Nothing
        Me.Cursor = Cursors.WaitCursor
        ' If the lookup fails, nothing is shown, but the list is still reloaded and the buttons
        ' recomputed.
        If GGlobal.CardComponent.FindManagementModel(GGlobal.UI.Company.Code.Value, GGlobal.TypeCard, TL.Columns.Item(CCODE).Text, Card) Then
            Card.ShowModel(GGlobal.UI.Cashier, GBCard.GCardManagementModel.EShowModel.ShowCreateFrom)
        End If
        RefreshList()
        Me.Refresh()
        UpdateContext()
        Me.Cursor = Cursors.Default
        Return


    End Sub

    Private Sub cmdOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOpen.Click
        Dim Message As GBasic.GBString
        Message = New GBasic.GBString

        Dim Card As GBCard.GCardManagementModel
        Card = Nothing
        Me.Cursor = Cursors.WaitCursor
        ' The reload afterwards picks up any change made while the model was open.
        If GGlobal.CardComponent.FindManagementModel(GGlobal.UI.Company.Code.Value, GGlobal.TypeCard, TL.Columns.Item(CCODE).Text, Card) Then
            Card.ShowModel(GGlobal.UI.Cashier, GBCard.GCardManagementModel.EShowModel.ShowExisting)
        End If
        RefreshList()
        Me.Refresh()
        UpdateContext()
        Me.Cursor = Cursors.Default
        Return


    End Sub

    Private Sub cmdPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrint.Click

        Me.Cursor = Cursors.WaitCursor
        ' The print parameters are name;value;TRUE strings that restrict the output to the current
        ' company and card type.
        GGlobal.CardComponent.PrintAllManagementModels("PCompanyCode;" & GGlobal.UI.Company.Code.Value & ";TRUE", "PCardType;" & (GGlobal.TypeCard & ";TRUE"))
        Me.Cursor = Cursors.Default
        Return

    End Sub

    ''' <summary>
    ''' Reloads the grid. If the wrapper reports RowCount -1, the count is taken from CountReq. When
    ''' rows are present the cursor moves to the first row, so the previous selection is not kept.
    ''' </summary>
    Private Sub RefreshList()


        ' Remplir, charger le Grid

        MyList.Refresh()
        If MyList.RowCount = -1 Then
            MyList.RowCount = CountReq()
        End If
        If MyList.RowCount > 0 Then
            TL.MoveFirst()
        End If

    End Sub

    Private Sub frmModelList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        topCancel = False
        Me.Cursor = Cursors.WaitCursor

        ' On met la property List à GTDBGrid1, ce qui fait que l'on aura une variable liée au GTDBGrid
        MyList.List = TDBGrid1

        ' On crèe le lien commençant par TL.
        TL = MyList.List

        ' Une seule ligne à la fois
        MyList.MultipleSelect = False

        ' Remplir, charger le Grid
        MyList.Req = MakeReq()

        ' The card component must be set before Init, which opens the grid on its DSN, and before
        ' ScreenTop.
        GGlobal.CardComponent = UpgradeSupport.GCardGCGlobal_definst.GC.GetCardComponent(GGlobal.TypeCard)
        MyList.Init(GGlobal.CardComponent.DSN)


        ' Binds the grid columns to the fields of MakeReq's SELECT, in the order given by CCODE
        ' and CLABEL.
        TL.Columns(0).DataField = "Code"
        TL.Columns(1).DataField = "Label"

        ' This runs before LoadMessage and UpdateContext, which read CardLabel and TopNew.
        GGlobal.CardComponent.ScreenTop(Pass, Family, CardLabel, TopNew, tcurrency)
        LoadMessage() 'Chargement des libélés
        UpdateContext() 'Activation des boutons en fonction des droits de l'utilisateur

        ' Avoir le focus.
        cmdOpen.Focus()
        Me.Cursor = Cursors.Default

    End Sub


    Private Sub LoadMessage()
        ' The title is built as the model title, a dash, the card label, and then the list suffix.
        Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDModelCMQList, ELabel.ETitleModel)
        Text = Text & " - " & CardLabel
        Text = Text & GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDModelCMQList, ELabel.ETitleList)

        TL.Columns(CCODE).Caption = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDModelCMQList, ELabel.EColOwnerCompany)
        TL.Columns(CLABEL).Caption = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDModelCMQList, ELabel.EColLabel)

        cmdOpen.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDModelCMQList, ELabel.ELOpen)
        cmdNew.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDModelCMQList, ELabel.ELNew)
        cmdDelete.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDModelCMQList, ELabel.ELDelete)
        cmdPrint.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDModelCMQList, ELabel.ELPrint)
        cmdClose.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDModelCMQList, ELabel.ELClose)
        ' This caption comes from the global translator, not from the form's message domain.
        cmdCreateFrom.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.GCreateFrom)
    End Sub

    ''' <summary>
    ''' Builds the grid query. The company test comes from VBtoSQLEgal and the card type is appended
    ''' as it is, giving the same filter as CountReq.
    ''' </summary>
    Private Function MakeReq() As String
        Dim res As String
        res = "SELECT Code,Label" _
        & " FROM ManagementModel" _
        & " WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal() _
        & " AND CardType= " & GGlobal.TypeCard _
        & " ORDER BY Code, Label"
        MakeReq = res
    End Function
    ''' <summary>
    ''' Counts the rows that match MakeReq's filter. If the query fails the result is 0, so the grid
    ''' is treated as empty.
    ''' </summary>
    Private Function CountReq() As Integer
        Dim Req As String
        Req = "SELECT count(*) as Nbr"
        Req = Req + " FROM ManagementModel"
        Req = Req + " WHERE CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal()
        Req = Req + " AND CardType=" & GGlobal.TypeCard


        Dim RS As GBasic.GMDBResultSet = Nothing
        Dim Index As Integer
        If UpgradeSupport.GCardGCGlobal_definst.GC.ExecuteQueryWithResult(Req, RS, Index) Then
            CountReq = CInt(RS.rdoColumns("Nbr").Value)
        Else
            CountReq = 0
        End If

    End Function

    Private Sub frmModelList_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Saves the row count and the current bookmark under slot 4, the same slot that
        ' ChangeCurRows uses after a delete.
        GGlobal.SaveCurRows(4, MyList.RowCount, TL.Bookmark)
    End Sub

    Private Sub TDBGrid1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TDBGrid1.DoubleClick

        ' A double-click opens the model only when Open is enabled, so it follows the same row and
        ' rights checks as the button.
        If cmdOpen.Enabled Then
            cmdOpen_Click(cmdOpen, New System.EventArgs())
        End If
        Return

    End Sub

    Private Sub TDBGrid1_RowColChange(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles TDBGrid1.RowColChange
        ' The button states are recomputed on every row or column move.
        UpdateContext()
    End Sub

End Class
