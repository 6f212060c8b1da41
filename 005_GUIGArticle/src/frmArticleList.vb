' Lists the company's articles through frmList and sends every action to ShowArticle, which fills
' an mdiArticle dialog from two flags and a list of codes. Open passes the selected codes, New an
' empty list, New Series the multi flag with an empty list, and Create From the current code.
' GCreateFrom is therefore true only when creating with a code to copy. The two added buttons
' refresh the list themselves after their dialog closes, and UpdateContext enables them alongside
' the base buttons.
Option Strict Off
Option Explicit On

''' <summary>
''' The company's articles: opens them in mdiArticle (several at once for a common change),
''' creates one, a numbered series or a copy of the current one, and deletes them.
''' </summary>
Friend Class frmArticleList
    Inherits frmList

    Friend WithEvents cmdNewSeries As New System.Windows.Forms.Button
    Friend WithEvents cmdCreateFrom As New System.Windows.Forms.Button

    Public Sub New()
        ' Code comes first because frmList reads each row's code from column 0.
        MyBase.New(GDeclaration.EUIArticleDomain.EUIADfrmArticleList, "Code", "Label", "TicketCode", "StatusCode", "Size")
        ' AddButton stacks these two under Open, New and Delete, which the base constructor placed
        ' first.
        AddButton(cmdNewSeries)
        AddButton(cmdCreateFrom)
    End Sub

    Private Sub frmArticleList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cmdNewSeries.Text = GetMessage(1)
        cmdCreateFrom.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.GCreateFrom)
    End Sub

    Protected Overrides Function Query() As String
        Return "SELECT Code, Label, TicketCode, StatusCode, Size FROM Article WHERE CompanyCode" & UI.Company.Code.VBtoSQLEgal & " ORDER BY Code"
    End Function

    Private Function FindArticle(ByVal Code As String) As GGArticle.GArticle
        Dim article As New GGArticle.GArticle
        ' Nothing tells callers that Find failed, so they can skip or report the article.
        If article.Find(UI.Company.Code, New GBasic.GBString(Code)) Then Return article
        Return Nothing
    End Function

    Private Sub ShowArticle(ByVal Create As Boolean, ByVal Multi As Boolean, ByVal Codes As List(Of String))
        Dim frm As New mdiArticle
        frm.GCreate = Create
        frm.GCreateMulti = Multi
        ' With Create From, one code and Create True give True; New passes no codes, and Open
        ' passes Create False, so both give False.
        frm.GCreateFrom = Create And Codes.Count > 0
        ' A series starts at one article; its window shows the range from its first code.
        If Multi Then frm.GNumNb.Text = "1"
        For Each code As String In Codes
            ' Codes that no longer resolve are skipped; the check below only stops when none of
            ' them resolve.
            Dim article As GGArticle.GArticle = FindArticle(code)
            If article IsNot Nothing Then frm.Articles.Add(article)
        Next
        ' An article to open that can't be read any more shows the error instead.
        If Not Create And frm.Articles.Count = 0 Then
            GUI.GErrorMessage.Display(GBasicGBGlobal_definst.GB.Error, True, "")
            Return
        End If
        frm.ShowDialog()
    End Sub

    Protected Overrides Sub OpenRows(ByVal Codes As List(Of String))
        ShowArticle(False, False, Codes)
    End Sub

    Protected Overrides Sub NewRow(ByVal Code As String)
        ShowArticle(True, False, New List(Of String))
    End Sub

    Private Sub cmdNewSeries_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNewSeries.Click
        ShowArticle(True, True, New List(Of String))
        RefreshList(CurrentCode)
    End Sub

    Private Sub cmdCreateFrom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCreateFrom.Click
        ' The button is disabled with no rows, so CurrentCode names a real row here.
        ShowArticle(True, False, New List(Of String)(New String() {CurrentCode}))
        RefreshList(CurrentCode)
    End Sub

    Protected Overrides Function DeleteRow(ByVal Code As String) As Boolean
        Dim article As GGArticle.GArticle = FindArticle(Code)
        ' AndAlso keeps Delete from running on a missing article; False makes frmList stop and
        ' show the error.
        Return article IsNot Nothing AndAlso article.Delete(True)
    End Function

    Protected Overrides Sub UpdateContext()
        MyBase.UpdateContext()
        cmdNewSeries.Enabled = AllowUpd
        ' Copying needs a current row to copy from.
        cmdCreateFrom.Enabled = AllowUpd And MyList.RowCount > 0
    End Sub
End Class
