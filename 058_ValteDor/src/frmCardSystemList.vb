' Shows card systems in a grid, either to browse and open them for editing or to pick one and
' return its code. The caller chooses the mode by setting IRefSelected before ShowDialog. Load
' then picks the mode, fills a GXArray bound to the grid, hides columns, sets captions and enables
' buttons, in that order. In pick mode OK writes the current row's code back through the shared
' GBInteger. In browse mode Open edits the row's card system and then rewrites that row in place.
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports GBasic
Imports GBasic.GB
Imports GCard.GCard
Imports GUI.GU
Imports GGCardSystem.GCardSystemList
Imports GUI

Friend Class frmCardSystemList
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Values are message ids in group 2 of MMessage, so reordering these members changes which
    ''' text each caption gets.
    ''' </summary>
    Private Enum EfrmCardSystemList
        ETitle
        ETitleChoose
        ECViewSupportCode
        ECLabel
    End Enum

    Public IRefSelected As GBInteger 'Si utilise dans une boite de choix alors initialise cet argument
    Public List As GGCardSystem.GCollectionGCardSystem

    ''' <summary>
    ''' Column indexes shared by the array and the grid. NBCOL sizes the array at four columns,
    ''' though FillRow fills only three.
    ''' </summary>
    Const CCODE As Short = 0
	Const CLABEL As Short = 1
	Const CVIEWSUPPORTCODE As Short = 2
	Const CPSUPPORTCODE As Short = 3

	Const NBCOL As Short = 4

    Dim X As New GUI.GXArray

	Dim nbr As Integer

	Dim SelectionMode As Boolean

	Private Sub LoadMessage()
        ' The title differs between pick mode and browse mode.
        Me.Text = GGlobal.MMessage.FindMessage(2, IIf(SelectionMode, EfrmCardSystemList.ETitleChoose, EfrmCardSystemList.ETitle))
        TDBGrid1.Columns(CLABEL).Caption = GGlobal.MMessage.FindMessage(2, EfrmCardSystemList.ECLabel)
        TDBGrid1.Columns(CVIEWSUPPORTCODE).Caption = GGlobal.MMessage.FindMessage(2, EfrmCardSystemList.ECViewSupportCode)

        cmdOpen.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOpen)
		cmdOK.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
		cmdClose.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EClose)
	End Sub

	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
	End Sub

	Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		' The code is read from the current row's code column, which works even when that column
		' is hidden in pick mode.
		IRefSelected.Value = CShort(TDBGrid1.Columns(CCODE).Text)
		Me.Close()
	End Sub

	Private Sub cmdOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOpen.Click
		Dim bRet As Boolean
		Dim CardSystem As GGCardSystem.GCardSystem = Nothing
		Dim Code As GGCardSystem.GDeclaration.ECardSystem
		Dim R As Integer

		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

		' The current row is remembered before the editor opens so that the same row can be
		' refreshed afterwards.
		R = TDBGrid1.Bookmark
		Code = CShort(TDBGrid1.Columns(CCODE).Text)
		bRet = GGCardSystemGCSGlobal_definst.GGCS.GetCardSystemComponent(Code, CardSystem)
		If bRet Then
            GGlobal.CardSystemService.ShowCardSystem(CardSystem)
            FillRow(R, CardSystem)
            TDBGrid1.Refresh()
            UpdateContext()
        End If

        Me.Cursor = System.Windows.Forms.Cursors.Default
        ' The error is shown only after the cursor has been restored.
        If Not bRet Then GErrorMessage.Display(CardSystemService.Error, True, "")
	End Sub

	Private Sub frmCardSystemList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		SelectionMode = Not (IRefSelected Is Nothing)
		cmdOK.Visible = SelectionMode
		cmdOpen.Visible = Not SelectionMode
        GTDBGrid.SetStandardStyle(TDBGrid1, False)
        LoadGrid()
		InitGrid()
		LoadMessage()
		UpdateContext()
		' Reset after LoadGrid has used the incoming value to highlight a row, so closing without
		' OK returns 0.
		If SelectionMode Then IRefSelected.Value = 0
	End Sub

    Private Sub LoadGrid()
        Dim R As Integer
        Dim CardSystem As GGCardSystem.GCardSystem
        Dim SelR As Integer = -1

        R = 0

        X = New GXArray
        ' Rows run from 0 to Count-1 and columns from CCODE to NBCOL-1, so each card system takes
        ' the row matching its place in List.
        X.Redim(0, List.Count - 1, CCODE, NBCOL - 1)
        For Each CardSystem In List
            FillRow(R, CardSystem)

            If Not IRefSelected Is Nothing Then
                If CardSystem.Code = IRefSelected.Value Then SelR = R
            End If

            R += 1
        Next

        X.BindToGrid(TDBGrid1)
        ' A row is pre-selected only when some code in the list matched IRefSelected.
        If SelR >= 0 Then TDBGrid1.Bookmark = SelR

    End Sub

    Private Sub FillRow(ByRef row As Integer, ByRef CardSystem As GGCardSystem.GCardSystem)
        X(row, CCODE) = CardSystem.Code
        X(row, CLABEL) = CardSystem.Label.Value
        X(row, CVIEWSUPPORTCODE) = CardSystem.ViewSupportCode.Value
    End Sub

    Private Sub InitGrid()
        ' In pick mode only the label column stays visible. The support-code column is hidden in
        ' both modes.
        TDBGrid1.Splits(0).DisplayColumns(CVIEWSUPPORTCODE).Visible = Not SelectionMode
        TDBGrid1.Splits(0).DisplayColumns(CPSUPPORTCODE).Visible = Not SelectionMode
        TDBGrid1.Splits(0).DisplayColumns(CCODE).Visible = Not SelectionMode
        TDBGrid1.Splits(0).DisplayColumns(CPSUPPORTCODE).Visible = False
    End Sub

    Private Sub TDBGrid1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TDBGrid1.DoubleClick
        If SelectionMode Then
            ' A double-click acts like the visible button, but only while that button is enabled,
            ' so on an empty list it does nothing.
            If cmdOK.Enabled Then cmdOk_Click(cmdOK, New EventArgs())
        Else
            If cmdOpen.Enabled Then cmdOpen_Click(cmdOpen, New EventArgs())
        End If
    End Sub

    Private Sub UpdateContext()
        ' Both buttons are disabled when the list is empty, so OK and Open are never used without
        ' a row.
        cmdOpen.Enabled = (List.count > 0)
        cmdOK.Enabled = (List.count > 0)
    End Sub
    Private Sub TDBGrid1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TDBGrid1.Enter
        If SelectionMode Then
            SetDefault(cmdOK, True)
        Else
            SetDefault(cmdOpen, True)
        End If
    End Sub

    Private Sub TDBGrid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TDBGrid1.KeyPress
        ' Enter in the grid fires the form's accept button, which the Enter handler above sets to
        ' OK or Open. Handled stops the grid from processing the key as well.
        If e.KeyChar = Chr(System.Windows.Forms.Keys.Enter) Then
            Me.AcceptButton.PerformClick()
            e.Handled = True
        End If
    End Sub
End Class
