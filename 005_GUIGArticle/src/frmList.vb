Option Strict Off
Option Explicit On

''' <summary>
''' The article program's lists (articles, heels, article book models): a grid of the rows Query
''' reads from the article database, with Open, New, Delete and Close and the buttons a list adds.
''' Captions come from the list's message domain: 0 the title, 1.. its own buttons, 10.. the
''' columns. The code of the current row is kept in CurRows under the domain for the next opening.
''' </summary>
Friend MustInherit Class frmList
    Inherits System.Windows.Forms.Form

    Protected MyList As New GUI.GTDBGrid
    Friend WithEvents TDBGrid1 As New C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents cmdOpen As New System.Windows.Forms.Button
    Friend WithEvents cmdNew As New System.Windows.Forms.Button
    Friend WithEvents cmdDelete As New System.Windows.Forms.Button
    Friend WithEvents cmdClose As New System.Windows.Forms.Button
    Protected AllowUpd As Boolean
    Private ReadOnly mvarDomain As Short
    Private ReadOnly mvarFields() As String
    Private mvarNextTop As Integer = 8

    Protected Sub New(ByVal Domain As GDeclaration.EUIArticleDomain, ByVal ParamArray Fields() As String)
        MyBase.New()
        mvarDomain = Domain
        mvarFields = Fields
        ClientSize = New System.Drawing.Size(640, 360)
        TDBGrid1.SetBounds(8, 8, 500, 344)
        TDBGrid1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Controls.Add(TDBGrid1)
        For Each b As Button In New Button() {cmdOpen, cmdNew, cmdDelete}
            AddButton(b)
        Next
        cmdClose.SetBounds(520, 318, 112, 30)
        cmdClose.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Controls.Add(cmdClose)
        CancelButton = cmdClose
        StartPosition = FormStartPosition.CenterScreen
    End Sub

    ''' <summary>Places a button of the list under the ones already there.</summary>
    Protected Sub AddButton(ByVal Button As Button)
        Button.SetBounds(520, mvarNextTop, 112, 30)
        Button.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Controls.Add(Button)
        mvarNextTop += 36
    End Sub

    Protected MustOverride Function Query() As String
    Protected MustOverride Sub OpenRows(ByVal Codes As List(Of String))
    Protected MustOverride Sub NewRow(ByVal Code As String)
    Protected MustOverride Function DeleteRow(ByVal Code As String) As Boolean

    Protected Function GetMessage(ByVal Code As Integer) As String
        Return MMessage.FindMessage(mvarDomain, Code)
    End Function

    Private Sub frmList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AllowUpd = UI.Cashier.Allow("SArticleUpdate")
        Text = GetMessage(0)
        With GUIGUIGlobal_definst.GU.Translator
            cmdOpen.Text = .GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOpen)
            cmdNew.Text = .GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ENew)
            cmdDelete.Text = .GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EDelete)
            cmdClose.Text = .GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EClose)
        End With
        MyList.List = TDBGrid1
        MyList.MultipleSelect = True
        MyList.Req = Query()
        MyList.Init(GGArticleGArticleGlobal_definst.GART.DSN, mvarFields.Length)
        For i As Integer = 0 To mvarFields.Length - 1
            TDBGrid1.Columns(i).DataField = mvarFields(i)
            TDBGrid1.Columns(i).Caption = GetMessage(10 + i)
        Next
        RefreshList(GetCurRows(mvarDomain))
        MinimumSize = Size
    End Sub

    ''' <summary>Reads the list again and puts the current row on Code when it is there.</summary>
    Protected Sub RefreshList(ByVal Code As String)
        MyList.Refresh()
        For row As Integer = 0 To MyList.RowCount - 1
            If Trim(TDBGrid1.Columns(0).CellText(row)) = Code Then TDBGrid1.Bookmark = row
        Next
        UpdateContext()
    End Sub

    Protected ReadOnly Property CurrentCode() As String
        Get
            If MyList.RowCount <= 0 OrElse TDBGrid1.Bookmark < 0 Then Return ""
            Return Trim(TDBGrid1.Columns(0).CellText(TDBGrid1.Bookmark))
        End Get
    End Property

    ''' <summary>The codes of the selected rows, or of the current row when none is selected.</summary>
    Protected Function SelectedCodes() As List(Of String)
        Dim codes As New List(Of String)
        If MyList.RowCount > 0 Then
            For Each row As Integer In GUI.GTDBGrid.GetSelBookmarks(TDBGrid1)
                codes.Add(Trim(TDBGrid1.Columns(0).CellText(row)))
            Next
        End If
        Return codes
    End Function

    Protected Overridable Sub UpdateContext()
        cmdOpen.Enabled = MyList.RowCount > 0
        cmdNew.Enabled = AllowUpd
        cmdDelete.Enabled = MyList.RowCount > 0 And AllowUpd
    End Sub

    Private Sub cmdOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOpen.Click
        Dim code As String = CurrentCode
        OpenRows(SelectedCodes())
        RefreshList(code)
    End Sub

    Private Sub TDBGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TDBGrid1.DoubleClick
        If cmdOpen.Enabled Then cmdOpen_Click(cmdOpen, e)
    End Sub

    Private Sub cmdNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNew.Click
        NewRow("")
        RefreshList(CurrentCode)
    End Sub

    ''' <summary>Deletes the selected rows after the confirmation, stopping at the first failure.</summary>
    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.EDeleteConfirm) <> MsgBoxResult.Yes Then Return
        For Each code As String In SelectedCodes()
            If Not DeleteRow(code) Then
                GUI.GErrorMessage.Display(GBasicGBGlobal_definst.GB.Error, True, "")
                Exit For
            End If
        Next
        RefreshList("")
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Close()
    End Sub

    Private Sub frmList_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        SaveCurRows(mvarDomain, CShort(Math.Max(MyList.RowCount, 0)), CurrentCode)
    End Sub
End Class
