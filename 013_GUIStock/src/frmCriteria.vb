' Edits one report criterion in place: its name, its criterion type, its comparison and its value.
' Init must run before the form loads; it takes the criterion and the list of criterion types and
' keeps a copy of every field for Cancel. On load the form fills its texts, combos and grids, then
' assigns the Criteria property, which picks one of three value editors (numeric, two radio
' buttons, or code lists) and loads the current value into it. Each editor's change handler writes
' straight into the criterion and then calls UpdateContext, which enables OK when the value is
' usable. For list types, two sorted dictionaries back two grids, and Add/Delete move codes
' between them and rewrite the value as a comma-separated code list.
Option Strict Off
Option Explicit On

Imports C1.Win.C1TrueDBGrid

Imports System.Collections.Generic
Imports System.Linq
Imports GStock
Imports GBasic
Imports TorvoZo.Windows.Forms
Imports DevExpress.Utils
Imports DevExpress.Utils.Drawing
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Grid

Friend Class frmCriteria
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Indices passed with the form's domain to FindMessage to get the title, label and column
	''' captions.
	''' </summary>
	Private Enum EfrmCriteria
        ETitle = 0
        ElblCriteria = 1
        ElblVal
        ElblName
        EColCode
        EColName
	End Enum

    ''' <summary>
    ''' Which of the three value editors (PanelNumeric, PanelBoolean, PanelList) is shown;
    ''' GetCriteriaType maps each criterion type to one of these.
    ''' </summary>
    Private Enum EfrmType
        ENumeric = 0
        EBoolean
        EList
    End Enum

    ''' <summary>
    ''' Column names shared by both DataTables; cmdAdd/cmdDelete also use CCODE to read the code
    ''' back from a grid row.
    ''' </summary>
    Private Const CCODE As String = "Code"
    Private Const CLABEL As String = "Label"

    ''' <summary>
    ''' The criterion being edited and the snapshot of its fields taken by Init; cmdCancel_Click
    ''' writes the snapshot back.
    ''' </summary>
    Private _criteriaTmp As GReportCriteria = Nothing
    Private _oldReport_CompanyCode As String = Nothing
    Private _oldReport_Code As String = Nothing
    Private _oldReport_Type As GStock.GDeclaration.EReportType
    Private _oldType As GStock.GDeclaration.EReportCriteriaType
    Private _oldComparison As GStock.GDeclaration.EReportComparison
    Private _oldName As String = Nothing
    Private _oldValue As String = Nothing
    ''' <summary>
    ''' True while Load is filling the controls, so cmbCriteria_SelectedIndexChanged ignores the
    ''' selection that the Criteria setter makes.
    ''' </summary>
    Private _firstPresentation As Boolean = True
    ''' <summary>
    ''' Stays EBoolean until the Criteria setter recomputes it from the criterion type;
    ''' UpdateContext validates according to it.
    ''' </summary>
    Private _criteriaType As EfrmType = EfrmType.EBoolean

    ' Options pour la liste déroulante des valeurs possibles des criteria
    Private _viList As ValueItems = Nothing

    ' Valeur textuelle d'un bouton radio
    Private _trueMessage, _falseMessage As String

    ' Message des colonnes si besoin
    Private _colCodeMessage, _colNameMessage As String

    ''' <summary>
    ''' Row sources of GridToSelect and GridSelected, created in SetGridDataSource and rebuilt from
    ''' the two dictionaries by UpdateGridViews.
    ''' </summary>
    Private _dataTableToSelect As DataTable = Nothing
    Private _dataTableSelected As DataTable = Nothing
    ' Objet regroupant la liste des elements susceptible a ete select et deja selectionnes
    Private _selectedItems, _itemsToSelect As New SortedDictionary(Of String, GItem)

	''' <summary>
	''' Must run before the form is shown, because Load reads _criteriaTmp and _viList. Every
	''' editable field is copied here so that Cancel can undo edits, which the handlers write
	''' directly into the criterion.
	''' </summary>
	Public Sub Init(ByRef pCriteria As GReportCriteria, ByRef pviList As ValueItems)
		_criteriaTmp = pCriteria
		_oldComparison = _criteriaTmp.Comparison
		_oldName = _criteriaTmp.Name.Value
		_oldReport_Code = _criteriaTmp.Report_Code.Value
		_oldReport_CompanyCode = _criteriaTmp.Report_CompanyCode.Value
		_oldReport_Type = _criteriaTmp.Report_Type
		_oldType = _criteriaTmp.Type
		_oldValue = _criteriaTmp.Val.Value
        _viList = pviList
	End Sub
	
	Private Sub frmCriteria_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		' Description :
		' Initialisation de la form
		Call LoadMessage()
		' Order matters: captions must be loaded before SetGridDataSource uses the column
		' messages, both combos must hold their entries before the Criteria setter selects in
		' them, and the DataTables must exist before the setter fills the grids through
		' UpdateGridViews.
		Call LoadcmbCriteria()
		' Comparisons are loaded for the current type so that the setter can select the stored
		' comparison (the ordering comparisons exist only for quantities).
		Call LoadcmbEgality(_criteriaTmp.Type)
        Call SetGridDataSource()
		' Runs the property setter, which shows the right editor and copies the criterion's values
		' into the controls.
		Criteria = _criteriaTmp
		' Cleared only after the first presentation, so the criterion-type combo reacts from now
		' on only to user changes.
		_firstPresentation = False
	End Sub
	
	Private Sub LoadMessage()
		' Description :
		' Chargement des messages uniques
        cmdOK.Text = GGlobal.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
        cmdCancel.Text = GGlobal.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)


		Me.Text = GGlobal.MMessage.FindMessage(GDeclaration.EGUIStockDomain.EfrmCriteria, frmCriteria.EfrmCriteria.ETitle)
		LabelName.Text = GGlobal.MMessage.FindMessage(GDeclaration.EGUIStockDomain.EfrmCriteria, frmCriteria.EfrmCriteria.ElblName)
		LabelValue.Text = GGlobal.MMessage.FindMessage(GDeclaration.EGUIStockDomain.EfrmCriteria, frmCriteria.EfrmCriteria.ElblVal)
		LabelCriteria.Text = GGlobal.MMessage.FindMessage(GDeclaration.EGUIStockDomain.EfrmCriteria, frmCriteria.EfrmCriteria.ElblCriteria)

        ' Texts of the two radio buttons for boolean criteria that are not flow types, cleaned by
        ' the translator.
        _trueMessage = GGlobal.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GGlobal.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGDTrue))
        _falseMessage = GGlobal.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GGlobal.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGDFalse))

        _colCodeMessage = GGlobal.MMessage.FindMessage(GDeclaration.EGUIStockDomain.EfrmCriteria, EfrmCriteria.EColCode)
        _colNameMessage = GGlobal.MMessage.FindMessage(GDeclaration.EGUIStockDomain.EfrmCriteria, EfrmCriteria.EColName)

    End Sub

	Private Sub LoadcmbCriteria()
		' Description :
		' Chargement de l'objet cmbCriteria
        cmbCriteria.Items.Clear()
        ' Each entry keeps the enum value with its display text, so SelectItem and the combo
        ' handler can compare by integer value.
        For Each obj As ValueItem In _viList.Values
            cmbCriteria.Items.Add(New OneToOneRelationStruct(obj.Value, obj.DisplayValue))
        Next
    End Sub
    '--------------------------------------------------------------------------------------
    Private Sub LoadcmbEgality(ByVal type As GStock.GDeclaration.EReportCriteriaType)
        ' Equality and difference are always offered; the four ordering comparisons are added only
        ' for EQuantity, the one numeric criterion type.
        cmbEgality.Items.Clear()
        Dim obj As OneToOneRelationStruct
        obj = New OneToOneRelationStruct(GStock.GDeclaration.EReportComparison.EEgal, GGStock.MMessage.FindMessage(4, 1))
        cmbEgality.Items.Add(obj)
        obj = New OneToOneRelationStruct(GStock.GDeclaration.EReportComparison.EDiff, GGStock.MMessage.FindMessage(4, 2))
        cmbEgality.Items.Add(obj)
        If (type = GStock.GDeclaration.EReportCriteriaType.EQuantity) Then
            obj = New OneToOneRelationStruct(GStock.GDeclaration.EReportComparison.ELowerEgal, GGStock.MMessage.FindMessage(4, 6))
            cmbEgality.Items.Add(obj)
            obj = New OneToOneRelationStruct(GStock.GDeclaration.EReportComparison.EGreaterEgal, GGStock.MMessage.FindMessage(4, 5))
            cmbEgality.Items.Add(obj)
            obj = New OneToOneRelationStruct(GStock.GDeclaration.EReportComparison.ELower, GGStock.MMessage.FindMessage(4, 4))
            cmbEgality.Items.Add(obj)
            obj = New OneToOneRelationStruct(GStock.GDeclaration.EReportComparison.EGreater, GGStock.MMessage.FindMessage(4, 3))
            cmbEgality.Items.Add(obj)
        End If
    End Sub
    '----------------------------------------------------------------------------------------------------------------------
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' Description :
        ' Annuler les changements
        Criteria.Comparison = _oldComparison
        ' Restores every field saved by Init; the handlers have already written edits into the
        ' criterion, so closing without this would keep them. OK only closes, leaving the edits in
        ' place.
        Criteria.Name.Value = _oldName
        Criteria.Report_Code.Value = _oldReport_Code
        Criteria.Report_CompanyCode.Value = _oldReport_CompanyCode
        Criteria.Report_Type = _oldReport_Type
        Criteria.Type = _oldType
        Criteria.Val.Value = _oldValue
        Me.Close()
    End Sub
    '-------------------------------------------------------------------------------------------------------------------
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' Description :
        ' Valide le criteria
        Me.Close()
    End Sub
    '-------------------------------------------------------------------------------------------------------------------
    Private Sub TextBoxName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxName.TextChanged
        ' Also fires when the setter copies the name in, which writes back the same value.
        Criteria.Name.Value = TextBoxName.Text
        Call UpdateContext()
    End Sub
    '--------------------------------------------------------------------------------------------------------------------
    Private Sub mskNumeric_Change(ByVal Sender As Object, ByVal e As GXNumeric.GNumeric.ChangeEventArgs) Handles mskNumeric.Change
        ' The masked text is stored as-is; UpdateContext decides whether it parses as a number.
        Criteria.Val.Value = mskNumeric.Text
        Call UpdateContext()
    End Sub
    '---------------------------------------------------------------------------------------------------------------------
    Private Sub RadioButtonChoice_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonChoiceOne.CheckedChanged, RadioButtonChoiceTwo.CheckedChanged
        ' Description :
        ' Sur le click du bouton pour le criteria Boolean
        If RadioButtonChoiceOne.Checked Then
            ' Only the button that is now checked writes a code; the CheckedChanged event of the
            ' button being unchecked leaves the value alone.
            Criteria.Val.Value = GetFirstBooleanCode()
        ElseIf RadioButtonChoiceTwo.Checked Then
            Criteria.Val.Value = GetSecondBooleanCode()
        End If

        Call UpdateContext()
    End Sub
    '--------------------------------------------------------------------------------------------------------------------
    Private Sub TextBoxValueText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxValueText.TextChanged
        ' Free text and list selection are exclusive: any typed text disables the list panel, and
        ' UpdateGridViews disables this text box while codes are selected.
        PanelLists.Enabled = String.IsNullOrEmpty(TextBoxValueText.Text)
        Criteria.Val.Value = TextBoxValueText.Text
        Call UpdateContext()
    End Sub
    '--------------------------------------------------------------------------------------------------------------------
    Private Sub cmdAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        ' Moves each selected source row's code into _selectedItems. Codes already gone from
        ' _itemsToSelect are skipped, so a code is never held in both dictionaries.
        Dim rowsSelected As Integer() = GridViewToSelect.GetSelectedRows()
        If rowsSelected IsNot Nothing AndAlso rowsSelected.Length > 0 Then
            For Each row As Integer In rowsSelected
                Dim code As String = CType(GridViewToSelect.GetRowCellValue(row, CCODE), String)
                If _itemsToSelect.ContainsKey(code) Then
                    _selectedItems(code) = _itemsToSelect(code)
                    _itemsToSelect.Remove(code)
                End If
            Next

            ' Rebuild both grids from the dictionaries before writing the value so the display
            ' matches the new state.
            Call UpdateGridViews()

            ' Mise a jour du critere
            Dim critString As String = String.Empty
            ' The value is the selected codes in SortedDictionary key order joined by ", ". For
            ' example, adding B then A gives "A, B", and GetCodesInCriteria splits and trims it
            ' back to A and B.
            For Each item As GItem In _selectedItems.Values
                If Not String.IsNullOrEmpty(critString) Then
                    critString += ", "
                End If
                critString += item.Code
            Next
            Criteria.Val.Value = critString
        End If
        ' Runs even when no row was selected, so OK stays consistent after a double-click on an
        ' empty grid.
        Call UpdateContext()
    End Sub
    '--------------------------------------------------------------------------------------------------------------------
    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        ' Mirror of cmdAdd_Click: codes go back to _itemsToSelect. When the last code is removed,
        ' the value becomes an empty string and the text box is enabled again.
        Dim rowsSelected As Integer() = GridViewSelected.GetSelectedRows()
        If rowsSelected IsNot Nothing AndAlso rowsSelected.Length > 0 Then
            For Each row As Integer In rowsSelected
                Dim code As String = CType(GridViewSelected.GetRowCellValue(row, CCODE), String)
                If _selectedItems.ContainsKey(code) Then
                    _itemsToSelect(code) = _selectedItems(code)
                    _selectedItems.Remove(code)
                End If
            Next

            Call UpdateGridViews()

            ' Mise a jour du critere
            Dim critString As String = String.Empty
            For Each item As GItem In _selectedItems.Values
                If Not String.IsNullOrEmpty(critString) Then
                    critString += ", "
                End If
                critString += item.Code
            Next
            Criteria.Val.Value = critString
        End If
        Call UpdateContext()
    End Sub
    '------------------------------------------------------------------------------------------------------------
    Private Sub UpdateContext()
        ' Description :
        ' Met à jour l'ok en fonction du type de critere et de son contexte
        Dim validText As Boolean = True
        ' Numeric values are valid only if the mask text parses as a Double; boolean values are
        ' valid once a radio button is checked; list values are always valid, because validText
        ' keeps its initial True.
        Select Case _criteriaType
            Case EfrmType.ENumeric
                Dim numericItem As New GBasic.GBDouble
                validText = Double.TryParse(mskNumeric.Text, numericItem.Value)
            Case EfrmType.EBoolean
                validText = RadioButtonChoiceOne.Checked OrElse RadioButtonChoiceTwo.Checked
            Case EfrmType.EList
        End Select

        ' IsFieldValid receives the flag together with LabelValue, and its result enables OK.
        cmdOK.Enabled = GGlobal.GUIGUIGlobal_definst.GU.IsFieldValid(validText, LabelValue)
    End Sub

    ''' <summary>
    ''' Returns the sale code only for flow-type criteria and an empty string otherwise;
    ''' GetSecondBooleanCode does the same with the management code.
    ''' </summary>
    Private Function GetFirstBooleanCode() As String
        ' Description :
        ' Retourne la valeur du premier code boolean (Vrai ou "Recette")

        Return If(Criteria.Type = GStock.GDeclaration.EReportCriteriaType.EFlowType, CStr(GStock.GDeclaration.EFlowType.ESale), String.Empty)
    End Function
    '-------------------------------------------------------------------------------------------------------------
    Private Function GetSecondBooleanCode() As String
        ' Description :
        ' Retourne la valeur du deuxieme code boolean (Faux ou "Dépense")

        Return If(Criteria.Type = GStock.GDeclaration.EReportCriteriaType.EFlowType, CStr(GStock.GDeclaration.EFlowType.EManagement), String.Empty)
    End Function
    ''' <summary>
    ''' Assigning the property refreshes the whole form from the criterion: panel visibility, name,
    ''' both combos and the value editor. The combo handler reassigns it to itself to redraw after a
    ''' type change. Setting control texts here can fire their change handlers, which write the same
    ''' values back.
    ''' </summary>
    Private Property Criteria() As GReportCriteria
        Get
            Return _criteria
        End Get
        Set(ByVal value As GReportCriteria)
            _criteria = value
            ' A Nothing criterion leaves every control as it was.
            If Criteria Is Nothing Then
                Return
            End If

            _criteriaType = GetCriteriaType(Criteria.Type)

            ' Exactly one editor panel is visible, chosen by _criteriaType.
            PanelNumeric.Visible = (_criteriaType = EfrmType.ENumeric)
            PanelBoolean.Visible = (_criteriaType = EfrmType.EBoolean)
            PanelList.Visible = (_criteriaType = EfrmType.EList)

            ' Mise a jour de Nom
            TextBoxName.Text = Criteria.Name.Value

            ' Mise à jour du critère
            SelectItem(cmbCriteria, Criteria.Type)

            ' Mise à jour de la comparaison
            SelectItem(cmbEgality, Criteria.Comparison)

            ' Valeur
            Dim code As String

            Dim itemList As GItemList = Nothing
            code = Nothing

            Select Case Criteria.Type
                ' An empty quantity is shown as "0".
                Case GStock.GDeclaration.EReportCriteriaType.EQuantity 'Valeur
                    code = "0"
                    If Not String.IsNullOrEmpty(Criteria.Val.Value) Then
                        code = Criteria.Val.Value
                    End If
                    mskNumeric.Text = code
                ' An empty value defaults to the first choice. Button two is checked only when the
                ' value equals the second code; any other value checks button one, whose handler
                ' then writes the first code.
                Case GStock.GDeclaration.EReportCriteriaType.EFlowType 'Recette, Depense
                    code = GetFirstBooleanCode()
                    If Not String.IsNullOrEmpty(Criteria.Val.Value) Then
                        code = Criteria.Val.Value
                    End If
                    RadioButtonChoiceTwo.Checked = (code = GetSecondBooleanCode())
                    RadioButtonChoiceOne.Checked = Not RadioButtonChoiceTwo.Checked


                    If Criteria.Type = GStock.GDeclaration.EReportCriteriaType.EFlowType Then
                        RadioButtonChoiceOne.Text = GGStock.MMessage.FindMessage(5, 1)
                        RadioButtonChoiceTwo.Text = GGStock.MMessage.FindMessage(5, 2)
                    Else
                        RadioButtonChoiceOne.Text = _trueMessage
                        RadioButtonChoiceTwo.Text = _falseMessage
                    End If
                ' All other types use the code lists. The stored value is split into selected and
                ' unselected items when every code in it is found in the available items.
                ' Otherwise the raw value goes into the free-text box and every item is offered
                ' for selection.
                Case Else
                    code = String.Empty
                    If Not String.IsNullOrEmpty(Criteria.Val.Value) Then
                        code = Criteria.Val.Value
                    End If
                    ' Autres cas
                    itemList = MakeItemList()

                    Dim itemsToSelect As GItemList = Nothing
                    Dim selectedItems As GItemList = Nothing
                    ' On success the text box is emptied first, so the list panel stays enabled
                    ' for the selection.
                    If GetSelectionInLists(itemList, itemsToSelect, selectedItems) Then
                        TextBoxValueText.Text = String.Empty
                        Call UpdateInternalLists(itemsToSelect, selectedItems)
                    Else
                        TextBoxValueText.Text = code
                        Call UpdateInternalLists(itemList, Nothing)
                    End If

            End Select

            ' Re-evaluates OK for the editor that was just shown.
            Call UpdateContext()
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------------------------
    Private Function MakeItemList() As GItemList
        ' Description :
        ' Retourne la liste des objets à afficher

        Dim itemList As GItemList = Nothing
        ' Picks the data source by criterion type; types without a case here fall through to
        ' MakeItemListStock, which runs its own queries.
        Select Case Criteria.Type
            Case GStock.GDeclaration.EReportCriteriaType.EInsertCashDeskCode, GStock.GDeclaration.EReportCriteriaType.EOwnerCashDeskCode 'Activité, horaire
                itemList = GData.GCashDesk.MakeItemListWithoutCode(GGlobal.UI.Company, False)
            Case GStock.GDeclaration.EReportCriteriaType.EInsertCashDeskModelCode, GStock.GDeclaration.EReportCriteriaType.EOwnerCashDeskModelCode 'Typologie Activité, horaire
                itemList = GData.GCashDeskModel.MakeItemListWithoutCode(GGlobal.UI.Company, False)
            Case GStock.GDeclaration.EReportCriteriaType.EInsertUserCode, GStock.GDeclaration.EReportCriteriaType.EOwnerUserCode 'Personnel, typologie Personnel
                itemList = GData.GCashier.MakeItemListWithoutCode(GGlobal.UI.Company.Code, False)
            Case GStock.GDeclaration.EReportCriteriaType.EB2B
                itemList = GData.GContractCustomer.MakeItemListWithoutCode(GGlobal.UI.Company, False)
            Case GStock.GDeclaration.EReportCriteriaType.ECalendar
                ' Calendar criteria offer work-day calendars followed by ordinary calendars in a
                ' single list.
                itemList = GData.GCalendar.MakeItemList(GGlobal.UI.Company, GData.GDeclaration.ECalendarType.EWorkDay)
                itemList.AddRange(GData.GCalendar.MakeItemList(GGlobal.UI.Company, GData.GDeclaration.ECalendarType.ECalendar))
            Case GStock.GDeclaration.EReportCriteriaType.EGroup
                itemList = GData.GGroup.MakeItemListWithoutCode(GGlobal.UI.Company, GData.GDeclaration.EGroupTypeCode.EContractRule, False)
            Case GStock.GDeclaration.EReportCriteriaType.EPriceCat
                itemList = GData.GPriceGroup.MakeItemListWithoutCode(GGlobal.UI.Company, False)
            Case Else
                itemList = MakeItemListStock()
        End Select


        Return itemList
    End Function
    '-----------------------------------------------------------------------------------------------------------------
    Private Function MakeItemListStock() As GItemList
        ' Description :
        ' Lance une requete puis créer un itemList

        Dim sql As String = ""
        ' Remains False for the types listed in the last case and for any type without a case, so
        ' those give an empty list.
        Dim ret As Boolean
        Dim rs As GMDBResultSet = Nothing
        Dim itemList As New GItemList(False)

        ' Each query returns codes trimmed on both sides as tCode, matching the trimmed codes that
        ' GetCodesInCriteria reads from the value.
        Select Case Criteria.Type
            Case GStock.GDeclaration.EReportCriteriaType.EStock, GStock.GDeclaration.EReportCriteriaType.ELinkedStock 'article
                sql = "SELECT ltrim(rtrim(Code)) as tCode, Label as TLabel"
                sql = sql & " FROM Stock"
                sql = sql & " WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
                ret = GGStock.ExecuteQueryWithResultNoNbr(sql, rs)

            Case GStock.GDeclaration.EReportCriteriaType.EReason 'raison mouvement
                sql = "SELECT ltrim(rtrim(Code)) as tCode, Label As tLabel"
                sql = sql & " FROM InfoListItem"
                sql = sql & " WHERE CompanyCode" & GGlobal.StockConfig.FlowReasonListCompanyCode.VBtoSQLEgal
                sql = sql & " AND InfoList_Code" & GGlobal.StockConfig.FlowReasonListCode.VBtoSQLEgal
                ret = GGlobal.GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(sql, rs)

            Case GStock.GDeclaration.EReportCriteriaType.EArticle
                sql = "SELECT ltrim(rtrim(Code)) as tCode, Label as tLabel"
                sql = sql & " FROM Article"
                sql = sql & " WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
                ret = GGStock.ExecuteQueryWithResultNoNbr(sql, rs)

            Case GStock.GDeclaration.EReportCriteriaType.EInsertCompanyCode, GStock.GDeclaration.EReportCriteriaType.EOwnerCompanyCode 'société, famille
                sql = "SELECT ltrim(rtrim(Code)) as tCode, Name As tLabel"
                sql = sql & " FROM Company"
                ret = GGlobal.GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(sql, rs)

            Case GStock.GDeclaration.EReportCriteriaType.EContingent 'Contingent
                sql = "SELECT ltrim(rtrim(Code)) as tCode, Label as tLabel"
                sql = sql & " FROM Contingent"
                sql = sql & " WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
                ret = GGStock.ExecuteQueryWithResultNoNbr(sql, rs)

            Case GStock.GDeclaration.EReportCriteriaType.EInsertUserCode, GStock.GDeclaration.EReportCriteriaType.EInsertCashDeskCode, GStock.GDeclaration.EReportCriteriaType.EInsertCashDeskModelCode, GStock.GDeclaration.EReportCriteriaType.EQuantity, GStock.GDeclaration.EReportCriteriaType.EFlowType  '  Ces cases  à ignorer 

        End Select


        ' Copies every row into a GItem of code and label, reusing the two converters for each
        ' row.
        If ret Then

            Dim strCode As New GBasic.GBString
            Dim strLabel As New GBasic.GBString

            While Not rs.EOF
                strCode.SQLToVB(rs.rdoColumns("tCode").Value)
                strLabel.SQLToVB(rs.rdoColumns("tLabel").Value)

                itemList.Add(New GItem(strCode.Value, "", strLabel.Value))
                rs.MoveNext()
            End While
        End If


        Return itemList
    End Function
    ''' <summary>
    ''' Backing field of the Criteria property; it holds the same reference that Init stored in
    ''' _criteriaTmp.
    ''' </summary>
    Private _criteria As GReportCriteria

#Region "List Datasource"

    ''' <summary>
    ''' Builds the two DataTables with the same Code/Label columns and binds them to the grids. Both
    ''' views sort by code ascending and lock the column order. Column captions come from
    ''' LoadMessage, so it must run first.
    ''' </summary>
    Private Sub SetGridDataSource()
        _dataTableToSelect = New DataTable
        _dataTableToSelect.Columns.Add(CCODE, GetType(String))
        _dataTableToSelect.Columns.Add(CLABEL, GetType(String))

        GridToSelect.DataSource = _dataTableToSelect

        Dim gridColumn As GridColumn = GridViewToSelect.Columns(CCODE)
        gridColumn.Caption = _colCodeMessage
        gridColumn.Width = 25
        gridColumn.AppearanceCell.TextOptions.HAlignment = HorzAlignment.[Default]
        gridColumn.AppearanceCell.TextOptions.VAlignment = VertAlignment.Center
        gridColumn.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
        gridColumn.OptionsColumn.AllowMove = False

        gridColumn = GridViewToSelect.Columns(CLABEL)
        gridColumn.Caption = _colNameMessage
        gridColumn.AppearanceCell.TextOptions.HAlignment = HorzAlignment.[Default]
        gridColumn.AppearanceCell.TextOptions.VAlignment = VertAlignment.Center
        gridColumn.SortOrder = DevExpress.Data.ColumnSortOrder.None
        gridColumn.OptionsColumn.AllowMove = False


        _dataTableSelected = New DataTable
        _dataTableSelected.Columns.Add(CCODE, GetType(String))
        _dataTableSelected.Columns.Add(CLABEL, GetType(String))

        GridSelected.DataSource = _dataTableSelected

        gridColumn = GridViewSelected.Columns(CCODE)
        gridColumn.Caption = _colCodeMessage
        gridColumn.Width = 25
        gridColumn.AppearanceCell.TextOptions.HAlignment = HorzAlignment.[Default]
        gridColumn.AppearanceCell.TextOptions.VAlignment = VertAlignment.Center
        gridColumn.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
        gridColumn.OptionsColumn.AllowMove = False

        gridColumn = GridViewSelected.Columns(CLABEL)
        gridColumn.Caption = _colNameMessage
        gridColumn.AppearanceCell.TextOptions.HAlignment = HorzAlignment.[Default]
        gridColumn.AppearanceCell.TextOptions.VAlignment = VertAlignment.Center
        gridColumn.SortOrder = DevExpress.Data.ColumnSortOrder.None
        gridColumn.OptionsColumn.AllowMove = False
    End Sub

    ''' <summary>
    ''' Replaces both dictionaries with the given lists, keyed by code. A Nothing or empty list
    ''' leaves that side empty, and duplicate codes keep the last item. The grids are then redrawn.
    ''' </summary>
    Private Sub UpdateInternalLists(ByVal listToSelect As GBasic.GItemList, ByVal selectedlist As GBasic.GItemList)

        _itemsToSelect.Clear()
        If listToSelect IsNot Nothing AndAlso listToSelect.Count > 0 Then
            For Each currentItem As GItem In listToSelect
                _itemsToSelect(currentItem.Code) = currentItem
            Next
        End If

        _selectedItems.Clear()
        If selectedlist IsNot Nothing AndAlso selectedlist.Count > 0 Then
            For Each currentItem As GItem In selectedlist
                _selectedItems(currentItem.Code) = currentItem
            Next
        End If

        Call UpdateGridViews()
    End Sub

    ''' <summary>
    ''' Rebuilds both DataTables from the dictionaries, so the grids never hold rows of their own; a
    ''' row reaches a grid only through this method. Free text is allowed only while no code is
    ''' selected.
    ''' </summary>
    Private Sub UpdateGridViews()
        TextBoxValueText.Enabled = (_selectedItems.Count = 0)

        _dataTableToSelect.Rows.Clear()
        If _itemsToSelect IsNot Nothing AndAlso _itemsToSelect.Count > 0 Then
            For Each currentItem As GItem In _itemsToSelect.Values
                _dataTableToSelect.Rows.Add(currentItem.Code, currentItem.Label)
            Next
        End If
        GridToSelect.Update()

        _dataTableSelected.Rows.Clear()
        If _selectedItems IsNot Nothing AndAlso _selectedItems.Count > 0 Then
            For Each currentItem As GItem In _selectedItems.Values
                _dataTableSelected.Rows.Add(currentItem.Code, currentItem.Label)
            Next
        End If
        GridSelected.Update()
    End Sub

    ''' <summary>
    ''' Splits the value on commas and trims each piece with VB Trim. For example, "A, B" gives "A"
    ''' and "B". An empty value or no criterion returns Nothing.
    ''' </summary>
    Private Function GetCodesInCriteria() As String()
        If Me.Criteria Is Nothing OrElse String.IsNullOrEmpty(Me.Criteria.Val.Value) Then
            Return Nothing
        End If

        Dim codes As String() = Me.Criteria.Val.Value.Split(","c)
        If codes Is Nothing OrElse codes.Length <= 0 Then
            Return Nothing
        End If

        Dim trimCodes As String() = New String(codes.Length - 1) {}
        For i As Integer = 0 To codes.Length - 1
            trimCodes(i) = Trim(codes(i))
        Next
        Return trimCodes
    End Function

    ''' <summary>
    ''' Turns the value's codes into dictionary keys with empty items; repeated codes collapse into
    ''' one key.
    ''' </summary>
    Private Function GetCodesDictionaryInCriteria() As Dictionary(Of String, GItem)
        If Me.Criteria Is Nothing OrElse String.IsNullOrEmpty(Me.Criteria.Val.Value) Then
            Return Nothing
        End If

        Dim selectedCodes As String() = GetCodesInCriteria()

        If selectedCodes Is Nothing OrElse selectedCodes.Length <= 0 Then
            Return Nothing
        End If

        Dim dico As New Dictionary(Of String, GItem)
        For Each code As String In selectedCodes
            dico(code) = Nothing
        Next

        Return dico
    End Function

    ''' <summary>
    ''' Returns False with both outputs Nothing when there are no items, or when any code in the
    ''' value is not among them, e.g. "X" with items A, B. If the value holds no codes, every item
    ''' is offered and none is selected. Otherwise the matched items go to selectedItems in value
    ''' order and the rest go to itemsToSelect.
    ''' </summary>
    Private Function GetSelectionInLists(ByVal allItems As GBasic.GItemList, ByRef itemsToSelect As GBasic.GItemList, ByRef selectedItems As GBasic.GItemList) As Boolean
        If allItems Is Nothing OrElse allItems.Count = 0 Then
            itemsToSelect = Nothing
            selectedItems = Nothing
            Return False
        End If
        ' Faire un check puis remplir deux listes
        Dim selectedCodes As String() = GetCodesInCriteria()

        If selectedCodes Is Nothing OrElse selectedCodes.Length = 0 Then
            itemsToSelect = allItems
            selectedItems = Nothing
            Return True
        End If

        Dim allItemsDico As New Dictionary(Of String, GItem)
        For Each ItemInList As GItem In allItems
            allItemsDico(ItemInList.Code) = ItemInList
        Next

        ' Check si on a tous les code de la criterea
        For Each code As String In selectedCodes
            If Not allItemsDico.ContainsKey(code) Then
                itemsToSelect = Nothing
                selectedItems = Nothing
                Return False
            End If
        Next

        ' Met a jour les listes d'elmts à selectionner  ou pas
        selectedItems = New GBasic.GItemList(True)
        itemsToSelect = New GBasic.GItemList(True)
        ' Removing each matched code means a repeated code in the value, such as "A, A", is
        ' selected only once and is absent from the remaining items.
        For Each code As String In selectedCodes
            If allItemsDico.ContainsKey(code) Then
                selectedItems.Add(allItemsDico(code))
                allItemsDico.Remove(code)
            End If
        Next


        For Each code As String In allItemsDico.Keys
            itemsToSelect.Add(allItemsDico(code))
        Next

        Return True
    End Function

    ''' <summary>
    ''' Add is enabled only while at least one source row is selected; the Selected grid's handler
    ''' does the same for Delete.
    ''' </summary>
    Private Sub GridViewToSelect_SelectionChanged(ByVal sender As Object, ByVal e As DevExpress.Data.SelectionChangedEventArgs) Handles GridViewToSelect.SelectionChanged
        Dim rowsSelected As Integer() = GridViewToSelect.GetSelectedRows()
        cmdAdd.Enabled = rowsSelected IsNot Nothing AndAlso rowsSelected.Length > 0
    End Sub

    Private Sub GridViewSelected_SelectionChanged(ByVal sender As Object, ByVal e As DevExpress.Data.SelectionChangedEventArgs) Handles GridViewSelected.SelectionChanged
        Dim rowsSelected As Integer() = GridViewSelected.GetSelectedRows()
        cmdDelete.Enabled = rowsSelected IsNot Nothing AndAlso rowsSelected.Length > 0
    End Sub


    ''' <summary>
    ''' Source rows are drawn in black while the list panel is enabled and in the
    ''' GradientActiveCaption color while it is disabled. Handled stays False, so the grid still
    ''' paints the cell with this appearance.
    ''' </summary>
    Private Sub GridViewToSelect_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles GridViewToSelect.CustomDrawCell
        If PanelLists.Enabled Then
            e.Appearance.BeginUpdate()
            e.Appearance.ForeColor = Color.Black
            e.Appearance.EndUpdate()
            e.Handled = False
            Return
        End If
        e.Appearance.BeginUpdate()
        e.Appearance.ForeColor = System.Drawing.SystemColors.GradientActiveCaption
        e.Appearance.EndUpdate()
        e.Handled = False
    End Sub

    ''' <summary>
    ''' Both grids share one header painter so that their headers look the same.
    ''' </summary>
    Private Sub GridViewToSelect_CustomDrawColumnHeader(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.ColumnHeaderCustomDrawEventArgs) Handles GridViewToSelect.CustomDrawColumnHeader
        GridView_CustomDrawColumnHeader(e)
    End Sub

    Private Sub GridViewSelected_CustomDrawColumnHeader(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.ColumnHeaderCustomDrawEventArgs) Handles GridViewSelected.CustomDrawColumnHeader
        GridView_CustomDrawColumnHeader(e)
    End Sub

    ''' <summary>
    ''' Header text follows the enabled state of the list panel. For a sorted column, the built-in
    ''' sort glyph is hidden by zeroing its bounds while the header is drawn. The bounds are then
    ''' restored, and the image list's glyph is drawn in their place.
    ''' </summary>
    Private Sub GridView_CustomDrawColumnHeader(ByVal e As ColumnHeaderCustomDrawEventArgs)
        If PanelLists.Enabled Then
            e.Appearance.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Else
            e.Appearance.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        End If

        If e.Column IsNot Nothing Then
            If e.Column.SortOrder <> DevExpress.Data.ColumnSortOrder.None Then
                Dim currentSortInfo As DrawElementInfo = Nothing
                For Each info As DrawElementInfo In e.Info.InnerElements
                    If TypeOf info.ElementPainter Is SortedShapeObjectPainter Then
                        currentSortInfo = info
                        Exit For
                    End If
                Next

                If currentSortInfo IsNot Nothing Then
                    Dim tmp As Rectangle = currentSortInfo.ElementInfo.Bounds
                    currentSortInfo.ElementInfo.Bounds = Rectangle.Empty
                    e.Painter.DrawObject(e.Info)
                    currentSortInfo.ElementInfo.Bounds = tmp
                    ' Image 1 is used for descending order and image 0 for any other order.
                    Dim sortImageindex As Integer = CInt(IIf(e.Column.SortOrder = DevExpress.Data.ColumnSortOrder.Descending, 1, 0))

                    Dim g As Graphics = e.Graphics
                    ' Centres the image in the old glyph bounds, shifted 5 pixels left and 1 up.
                    ' For example, X=100, Width=20 and an image 16 wide give 100 + 2 - 5 = 97.
                    ' Handled is set so the grid does not paint the header again.
                    g.DrawImageUnscaled(imageListSortOrder.Images(sortImageindex), CInt(tmp.X + (tmp.Width - imageListSortOrder.ImageSize.Width) / 2 - 5), CInt(tmp.Y + (tmp.Height - imageListSortOrder.ImageSize.Height) / 2 - 1))
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking either grid runs the matching Add or Delete, which acts on the current row
    ''' selection.
    ''' </summary>
    Private Sub GridViewToSelect_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridViewToSelect.DoubleClick
        cmdAdd_Click(Me, EventArgs.Empty)
    End Sub

    Private Sub GridSelected_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridSelected.DoubleClick
        cmdDelete_Click(Me, EventArgs.Empty)
    End Sub

