' Dialog that edits one GCriteria in place: its name, its criterion (from the value items passed
' to Init), an equal or not-equal choice, and a value. Init must run before the form loads; it
' stores the criteria and takes a snapshot of its fields. Load fills the texts, combos and grid
' tables, then assigns the Criteria property, whose setter picks a panel and fills either two
' choice buttons or a pair of pick lists from MakeItemList. Every control event writes straight
' into Criteria, sets _modify and calls UpdateContext, which enables OK only for a valid value. OK
' keeps the edits and sets Label to _modify; Cancel, or any close whose DialogResult is not OK,
' puts the snapshot back.
Option Strict Off
Option Explicit On

Friend Class frmCriteria
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Column names shared by both grid DataTables. CLABEL also names the Label column read from
    ''' every query in MakeItemList, so each SQL alias must match it.
    ''' </summary>
    Private Const CCODE As String = "Code"
    Private Const CLABEL As String = "Label"

	''' <summary>
	''' Holds the criteria handed to Init, or a new GCriteria when Nothing was passed. Load assigns
	''' it to the Criteria property.
	''' </summary>
	Private _criteriaTmp As GCriteria = Nothing
	''' <summary>
	''' Snapshot of the edited fields taken in CommonInit. RestoreCriteria writes them back when the
	''' dialog is left without OK.
	''' </summary>
	Private _oldCriteria As String = Nothing
	Private _oldEgality As Boolean = False
	Private _oldName As String = Nothing
	Private _oldValue As String = Nothing
	Private _firstPresentation As Boolean = True
	Private _company As GData.GCompany = Nothing
	Private _icon As System.Drawing.Icon = Nothing
    ''' <summary>
    ''' Set by every edit handler. Load clears it after the setter's own control updates, and OK
    ''' copies it into Criteria.Label.
    ''' </summary>
    Private _modify As Boolean = False

	''' <summary>
	''' Chosen by GetCriteriaType in the Criteria setter. It decides which panel is visible and
	''' which check UpdateContext applies.
	''' </summary>
	Private _criteriaType As EfrmType = EfrmType.EBoolean
	''' <summary>
	''' Value items passed to Init. LoadcmbCriteria turns each one into a combo entry, so Init must
	''' run before the form loads.
	''' </summary>
	Private _viList As C1.Win.C1TrueDBGrid.ValueItems = Nothing
	Private _startDate As GBasic.GBDate = Nothing
	Private _endDate As GBasic.GBDate = Nothing
	''' <summary>
	''' True only after the Init overload that takes reportCriteria. GetReportCriteriaToUse then
	''' reads _reportCriteria instead of the criterion stored in Criteria.
	''' </summary>
	Private _useMoreInfoCode As Boolean = False
	Private _reportCriteria As GBasic.GBString

	''' <summary>
	''' Bounds read from the configuration in CommonInit. The date picker and the date check in
	''' UpdateContext both keep values between them.
	''' </summary>
	Private _maxDate As GBasic.GBDate = Nothing
    Private _minDate As GBasic.GBDate = Nothing

    ''' <summary>
    ''' Texts filled by LoadMessage and used for the fallback choice captions and the grid captions,
    ''' so LoadMessage has to run before SetGridDataSource and the Criteria setter.
    ''' </summary>
    Private _trueMessage As String = Nothing
    Private _falseMessage As String = Nothing
    Private _colCodeMessage As String = Nothing
    Private _colNameMessage As String = Nothing

    ''' <summary>
    ''' Row sources of the two grids. UpdateGridViews clears and refills them from the dictionaries
    ''' below after each change.
    ''' </summary>
    Private _dataTableToSelect As DataTable = Nothing
    Private _dataTableSelected As DataTable = Nothing
    ''' <summary>
    ''' Items keyed by code, so each code appears once and enumeration runs in key order. Items move
    ''' between the two dictionaries in cmdAdd_Click and cmdDelete_Click.
    ''' </summary>
    Private _selectedItems As New SortedDictionary(Of String, GBasic.GItem)
    Private _itemsToSelect As New SortedDictionary(Of String, GBasic.GItem)

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' These handlers are attached here without Handles clauses. Both combo handlers exit while
        ' Criteria is Nothing.
        AddHandler cmbCriteria.SelectedIndexChanged, AddressOf cmbCriteria_SelectedIndexChanged
        AddHandler cmbEgality.SelectedIndexChanged, AddressOf cmbEgality_SelectedIndexChanged
        AddHandler GridViewSelected.CustomDrawCell, AddressOf GridViewSelected_CustomDrawCell
    End Sub

    Private _criteria As GCriteria
    ''' <summary>
    ''' Setting this property rebuilds the whole editing view for the current criterion.
    ''' cmbCriteria_SelectedIndexChanged reassigns it to itself to do that after a criterion change.
    ''' </summary>
    Private Property Criteria() As GCriteria
        Get
            Return _criteria
        End Get
        Set(ByVal Value As GCriteria)
            ' The field is set before the controls are filled, because filling them raises change
            ' events whose handlers read and write Criteria.
            _criteria = Value
            If (Not Criteria Is Nothing) Then
                ' The editor type comes from the criterion stored in Criteria, even when the list
                ' contents below follow _reportCriteria.
                _criteriaType = GetCriteriaType(Criteria.Criteria.Value)
                PanelDate.Visible = (_criteriaType = EfrmType.EDate)
                PanelNumeric.Visible = (_criteriaType = EfrmType.ENumeric)
                PanelBoolean.Visible = (_criteriaType = EfrmType.EBoolean)
                PanelList.Visible = (_criteriaType = EfrmType.EList)

                ' Setting the text raises TextChanged, which writes the same name back and sets
                ' _modify; Load resets _modify afterwards.
                TextBoxName.Text = Criteria.Name.Value
                ' The item selected here already matches the stored criterion, so
                ' cmbCriteria_SelectedIndexChanged exits at its equality test and the setter does
                ' not run again.
                SelectItem(cmbCriteria, Criteria.Criteria.Value)
                ' The egality flag is mapped to the enum member that the combo holds. SelectItem
                ' compares the two as text.
                SelectItem(cmbEgality, IIf(Criteria.Egality.Value, GDeclaration.EEgalCriteria.EEgal, GDeclaration.EEgalCriteria.ENoEgal))

                Dim reportCriteria As GDeclaration.EReportCriteria
                Dim valueListToSelect As GBasic.GItemList = Nothing
                Dim firstBooleanCode As String = Nothing

                ' With the reportCriteria overload of Init, this is the value passed there;
                ' otherwise it is the criterion just stored.
                reportCriteria = GetReportCriteriaToUse()

                Select Case reportCriteria
                    Case GDeclaration.EReportCriteria.ERCOperationType, _
                        GDeclaration.EReportCriteria.ERCOrderStatus, _
                        GDeclaration.EReportCriteria.ERCOrderType, _
                        GDeclaration.EReportCriteria.ERCPartialyProducedOrder, _
                        GDeclaration.EReportCriteria.ERCOrderStatus, _
                        GDeclaration.EReportCriteria.ERCPayOrderStatus
                        ' A stored value equal to one of the two codes is kept and decides the
                        ' button; any other non-empty value is replaced by the first code. For
                        ' criterion 44, "E" checks the second button, while "X" is rewritten to
                        ' "C" and checks the first. An empty value stays empty here and checks the
                        ' first button when the codes differ.
                        firstBooleanCode = GetFirstBooleanCode()
                        Dim secondBooleanCode As String = GetSecondBooleanCode()
                        If (Not String.IsNullOrEmpty(Criteria.Value.Value)) Then
                            If (Criteria.Value.Value = firstBooleanCode) Or (Criteria.Value.Value = secondBooleanCode) Then
                                firstBooleanCode = Criteria.Value.Value
                            Else
                                Criteria.Value.Value = firstBooleanCode
                            End If
                        End If
                        ' When neither code applies to the criterion, both are empty and compare
                        ' equal, so the second button is checked.
                        RadioButtonChoiceTwo.Checked = (firstBooleanCode = secondBooleanCode)
                        RadioButtonChoiceOne.Checked = Not RadioButtonChoiceTwo.Checked

                        ' Button captions are chosen per criterion. Any other boolean criterion
                        ' gets the translated true and false texts loaded by LoadMessage.
                        If (Criteria.Criteria.Value = GDeclaration.EReportCriteria.ERCOrderStatus) Then
                            RadioButtonChoiceOne.Text = GGlobal.MMessage.FindMessage(5, EfrmCriteria.ELOrderCurrent)
                            RadioButtonChoiceTwo.Text = GGlobal.MMessage.FindMessage(5, EfrmCriteria.ELOrderEdit)
                        ElseIf (Criteria.Criteria.Value = GDeclaration.EReportCriteria.ERCPayOrderStatus) Then
                            RadioButtonChoiceOne.Text = GGlobal.MMessage.FindMessage(5, EfrmCriteria.ELPaymentOrderCurrent)
                            RadioButtonChoiceTwo.Text = GGlobal.MMessage.FindMessage(5, EfrmCriteria.ELPaymentOrderEdit)
                        ElseIf (Criteria.Criteria.Value = GDeclaration.EReportCriteria.ERCOperationType) Then
                            RadioButtonChoiceOne.Text = GGlobal.MMessage.FindMessage(5, EfrmCriteria.ELSale)
                            RadioButtonChoiceTwo.Text = GGlobal.MMessage.FindMessage(5, EfrmCriteria.ELCancel)
                        ElseIf (Criteria.Criteria.Value = GDeclaration.EReportCriteria.ERCOrderType) Then
                            RadioButtonChoiceOne.Text = GGlobal.MMessage.FindMessage(5, EfrmCriteria.ELQuote)
                            RadioButtonChoiceTwo.Text = GGlobal.MMessage.FindMessage(5, EfrmCriteria.ELOrder)
                        Else
                            RadioButtonChoiceOne.Text = _trueMessage
                            RadioButtonChoiceTwo.Text = _falseMessage
                        End If
                    Case Else
                        ' The stored value is captured before the lists are built; the fallback
                        ' branch shows it as free text.
                        Dim valueToSelect As String = ""
                        If (Not String.IsNullOrEmpty(Criteria.Value.Value)) Then
                            valueToSelect = Criteria.Value.Value
                        End If

                        valueListToSelect = MakeItemList(reportCriteria)

                        Dim selectedItems As GBasic.GItemList = Nothing
                        Dim itemsToSelect As GBasic.GItemList = Nothing
                        ' Succeeds when every stored code exists in the list, or when the value is
                        ' empty; the value then lives only in the Selected grid and the text box
                        ' is cleared. On failure (an unknown code, an empty or Nothing list, or a
                        ' declined large list) the raw value is shown as free text and every item
                        ' is offered.
                        If (GetSelectionInLists(valueListToSelect, itemsToSelect, selectedItems)) Then
                            TextBoxValueText.Text = String.Empty
                            UpdateInternalLists(itemsToSelect, selectedItems)
                        Else
                            TextBoxValueText.Text = valueToSelect
                            UpdateInternalLists(valueListToSelect, Nothing)
                        End If
                End Select

                ' Re-evaluates OK for the value just shown.
                UpdateContext()
            End If
        End Set
    End Property

    ''' <summary>
    ''' All three overloads share CommonInit. Only this one switches list building to the separate
    ''' reportCriteria.
    ''' </summary>
    Public Sub Init(ByVal icon As System.Drawing.Icon, ByVal company As GData.GCompany, ByVal reportCriteria As GBasic.GBString, ByRef pCriteria As GCriteria, ByRef pviList As C1.Win.C1TrueDBGrid.ValueItems, ByRef startDate As GBasic.GBDate, ByRef endDate As GBasic.GBDate)
        CommonInit(icon, company, pCriteria, pviList, startDate, endDate)
        _reportCriteria = reportCriteria
        _useMoreInfoCode = True
    End Sub
    Public Sub Init(ByVal icon As System.Drawing.Icon, ByVal company As GData.GCompany, ByRef pCriteria As GCriteria, ByRef pviList As C1.Win.C1TrueDBGrid.ValueItems, ByRef startDate As GBasic.GBDate, ByRef endDate As GBasic.GBDate)
        CommonInit(icon, company, pCriteria, pviList, startDate, endDate)
        _useMoreInfoCode = False
    End Sub
    Public Sub Init(ByVal icon As System.Drawing.Icon, ByVal company As GData.GCompany, ByRef pCriteria As GCriteria, ByRef pviList As C1.Win.C1TrueDBGrid.ValueItems)
        ' Without dates, two new GBDate objects are passed on.
        CommonInit(icon, company, pCriteria, pviList, New GBasic.GBDate, New GBasic.GBDate)
        _useMoreInfoCode = False
    End Sub
    ''' <summary>
    ''' Takes a snapshot of the incoming criteria so RestoreCriteria can undo the live edits. A
    ''' Nothing criteria is replaced by a new one, so Load always has an object to show.
    ''' </summary>
    Private Sub CommonInit(ByVal icon As System.Drawing.Icon, ByVal company As GData.GCompany, ByRef pCriteria As GCriteria, ByRef pviList As C1.Win.C1TrueDBGrid.ValueItems, ByRef startDate As GBasic.GBDate, ByRef endDate As GBasic.GBDate)
        _icon = icon
        _company = company

        _criteriaTmp = pCriteria
        If (_criteriaTmp Is Nothing) Then _criteriaTmp = New GCriteria

        _oldCriteria = _criteriaTmp.Criteria.Value
        _oldEgality = _criteriaTmp.Egality.Value
        _oldName = _criteriaTmp.Name.Value
        _oldValue = _criteriaTmp.Value.Value
        _startDate = startDate
        _endDate = endDate

        _viList = pviList

        ' The date bounds and the numeric display format come from the global configuration, not
        ' from the caller.
        _maxDate = GDataGDGlobal_definst.GD.GDConfig.EndDate
        _minDate = GDataGDGlobal_definst.GD.GDConfig.StartDate
        mskNumeric.ViewFormat = GDataGDGlobal_definst.GD.MainCurrency.GetFormatCurr(True)
    End Sub
   
    ''' <summary>
    ''' The order matters: messages come first for the captions, combos are filled before the
    ''' setter's SelectItem calls, grid tables are built before UpdateGridViews, and the Criteria
    ''' assignment comes last.
    ''' </summary>
    Private Sub frmCriteria_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadMessage()

        LoadcmbCriteria()
        LoadcmbEgality()

        SetGridDataSource()

        Me.Icon = _icon

        Criteria = _criteriaTmp
        ' Label serves as the changed flag handed back to the caller. It starts False, and only OK
        ' sets it from _modify.
        Criteria.Label.Value = False
        ' The setter's own control updates raise TextChanged and combo events that set _modify, so
        ' the flag is cleared after the view is built.
        _modify = False
        _firstPresentation = False
    End Sub

    Private Sub frmCriteria_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Runs for every close without an OK result. After cmdCancel_Click it writes the same
        ' snapshot a second time, which changes nothing.
        If (Me.DialogResult <> System.Windows.Forms.DialogResult.OK) AndAlso (Not Criteria Is Nothing) Then RestoreCriteria()
    End Sub

    Private Sub LoadMessage()
        cmdOK.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
        cmdCancel.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)

        Me.Text = GGlobal.MMessage.FindMessage(5, EfrmCriteria.ETitle)
        LabelName.Text = GGlobal.MMessage.FindMessage(5, EfrmCriteria.ElblName)
        LabelValue.Text = GGlobal.MMessage.FindMessage(5, EfrmCriteria.ElblVal)
        LabelCriteria.Text = GGlobal.MMessage.FindMessage(5, EfrmCriteria.ElblCriteria)

        ' GetCleanMessage is applied to the true and false texts before they become button
        ' captions.
        _trueMessage = GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGDTrue))
        _falseMessage = GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGDFalse))

        _colCodeMessage = GGlobal.MMessage.FindMessage(5, EfrmCriteria.EColCode)
        _colNameMessage = GGlobal.MMessage.FindMessage(5, EfrmCriteria.EColName)
    End Sub

    Private Sub LoadcmbCriteria()
        cmbCriteria.Items.Clear()
        Dim valueItem As C1.Win.C1TrueDBGrid.ValueItem
        ' Each value item becomes an entry that pairs its value with its display text. SelectItem
        ' and the combo handler later read the value part.
        For Each valueItem In _viList.Values
            Dim o As New TorvoZo.Windows.Forms.OneToOneRelationStruct(valueItem.Value, CStr(valueItem.DisplayValue))
            cmbCriteria.Items.Add(o)
        Next
    End Sub
	
    Private Sub LoadcmbEgality()
        cmbEgality.Items.Clear()

        ' There are only two entries, equal and not equal, so the egality handler treats anything
        ' other than EEgal as not equal.
        Dim o As New TorvoZo.Windows.Forms.OneToOneRelationStruct(GDeclaration.EEgalCriteria.EEgal, GGlobal.MMessage.FindMessage(3, 0))
        cmbEgality.Items.Add(o)
        o = New TorvoZo.Windows.Forms.OneToOneRelationStruct(GDeclaration.EEgalCriteria.ENoEgal, GGlobal.MMessage.FindMessage(3, 1))
        cmbEgality.Items.Add(o)
    End Sub

    ''' <summary>
    ''' Edits were written live, so all five fields are restored here. Escape also lands here
    ''' through CancelButton; closing from the title bar restores them in FormClosing.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        RestoreCriteria()
		Me.Close()
	End Sub

    ''' <summary>Puts back the five fields that the edits wrote live.</summary>
    Private Sub RestoreCriteria()
        Criteria.Criteria.Value = _oldCriteria
        Criteria.Egality.Value = _oldEgality
		' Label is reset rather than restored, matching Load, which clears it when the dialog
		' opens.
		Criteria.Label.Value = False
		Criteria.Name.Value = _oldName
        Criteria.Value.Value = _oldValue
	End Sub

	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' Records whether any handler marked a change; with no edits this stores False.
        Criteria.Label.Value = _modify
		Me.Close()
	End Sub

    Private Sub TextBoxName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxName.TextChanged
        ' Each keystroke writes through to Criteria; there is no buffer to commit on OK.
        Criteria.Name.Value = TextBoxName.Text
        _modify = True
        UpdateContext()
    End Sub
    Private Sub mskDate_Change(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles mskDate.Change
        ' Skips writes while Criteria is not yet assigned. The stored text is what the control
        ' shows, not a parsed date.
        If (Not Criteria Is Nothing) Then
            Criteria.Value.Value = mskDate.Text
            _modify = True
            UpdateContext()
        End If
    End Sub
    Private Sub cmdChooseDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChooseDate.Click
        Dim cancel As New GBasic.GBBoolean
        Dim currentDate As New GBasic.GBDate

        ' The picker is bounded by the configured range. When cancel comes back set, the field is
        ' left as it was.
        GUIGUIGlobal_definst.GU.ShowDay(_minDate, _maxDate, currentDate, cancel)

        If (Not (cancel.Value)) Then
            mskDate.Text = currentDate.DateFormatString
        End If
    End Sub

    Private Sub mskNumeric_Change(ByVal Sender As System.Object, ByVal e As GXNumeric.GNumeric.ChangeEventArgs) Handles mskNumeric.Change
        ' The masked text is stored as entered; UpdateContext decides whether it parses as a
        ' number.
        Criteria.Value.Value = mskNumeric.Text
        _modify = True
        UpdateContext()
    End Sub

    Private Sub RadioButtonChoice_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonChoiceOne.CheckedChanged, RadioButtonChoiceTwo.CheckedChanged
        ' Both buttons share this handler. Unchecking one raises it too, and the button that is
        ' checked decides the stored code either way.
        If (RadioButtonChoiceOne.Checked) Then
            Criteria.Value.Value = GetFirstBooleanCode()
        ElseIf (RadioButtonChoiceTwo.Checked) Then
            Criteria.Value.Value = GetSecondBooleanCode()
        End If
        _modify = True
        UpdateContext()
    End Sub

    Private Sub TextBoxValueText_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxValueText.TextChanged
        ' Free text and list selection exclude each other: non-empty text disables the list panel,
        ' and UpdateGridViews disables this box while items are selected.
        PanelLists.Enabled = String.IsNullOrEmpty(TextBoxValueText.Text)
        Criteria.Value.Value = TextBoxValueText.Text
        _modify = True
        UpdateContext()
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        ' Only rows whose code is still in _itemsToSelect move, so a row cannot be added twice.
        Dim rowsIndex As Integer() = GridViewToSelect.GetSelectedRows()
        If (Not rowsIndex Is Nothing) AndAlso (rowsIndex.Length > 0) Then
            For Each rowIndex As Integer In rowsIndex
                Dim code As String = CStr(GridViewToSelect.GetRowCellValue(rowIndex, CCODE))
                If (_itemsToSelect.ContainsKey(code)) Then
                    _selectedItems(code) = _itemsToSelect(code)
                    _itemsToSelect.Remove(code)
                End If
            Next

            UpdateGridViews()

            'Updating criteria value
            Dim newValue As String = String.Empty
            ' The value is rebuilt from all selected items in key order, joined with a comma and a
            ' space. Selecting "B" and then "A" stores "A, B". GetCodesInCriteria splits it back
            ' on the commas.
            For Each item As GBasic.GItem In _selectedItems.Values
                If Not String.IsNullOrEmpty(newValue) Then newValue += ", "
                newValue += item.Code
            Next
            Criteria.Value.Value = newValue
        End If

        ' The change is marked even when no row was selected.
        _modify = True
        UpdateContext()
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        ' Mirrors cmdAdd_Click: rows return to the selectable list and the value is rebuilt from
        ' what remains. Removing the last item stores an empty value.
        Dim rowsIndex As Integer() = GridViewSelected.GetSelectedRows()
        If (Not rowsIndex Is Nothing) AndAlso (rowsIndex.Length > 0) Then
            For Each rowIndex As Integer In rowsIndex
                Dim code As String = CStr(GridViewSelected.GetRowCellValue(rowIndex, CCODE))
                If (_selectedItems.ContainsKey(code)) Then
                    _itemsToSelect(code) = _selectedItems(code)
                    _selectedItems.Remove(code)
                End If
            Next

            UpdateGridViews()

            'Updating criteria value
            Dim newValue As String = String.Empty
            For Each item As GBasic.GItem In _selectedItems.Values
                If Not String.IsNullOrEmpty(newValue) Then newValue += ", "
                newValue += item.Code
            Next
            Criteria.Value.Value = newValue
        End If

        _modify = True
        UpdateContext()
    End Sub

    Private Sub UpdateContext()
		' Starts as valid, so list criteria, which have no check, always enable OK.
		Dim valueIsValid As Boolean = True

		Select Case _criteriaType
			Case EfrmType.EDate
                ' Three checks run in sequence: the field format, parsing as a date, then the
                ' configured minimum and maximum, both inclusive.
                valueIsValid = GUIGUIGlobal_definst.GU.IsDateFieldValid(mskDate.Text)
				Dim currentDate As New GBasic.GBDate
                valueIsValid = valueIsValid AndAlso Date.TryParse(mskDate.Text, currentDate.Value)
				valueIsValid = valueIsValid AndAlso currentDate.IsSupOrEgalTo(_minDate)
				valueIsValid = valueIsValid AndAlso currentDate.IsInfOrEgalTo(_maxDate)
			Case EfrmType.ENumeric
				Dim doubleValue As New GBasic.GBDouble
				' Any text that Double.TryParse accepts in the current culture counts as valid.
				valueIsValid = Double.TryParse(mskNumeric.Text, doubleValue.Value)
			Case EfrmType.EBoolean
				valueIsValid = RadioButtonChoiceOne.Checked OrElse RadioButtonChoiceTwo.Checked
			Case EfrmType.EList
		End Select

        ' The final flag goes through IsFieldValid together with the value label, and its result
        ' enables or disables OK.
        cmdOK.Enabled = GUIGUIGlobal_definst.GU.IsFieldValid(valueIsValid, LabelValue)
    End Sub

    ''' <summary>
    ''' Reads the criterion stored in Criteria, not GetReportCriteriaToUse. It gives "C" for 44 or
    ''' 46, "V" for 23, and "True" for 53 or 54, because the Boolean becomes text under Option
    ''' Strict Off. Any other criterion yields an empty string.
    ''' </summary>
    Private Function GetFirstBooleanCode() As String
        Dim firstCode As String = String.Empty

        If (Criteria.Criteria.Value = 44) OrElse (Criteria.Criteria.Value = 46) Then
            firstCode = "C"
        ElseIf (Criteria.Criteria.Value = 23) Then
            firstCode = "V"
        ElseIf (Criteria.Criteria.Value = 53) OrElse (Criteria.Criteria.Value = 54) Then
            firstCode = True
        End If

        Return firstCode
    End Function
    ''' <summary>
    ''' Counterpart codes for the same criteria: "E", "A" and "False". The pair must differ for the
    ''' setter to tell the two buttons apart.
    ''' </summary>
    Private Function GetSecondBooleanCode() As String
        Dim secondCode As String = String.Empty

        If (Criteria.Criteria.Value = 44) OrElse (Criteria.Criteria.Value = 46) Then
            secondCode = "E"
        ElseIf (Criteria.Criteria.Value = 23) Then
            secondCode = "A"
        ElseIf (Criteria.Criteria.Value = 53) OrElse (Criteria.Criteria.Value = 54) Then
            secondCode = False
        End If

        Return secondCode
    End Function

    ''' <summary>
    ''' Returns the candidate items for a criterion. Library criteria return their own list. SQL
    ''' criteria first count the rows, then read the Info and Label columns into a new list.
    ''' Customer sale mode returns Nothing. The string parameter is compared with enum members,
    ''' which Option Strict Off allows.
    ''' </summary>
    Private Function MakeItemList(ByVal reportCriteriaToUse As String) As GBasic.GItemList
        Dim itemList As GBasic.GItemList = Nothing

        'Creating the query if nedded
        Dim query As String = ""
        Dim ok As Boolean
        Dim RS As GBasic.GMDBResultSet = Nothing
        Dim nbrOfRows As Integer = 0

        ' This empty list is returned for SQL criteria when the user declines a large list;
        ' otherwise query rows are appended to it.
        itemList = New GBasic.GItemList(False, False)

        Select Case reportCriteriaToUse
            Case GDeclaration.EReportCriteria.ERCTicketCode
                ' These cases leave ok False, so the row loop below is skipped and the library
                ' list is returned as built.
                itemList = GData.GTicket.MakeItemListWithoutCode(_company, False)
            Case GDeclaration.EReportCriteria.ERCArcticleFamilyCode
                itemList = GData.GProductType.MakeItemListWithoutCode(_company, False)
            Case GDeclaration.EReportCriteria.ERCCustomerFamilyCode
                itemList = GData.GCustomerType.MakeItemListWithoutCode(_company, False)
            Case GDeclaration.EReportCriteria.ERCUnitCode
                itemList = GData.GUnit.MakeItemListWithoutCode(_company, False)
            Case GDeclaration.EReportCriteria.ERCCustomerSaleMode
                itemList = Nothing
            Case GDeclaration.EReportCriteria.ERCPriceGroup
                itemList = GData.GPriceGroup.MakeItemListWithoutCode(_company, False)
            Case GDeclaration.EReportCriteria.ERCContractCustomerCode
                itemList = GData.GContractCustomer.MakeItemListWithoutCode(_company, False)
            Case GDeclaration.EReportCriteria.ERCPaymentTypeCode
                itemList = GData.GPaymentType.MakeItemListWithoutCode(_company, False)
            Case GDeclaration.EReportCriteria.ERCEvolutionState
                ' Evolution states come with their own labels and have no row count, so they never
                ' raise the size warning.
                query = "SELECT LTRIM(rtrim(Code)) AS Info, Label"
                query = query & " FROM InfoListItem "
                query = query & " WHERE CompanyCode" & _company.Code.VBtoSQLEgal
                query = query & " AND InfoList_Code" & (New GBasic.GBString(GDataGDGlobal_definst.GD.GetSystemInfoList(GData.GDeclaration.EInfoListType.ELTEvolutionState).Code)).VBtoSQLEgal
                query = query & " ORDER BY Code"
                Ok = GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(query, RS)
            Case GDeclaration.EReportCriteria.ERCCustomerCode
                ' The count query only feeds the size warning; its result set is replaced by the
                ' list query that follows.
                query = "SELECT count(*) as Nbr"
                query = query & " FROM Client"
                query = query & " WHERE CompanyCode" & _company.Code.VBtoSQLEgal
                Ok = GGCLientGGCGlobal_definst.GGC.ExecuteQueryWithResultNoNbr(query, RS)
                If (ok) Then
                    If Not RS.EOF Then
                        nbrOfRows = CInt(RS.rdoColumns("Nbr").Value)
                    End If
                End If
                query = "SELECT LTRIM(rtrim(Code)) AS Info, '' AS Label"
                query = query & " FROM Client"
                query = query & " WHERE CompanyCode" & _company.Code.VBtoSQLEgal
                query = query & " ORDER BY Code"
                Ok = GGCLientGGCGlobal_definst.GGC.ExecuteQueryWithResultNoNbr(query, RS)
            Case GDeclaration.EReportCriteria.ERCCustomerName
                query = "SELECT count(*) as Nbr"
                query = query & " FROM Client"
                query = query & " WHERE CompanyCode" & _company.Code.VBtoSQLEgal
                Ok = GGCLientGGCGlobal_definst.GGC.ExecuteQueryWithResultNoNbr(query, RS)
                If (ok) Then
                    If Not RS.EOF Then
                        nbrOfRows = CInt(RS.rdoColumns("Nbr").Value)
                    End If
                End If
                query = "SELECT LTRIM(rtrim(Name)) AS Info, '' AS Label"
                query = query & " FROM Client"
                query = query & " WHERE CompanyCode" & _company.Code.VBtoSQLEgal
                query = query & " ORDER BY Code"
                Ok = GGCLientGGCGlobal_definst.GGC.ExecuteQueryWithResultNoNbr(query, RS)
            Case GDeclaration.EReportCriteria.ERCCustomerSurName
                query = "SELECT count(*) as Nbr"
                query = query & " FROM Client"
                query = query & " WHERE CompanyCode" & _company.Code.VBtoSQLEgal
                query = query & " AND NOT LTRIM(rtrim(SurName)) IS NULL"
                Ok = GGCLientGGCGlobal_definst.GGC.ExecuteQueryWithResultNoNbr(query, RS)
                If (ok) Then
                    If Not RS.EOF Then
                        nbrOfRows = CInt(RS.rdoColumns("Nbr").Value)
                    End If
                End If
                query = "SELECT LTRIM(rtrim(SurName)) AS Info, '' AS Label"
                query = query & " FROM Client"
                query = query & " WHERE CompanyCode" & _company.Code.VBtoSQLEgal
                query = query & " AND NOT LTRIM(rtrim(SurName)) IS NULL"
                query = query & " ORDER BY Code"
                Ok = GGCLientGGCGlobal_definst.GGC.ExecuteQueryWithResultNoNbr(query, RS)
            Case GDeclaration.EReportCriteria.ERCFamilyCode
                query = "SELECT count(*) as Nbr"
                query = query & " FROM Family"
                query = query & " WHERE CompanyCode" & _company.Code.VBtoSQLEgal
                Ok = GGCLientGGCGlobal_definst.GGC.ExecuteQueryWithResultNoNbr(query, RS)
                If (ok) Then
                    If Not RS.EOF Then
                        nbrOfRows = CInt(RS.rdoColumns("Nbr").Value)
                    End If
                End If
                query = "SELECT LTRIM(rtrim(Code)) AS Info, '' AS Label"
                query = query & " FROM Family"
                query = query & " WHERE CompanyCode" & _company.Code.VBtoSQLEgal
                query = query & " ORDER BY Code"
                Ok = GGCLientGGCGlobal_definst.GGC.ExecuteQueryWithResultNoNbr(query, RS)
            Case GDeclaration.EReportCriteria.ERCBadgeNumBadge
                query = "SELECT count(*) as Nbr"
                query = query & " FROM BadgeHisto"
                query = query & " WHERE CompanyCode" & _company.Code.VBtoSQLEgal
                Ok = GGCLientGGCGlobal_definst.GGC.ExecuteQueryWithResultNoNbr(query, RS)
                If (ok) Then
                    If Not RS.EOF Then
                        nbrOfRows = CInt(RS.rdoColumns("Nbr").Value)
                    End If
                End If
                query = "SELECT LTRIM(rtrim(NumBadge)) AS Info, '' AS Label"
                query = query & " FROM BadgeHisto"
                query = query & " WHERE CompanyCode" & _company.Code.VBtoSQLEgal
                query = query & " ORDER BY NumBadge"
                Ok = GGCLientGGCGlobal_definst.GGC.ExecuteQueryWithResultNoNbr(query, RS)
            Case GDeclaration.EReportCriteria.ERCCurrentCmdNumOrder
                query = "SELECT count(*) as Nbr"
                query = query & " FROM EditOrder"
                query = query & " WHERE CompanyCode" & _company.Code.VBtoSQLEgal
                Ok = GGCLientGGCGlobal_definst.GGC.ExecuteQueryWithResultNoNbr(query, RS)
                If (ok) Then
                    If Not RS.EOF Then
                        nbrOfRows = CInt(RS.rdoColumns("Nbr").Value)
                    End If
                End If
                ' The second count uses a parameter query and runs only when the first one
                ' succeeded; the two counts are added. With 6000 rows in each table the total is
                ' 12000, and the warning appears.
                query = "SELECT count(*) as Nbr"
                query = query & " FROM CurrentOrder"
                query = query & " WHERE CompanyCode=?"
                If (ok) Then Ok = GGCLientGGCGlobal_definst.GGC.BASE.ExecuteParameterQueryWithResult(query, RS, _company.Code.Value)
                If (ok) Then
                    If Not RS.EOF Then
                        nbrOfRows += CInt(RS.rdoColumns("Nbr").Value)
                    End If
                End If
                ' UNION merges the codes from both tables and drops duplicates, so a code present
                ' in both appears once.
                query = "(SELECT LTRIM(rtrim(Code)) AS Info, '' AS Label"
                query = query & " FROM CurrentOrder"
                query = query & " WHERE CompanyCode" & _company.Code.VBtoSQLEgal
                query = query & ")"
                query = query & " UNION "
                query = query & "(SELECT LTRIM(rtrim(Code)) AS Info, '' AS Label"
                query = query & " FROM EditOrder"
                query = query & " WHERE CompanyCode" & _company.Code.VBtoSQLEgal
                query = query & ")"
                Ok = GGCLientGGCGlobal_definst.GGC.ExecuteQueryWithResultNoNbr(query, RS)
            Case GDeclaration.EReportCriteria.ERCLoyaltyCard
                query = "SELECT count(*) as Nbr"
                query = query & " FROM ClientSaleMoreInfo"
                query = query & " WHERE ClientSaleOperation_CompanyCode" & _company.Code.VBtoSQLEgal
                query = query & " AND MoreInfoCode = 'LCARD'"
                Ok = GGCLientGGCGlobal_definst.GGC.ExecuteQueryWithResultNoNbr(query, RS)
                If (ok) Then
                    If Not RS.EOF Then
                        nbrOfRows = CInt(RS.rdoColumns("Nbr").Value)
                    End If
                End If
                ' Card numbers are read untrimmed from the Info column for the given more-info
                ' code.
                query = "SELECT Info, '' AS Label"
                query = query & " FROM ClientSaleMoreInfo"
                query = query & " WHERE ClientSaleOperation_CompanyCode" & _company.Code.VBtoSQLEgal
                query = query & " AND MoreInfoCode = 'LCARD'"
                query = query & " ORDER BY Info"
                Ok = GGCLientGGCGlobal_definst.GGC.ExecuteQueryWithResultNoNbr(query, RS)
            Case GDeclaration.EReportCriteria.ERCSponsorNumCard
                query = "SELECT count(*) as Nbr"
                query = query & " FROM ClientSaleMoreInfo"
                query = query & " WHERE ClientSaleOperation_CompanyCode" & _company.Code.VBtoSQLEgal
                query = query & " AND MoreInfoCode = 'LMCRD'"
                Ok = GGCLientGGCGlobal_definst.GGC.ExecuteQueryWithResultNoNbr(query, RS)
                If (ok) Then
                    If Not RS.EOF Then
                        nbrOfRows = CInt(RS.rdoColumns("Nbr").Value)
                    End If
                End If
                query = "SELECT Info, '' AS Label"
                query = query & " FROM ClientSaleMoreInfo"
                query = query & " WHERE ClientSaleOperation_CompanyCode" & _company.Code.VBtoSQLEgal
                query = query & " AND MoreInfoCode = 'LMCRD'"
                query = query & " ORDER BY Info"
                Ok = GGCLientGGCGlobal_definst.GGC.ExecuteQueryWithResultNoNbr(query, RS)
        End Select

        ' Above 10000 counted rows the user is asked whether to continue, with No as the default.
        ' No returns the list still empty, so the caller falls back to free text.
        If (nbrOfRows > 10000) Then
            If (MsgBox(GGlobal.MMessage.FindMessage(5, EfrmCriteria.EWarningManyItems), MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, cmbCriteria.Text) = MsgBoxResult.No) Then
                Return itemList
            End If
        End If
        ' When the last query failed, or no query ran, nothing is appended.
        If (ok) Then
            Dim info As New GBasic.GBString
            Dim label As New GBasic.GBString

            ' The two GBString objects are reused for every row. SQLToVB overwrites them, and each
            ' GItem receives their current values.
            While (Not RS.EOF)
                info.SQLToVB(RS.rdoColumns("Info").Value)
                label.SQLToVB(RS.rdoColumns(CLABEL).Value)

                itemList.Add(New GBasic.GItem(info.Value, "", label.Value))

                RS.MoveNext()
            End While
        End If

        Return itemList
    End Function

    ''' <summary>
    ''' Builds both DataTables with Code and Label text columns, binds them, then styles the grid
    ''' columns found by the same names. Code is sorted ascending and Label is unsorted; neither
    ''' column can be moved.
    ''' </summary>
    Private Sub SetGridDataSource()
        _dataTableToSelect = New DataTable()
        _dataTableToSelect.Columns.Add(CCODE, GetType(String))
        _dataTableToSelect.Columns.Add(CLABEL, GetType(String))
        GridToSelect.DataSource = _dataTableToSelect
        Dim col As DevExpress.XtraGrid.Columns.GridColumn
        col = GridViewToSelect.Columns(CCODE)
        col.Caption = _colCodeMessage
        col.Width = 25
        col.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Default
        col.AppearanceCell.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        col.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
        col.OptionsColumn.AllowMove = False
        col = GridViewToSelect.Columns(CLABEL)
        col.Caption = _colNameMessage
        col.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Default
        col.AppearanceCell.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        col.SortOrder = DevExpress.Data.ColumnSortOrder.None
        col.OptionsColumn.AllowMove = False

        _dataTableSelected = New DataTable()
        _dataTableSelected.Columns.Add(CCODE, GetType(String))
        _dataTableSelected.Columns.Add(CLABEL, GetType(String))
        GridSelected.DataSource = _dataTableSelected
        col = GridViewSelected.Columns(CCODE)
        col.Caption = _colCodeMessage
        col.Width = 25
        col.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Default
        col.AppearanceCell.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        col.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
        col.OptionsColumn.AllowMove = False
        col = GridViewSelected.Columns(CLABEL)
        col.Caption = _colNameMessage
        col.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Default
        col.AppearanceCell.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        col.SortOrder = DevExpress.Data.ColumnSortOrder.None
        col.OptionsColumn.AllowMove = False
    End Sub

    ''' <summary>
    ''' Rebuilds both dictionaries from the lists, keyed by code, so a later item with the same code
    ''' replaces an earlier one. A Nothing or empty list leaves its dictionary empty.
    ''' </summary>
    Private Sub UpdateInternalLists(ByVal listToSelect As GBasic.GItemList, ByVal selectedlist As GBasic.GItemList)
        _itemsToSelect.Clear()
        If (Not listToSelect Is Nothing) AndAlso (listToSelect.Count > 0) Then
            For Each item As GBasic.GItem In listToSelect
                _itemsToSelect(item.Code) = item
            Next
        End If

        _selectedItems.Clear()
        If (Not selectedlist Is Nothing) AndAlso (selectedlist.Count > 0) Then
            For Each item As GBasic.GItem In selectedlist
                _selectedItems(item.Code) = item
            Next
        End If

        UpdateGridViews()
    End Sub

    Private Sub UpdateGridViews()
        ' Free text can be entered only while nothing is selected.
        TextBoxValueText.Enabled = (_selectedItems.Count = 0)

        Dim reportCriteria As String = GetReportCriteriaToUse()
        Dim showLabel As Boolean = True

        ' The queries for these criteria return an empty Label, so the Label column is hidden for
        ' them in both grids.
        Select Case reportCriteria
            Case GDeclaration.EReportCriteria.ERCCurrentCmdNumOrder, _
                GDeclaration.EReportCriteria.ERCCustomerCode, _
                GDeclaration.EReportCriteria.ERCCustomerName, _
                GDeclaration.EReportCriteria.ERCCustomerSurName, _
                GDeclaration.EReportCriteria.ERCBadgeNumBadge, _
                GDeclaration.EReportCriteria.ERCFamilyCode, _
                GDeclaration.EReportCriteria.ERCLoyaltyCard, _
                GDeclaration.EReportCriteria.ERCSponsorNumCard
                showLabel = False
            Case Else
                showLabel = True
        End Select

        GridViewToSelect.Columns(CLABEL).Visible = showLabel
        GridViewSelected.Columns(CLABEL).Visible = showLabel

        ' The tables are rebuilt from scratch on each call rather than patched; the ascending sort
        ' on Code orders the display.
        _dataTableToSelect.Rows.Clear()
        If (Not _itemsToSelect Is Nothing) AndAlso (_itemsToSelect.Count > 0) Then
            For Each item As GBasic.GItem In _itemsToSelect.Values
                _dataTableToSelect.Rows.Add(New Object() {item.Code, item.Label})
            Next
        End If
        GridToSelect.Update()

        _dataTableSelected.Rows.Clear()
        If (Not _selectedItems Is Nothing) AndAlso (_selectedItems.Count > 0) Then
            For Each item As GBasic.GItem In _selectedItems.Values
                _dataTableSelected.Rows.Add(New Object() {item.Code, item.Label})
            Next
        End If
        GridSelected.Update()
    End Sub

    ''' <summary>
    ''' Splits the stored value on commas and trims spaces from each part. "A, B" gives {"A","B"},
    ''' "A,,B" gives an empty middle code, and an empty value gives Nothing.
    ''' </summary>
    Private Function GetCodesInCriteria() As String()
        If (Not String.IsNullOrEmpty(Criteria.Value.Value)) Then
            Dim splitCriteria As String() = Criteria.Value.Value.Split(","c)
            If (Not splitCriteria Is Nothing) AndAlso (splitCriteria.Length > 0) Then
                Dim result(splitCriteria.Length - 1) As String
                For index As Integer = 0 To splitCriteria.Length - 1
                    result(index) = Trim(splitCriteria(index))
                Next
                Return result
            End If
        End If

        Return Nothing
    End Function

    Private Function GetCodesDictionaryInCriteria() As Dictionary(Of String, GBasic.GItem)
        Dim result As Dictionary(Of String, GBasic.GItem) = Nothing

        If (Not String.IsNullOrEmpty(Criteria.Value.Value)) Then
            Dim splitCriteria() As String = GetCodesInCriteria()
            If (Not splitCriteria Is Nothing) AndAlso (splitCriteria.Length > 0) Then
                result = New Dictionary(Of String, GBasic.GItem)
                For Each code As String In splitCriteria
                    result(code) = Nothing
                Next
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' Returns True only when the list is non-empty and every stored code is in it. Selected items
    ''' then follow the stored order and the rest become selectable. An empty value returns True
    ''' with everything selectable. A code listed twice in the value is selected once.
    ''' </summary>
    Private Function GetSelectionInLists(ByVal allItems As GBasic.GItemList, ByRef itemsToSelect As GBasic.GItemList, ByRef selectedItems As GBasic.GItemList) As Boolean
        If (allItems Is Nothing) OrElse (allItems.Count = 0) Then
            itemsToSelect = Nothing
            selectedItems = Nothing
            Return False
        End If

        Dim splitCriteria() As String = GetCodesInCriteria()
        If (splitCriteria Is Nothing) OrElse (splitCriteria.Length = 0) Then
            itemsToSelect = allItems
            selectedItems = Nothing
            Return True
        End If

        ' A code that appears twice in allItems keeps its last item.
        Dim allItemsDictionary As New Dictionary(Of String, GBasic.GItem)
        For Each item As GBasic.GItem In allItems
            allItemsDictionary(item.Code) = item
        Next

        For Each code As String In splitCriteria
            ' One unknown code rejects the whole stored value; the setter then shows the value as
            ' free text.
            If Not allItemsDictionary.ContainsKey(code) Then
                itemsToSelect = Nothing
                selectedItems = Nothing
                Return False
            End If
        Next

        selectedItems = New GBasic.GItemList(True, False)
        itemsToSelect = New GBasic.GItemList(True, False)
        For Each code As String In splitCriteria
            If (allItemsDictionary.ContainsKey(code)) Then
                selectedItems.Add(allItemsDictionary(code))
                allItemsDictionary.Remove(code)
            End If
        Next
        ' Items not claimed by the stored value stay selectable.
        For Each code As String In allItemsDictionary.Keys
            itemsToSelect.Add(allItemsDictionary(code))
        Next

        Return True
    End Function

    Private Sub GridViewToSelect_SelectionChanged(ByVal sender As Object, ByVal e As DevExpress.Data.SelectionChangedEventArgs) Handles GridViewToSelect.SelectionChanged
        Dim rowsIndex As Integer() = GridViewToSelect.GetSelectedRows()
        ' Add and Delete are enabled only while their grid has selected rows.
        cmdAdd.Enabled = (Not rowsIndex Is Nothing) AndAlso (rowsIndex.Length > 0)
    End Sub
    Private Sub GridViewSelected_SelectionChanged(ByVal sender As Object, ByVal e As DevExpress.Data.SelectionChangedEventArgs) Handles GridViewSelected.SelectionChanged
        Dim rowsIndex As Integer() = GridViewSelected.GetSelectedRows()
        cmdDelete.Enabled = (Not rowsIndex Is Nothing) AndAlso (rowsIndex.Length > 0)
    End Sub

    ''' <summary>
    ''' Cell text is black while the list panel is enabled and pale when free text has disabled it.
    ''' Handled stays False, so the grid still draws the cell with this appearance.
    ''' </summary>
    Private Sub GridViewToSelect_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles GridViewToSelect.CustomDrawCell
        If (PanelLists.Enabled) Then
            e.Appearance.BeginUpdate()
            e.Appearance.ForeColor = Color.Black
            e.Appearance.EndUpdate()
            e.Handled = False
        Else
            e.Appearance.BeginUpdate()
            e.Appearance.ForeColor = System.Drawing.SystemColors.GradientActiveCaption
            e.Appearance.EndUpdate()
            e.Handled = False
        End If
    End Sub
    ''' <summary>
    ''' Wired in the constructor; it reuses the colouring of the selectable grid.
    ''' </summary>
    Private Sub GridViewSelected_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs)
        GridViewToSelect_CustomDrawCell(sender, e)
    End Sub

    ''' <summary>Selects the item of Combo whose value is Value (compared as text); none when there is none.</summary>
    Private Sub SelectItem(ByVal Combo As ComboBox, ByVal Value As Object)
        For Each item As TorvoZo.Windows.Forms.OneToOneRelationStruct In Combo.Items
            If CStr(item.Value) = CStr(Value) Then
                Combo.SelectedItem = item
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' A criterion chosen by the user is written into Criteria, whose panel and lists are then
    ''' prepared again for it.
    ''' </summary>
    Private Sub cmbCriteria_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Criteria Is Nothing OrElse cmbCriteria.SelectedItem Is Nothing Then Exit Sub
        Dim chosen As String = CStr(CType(cmbCriteria.SelectedItem, TorvoZo.Windows.Forms.OneToOneRelationStruct).Value)
        If chosen = Criteria.Criteria.Value Then Exit Sub
        Criteria.Criteria.Value = chosen
        Criteria = Criteria
        _modify = True
        UpdateContext()
    End Sub

    Private Sub cmbEgality_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Criteria Is Nothing OrElse cmbEgality.SelectedItem Is Nothing Then Exit Sub
        Criteria.Egality.Value = (CStr(CType(cmbEgality.SelectedItem, TorvoZo.Windows.Forms.OneToOneRelationStruct).Value) = CStr(GDeclaration.EEgalCriteria.EEgal))
        _modify = True
        UpdateContext()
    End Sub

    Private Sub GridViewToSelect_CustomDrawColumnHeader(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.ColumnHeaderCustomDrawEventArgs) Handles GridViewToSelect.CustomDrawColumnHeader
        GridView_CustomDrawColumnHeader(e)
    End Sub
    Private Sub GridViewSelected_CustomDrawColumnHeader(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.ColumnHeaderCustomDrawEventArgs) Handles GridViewSelected.CustomDrawColumnHeader
        GridView_CustomDrawColumnHeader(e)
    End Sub
    ''' <summary>
    ''' Header text colour follows the list panel state, like the cells. For a sorted column, the
    ''' built-in sort glyph is hidden by emptying its bounds while the header is drawn, and an image
    ''' from imageListSortOrder is then drawn in the saved place.
    ''' </summary>
    Private Sub GridView_CustomDrawColumnHeader(ByVal e As DevExpress.XtraGrid.Views.Grid.ColumnHeaderCustomDrawEventArgs)
        If (PanelLists.Enabled) Then
            e.Appearance.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Else
            e.Appearance.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        End If

        If Not (e.Column Is Nothing) AndAlso (e.Column.SortOrder <> DevExpress.Data.ColumnSortOrder.None) Then
            Dim sortIndicatorElement As DevExpress.Utils.Drawing.DrawElementInfo = Nothing
            For Each element As DevExpress.Utils.Drawing.DrawElementInfo In (CType(e.Info, DevExpress.Utils.Drawing.HeaderObjectInfoArgs)).InnerElements
                If (TypeOf element.ElementPainter Is DevExpress.Utils.Drawing.SortedShapeObjectPainter) Then
                    sortIndicatorElement = element
                    Exit For
                End If
            Next

            If Not (sortIndicatorElement Is Nothing) Then
                Dim savedBounds As System.Drawing.Rectangle = sortIndicatorElement.ElementInfo.Bounds
                ' Erase the sort object image 
                sortIndicatorElement.ElementInfo.Bounds = System.Drawing.Rectangle.Empty
                ' Draws the header background 
                e.Painter.DrawObject(e.Info)
                ' Restore the sort object bounds 
                sortIndicatorElement.ElementInfo.Bounds = savedBounds

                ' Image 0 is used for ascending, image 1 for descending.
                Dim index As Integer = IIf(e.Column.SortOrder = DevExpress.Data.ColumnSortOrder.Descending, 1, 0)

                ' The image is centred in the saved bounds and shifted 5 left and 1 up. With X
                ' 100, width 15 and an 8-pixel image, 100 + 3.5 - 5 = 98.5, which CInt rounds to
                ' the even value 98.
                e.Graphics.DrawImageUnscaled(imageListSortOrder.Images(index), _
                            CInt(savedBounds.X + (savedBounds.Width - imageListSortOrder.ImageSize.Width) / 2 - 5), _
                            CInt(savedBounds.Y + (savedBounds.Height - imageListSortOrder.ImageSize.Height) / 2 - 1))

                ' Handled stops the grid from painting the header again over the custom drawing.
                e.Handled = True
            End If
        End If
    End Sub
    Private Sub GridViewToSelect_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridViewToSelect.DoubleClick
        ' A double-click acts like the buttons on whatever rows are selected at that moment.
        cmdAdd_Click(Me, System.EventArgs.Empty)
    End Sub
    Private Sub GridSelected_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridSelected.DoubleClick
        cmdDelete_Click(Me, System.EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Decides which criterion drives the list contents and the Label column: the Init value when
    ''' _useMoreInfoCode is set, otherwise the stored criterion.
    ''' </summary>
    Private Function GetReportCriteriaToUse() As String
        If (_useMoreInfoCode) Then
            Return _reportCriteria.Value
        Else
            Return Criteria.Criteria.Value
        End If
    End Function

    ''' <summary>
    ''' Five status and type criteria are edited with the two choice buttons; every other value gets
    ''' the list editor.
    ''' </summary>
    Private Function GetCriteriaType(ByVal reportCriteria As String) As EfrmType
        Select Case reportCriteria
            Case GDeclaration.EReportCriteria.ERCOrderStatus, _
                GDeclaration.EReportCriteria.ERCPayOrderStatus, _
                GDeclaration.EReportCriteria.ERCPartialyProducedOrder, _
                GDeclaration.EReportCriteria.ERCOperationType, _
                GDeclaration.EReportCriteria.ERCOrderType
                Return EfrmType.EBoolean
            Case Else
                Return EfrmType.EList
        End Select
    End Function

    ''' <summary>
    ''' Message indices passed with group 5 to FindMessage for this form's texts.
    ''' </summary>
    Private Enum EfrmCriteria
        ETitle = 0
        ElblCriteria = 1
        ElblVal = 2
        ElblName = 3
        EColCode = 4
        EColName = 5
        ELOrderCurrent = 6
        ELOrderEdit = 7
        ELPaymentOrderCurrent = 8
        ELPaymentOrderEdit = 9
        EWarningManyItems = 10
        ELSale = 11
        ELCancel = 12
        ELQuote = 13
        ELOrder = 14
    End Enum

    ''' <summary>
    ''' Editor kinds; the Criteria setter shows the panel that matches the current kind.
    ''' </summary>
    Private Enum EfrmType
        EDate = 0
        EDateTime = 1
        ENumeric = 2
        EBoolean = 3
        EList = 4
    End Enum
End Class
