' Lists the company's heels under a composite key that the query builds as binding code, a bar and
' sole length. frmList treats that key as each row's code. ShowHeel and DeleteRow split it back
' into its two parts. ShowHeel fills mdiHeel with them and with the binding's label, which
' BindingLabel reads from the bindings' info list.
Option Strict Off
Option Explicit On

''' <summary>
''' The company's heels (binding and sole length to heel code): opens one in mdiHeel, creates one
''' (or a copy of the current one) and deletes them.
''' </summary>
Friend Class frmHeelList
    Inherits frmList

    Friend WithEvents cmdCreateFrom As New System.Windows.Forms.Button

    Public Sub New()
        ' HKey must be column 0 because frmList takes row codes from there; Load then hides it.
        MyBase.New(GDeclaration.EUIArticleDomain.EUIADfrmHeelList, "HKey", "BindingCode", "SoleLength", "HeelCode")
        AddButton(cmdCreateFrom)
    End Sub

    Private Sub frmHeelList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cmdCreateFrom.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.GCreateFrom)
        ' The first column only keys the rows (binding and sole length).
        TDBGrid1.Splits(0).DisplayColumns(0).Visible = False
    End Sub

    Protected Overrides Function Query() As String
        ' SoleLength is converted to text with the database's own converter so it can be joined to
        ' BindingCode, giving keys such as B1|42.
        Return "SELECT BindingCode + '|' + " & GBasicGBGlobal_definst.GB.SQLConverter.GCStr(GGArticleGArticleGlobal_definst.GART.BaseType, "SoleLength") & " AS HKey, BindingCode, SoleLength, HeelCode" & _
            " FROM Heel WHERE CompanyCode" & UI.Company.Code.VBtoSQLEgal & " ORDER BY BindingCode, SoleLength"
    End Function

    Private Sub ShowHeel(ByVal Create As Boolean, ByVal Key As String)
        Dim frm As New mdiHeel
        ' The extra bar guarantees two parts: "" splits to {"", ""} and "B1|42" to {"B1", "42",
        ' ""}.
        Dim parts() As String = (Key & "|").Split("|"c)
        frm.GCreate = Create
        ' Only a copy (creating with a key) sets GCreateFrom; New passes "".
        frm.GCreateFrom = Create And Key <> ""
        frm.BindingCode.Value = parts(0)
        ' With no sole length in the key, mdiHeel's own value is left as it is.
        If parts(1) <> "" Then frm.Solelength.Value = CInt(parts(1))
        frm.BindingLabel = BindingLabel(parts(0))
        frm.ShowDialog()
    End Sub

    ''' <summary>The label of the binding in the bindings' info list.</summary>
    Private Function BindingLabel(ByVal Code As String) As String
        Dim rs As GBasic.GMDBResultSet = Nothing
        ' The code itself is the label when the query fails or finds no item.
        BindingLabel = Code
        If GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr("SELECT Label FROM InfoListItem WHERE CompanyCode" & UI.Company.Code.VBtoSQLEgal & _
                " AND InfoList_Code" & GGArticleGArticleGlobal_definst.GART.ConfBindings.VBtoSQLEgal & " AND Code" & New GBasic.GBString(Code).VBtoSQLEgal, rs) Then
            If Not rs.EOF Then BindingLabel = GBasic.GBString.ConvertFromSQL(rs.rdoColumns("Label"))
            rs.Close()
        End If
    End Function

    Protected Overrides Sub OpenRows(ByVal Codes As List(Of String))
        ' Only the current row opens, even when several rows are selected.
        If Codes.Count > 0 Then ShowHeel(False, CurrentCode)
    End Sub

    Protected Overrides Sub NewRow(ByVal Code As String)
        ShowHeel(True, "")
    End Sub

    Private Sub cmdCreateFrom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCreateFrom.Click
        ShowHeel(True, CurrentCode)
        RefreshList(CurrentCode)
    End Sub

    Protected Overrides Function DeleteRow(ByVal Code As String) As Boolean
        Dim heel As New GGArticle.GHeel
        Dim parts() As String = Code.Split("|"c)
        ' The key from Query gives the binding and the integer sole length. Delete runs only when
        ' Find matched.
        Return heel.Find(UI.Company.Code, New GBasic.GBString(parts(0)), New GBasic.GBInteger(CInt(parts(1)))) AndAlso heel.Delete(True)
    End Function

    Protected Overrides Sub UpdateContext()
        MyBase.UpdateContext()
        ' Copying needs a current row.
        cmdCreateFrom.Enabled = AllowUpd And MyList.RowCount > 0
    End Sub
End Class