#End Region

    ''' <summary>
    ''' Receives the criterion type converted to text and matches it against CStr of each enum
    ''' member, so both sides use the same conversion. EQuantity gives the numeric editor, EFlowType
    ''' the radio buttons, and every other type the lists.
    ''' </summary>
    Private Function GetCriteriaType(ByVal reportCriteria As String) As EfrmType
        Dim res As EfrmType = EfrmType.EBoolean
        Select Case reportCriteria
            Case CStr(GStock.GDeclaration.EReportCriteriaType.EQuantity)
                res = EfrmType.ENumeric
            Case CStr(GStock.GDeclaration.EReportCriteriaType.EFlowType)
                res = EfrmType.EBoolean
            Case Else
                res = EfrmType.EList
        End Select
        Return res
    End Function

    ''' <summary>
    ''' Selects the entry of the combo whose value is value (a criterion type or a comparison); none
    ''' when the combo has no such entry.
    ''' </summary>
    Private Sub SelectItem(ByVal combo As ComboBox, ByVal value As Object)
        ' Compares as integers, because the combo entries and the argument are both enum values.
        For Each item As OneToOneRelationStruct In combo.Items
            If CInt(item.Value) = CInt(value) Then
                combo.SelectedItem = item
                Return
            End If
        Next
        ' With no match, the combo is left without a selection, e.g. an ordering comparison after
        ' switching away from a quantity type.
        combo.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Another criterion type drops the value entered for the former one and shows the editor and
    ''' the comparisons of the new type.
    ''' </summary>
    Private Sub cmbCriteria_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Ignores the selections made while the form is first filled and reselections of the
        ' current type.
        If _firstPresentation OrElse cmbCriteria.SelectedItem Is Nothing Then Return
        Dim type As GStock.GDeclaration.EReportCriteriaType = CInt(CType(cmbCriteria.SelectedItem, OneToOneRelationStruct).Value)
        If type = Criteria.Type Then Return
        Criteria.Type = type
        ' The old value belongs to another editor, so it is cleared before the comparisons are
        ' reloaded and the setter reruns.
        Criteria.Val.Value = String.Empty
        Call LoadcmbEgality(type)
        Criteria = Criteria
    End Sub

    Private Sub cmbEgality_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Stores the chosen comparison as its integer value; an empty combo selection leaves the
        ' criterion unchanged.
        If Criteria Is Nothing OrElse cmbEgality.SelectedItem Is Nothing Then Return
        Criteria.Comparison = CInt(CType(cmbEgality.SelectedItem, OneToOneRelationStruct).Value)
        Call UpdateContext()
    End Sub

    ''' <summary>
    ''' The selected rows are greyed like the source rows while PanelLists is disabled.
    ''' </summary>
    Private Sub GridViewSelected_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs)
        ' Reuses the source grid's cell colouring.
        GridViewToSelect_CustomDrawCell(sender, e)
    End Sub
End Class
