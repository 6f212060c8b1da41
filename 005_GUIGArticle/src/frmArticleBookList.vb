Option Strict Off
Option Explicit On

''' <summary>
''' The company's article book models: Open leaves the list and shows the model's article book
''' (through GGlobal.ShowForm), New starts an empty one, Delete removes models and their criteria.
''' </summary>
Friend Class frmArticleBookList
    Inherits frmList

    Public Sub New()
        MyBase.New(GDeclaration.EUIArticleDomain.EUIADfrmArticleBookList, "Code", "Label")
    End Sub

    Protected Overrides Function Query() As String
        Return "SELECT Code, Label FROM ReportModel WHERE CompanyCode" & UI.Company.Code.VBtoSQLEgal & _
            " AND RType=" & CStr(CInt(GGArticle.GDeclaration.EReportType.ERTArticleBook)) & " ORDER BY Code"
    End Function

    Protected Overrides Sub OpenRows(ByVal Codes As List(Of String))
        Dim frm As New frmArticleBook
        frm.GCreate = False
        frm.RCode.Value = CurrentCode
        FormToShow = frm
        ShowAction = EShowAction.EShowModal
        Close()
    End Sub

    Protected Overrides Sub NewRow(ByVal Code As String)
        Dim frm As New frmArticleBook
        frm.GCreate = True
        frm.ShowDialog()
    End Sub

    Protected Overrides Function DeleteRow(ByVal Code As String) As Boolean
        Dim model As New GGArticle.GRModel
        Return model.Find(UI.Company.Code, GGArticle.GDeclaration.EReportType.ERTArticleBook, New GBasic.GBString(Code)) AndAlso model.Delete(True)
    End Function
End Class
