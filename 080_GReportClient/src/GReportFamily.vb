' Rebuilds the Family table from a caller-supplied query. It first clears Family through
' GGlobal.MRClient without its own transaction. It then runs Req through GGC's
' ExecuteQueryWithResultNoNbr and copies each row, column by column, into one reused GRFamily that
' is inserted once per row.
Option Strict Off
Option Explicit On

Public Class GReportFamily
    Public Function Make(ByVal Req As String) As Boolean
        Dim RSQL As GBasic.GMDBResultSet
        Dim RFamily As New GRFamily

        If GGlobal.MRClient.DeleteAllGRFamily(False) Then
            ' From here on False is returned unless every row is inserted; a failed insert exits
            ' early, leaving the cleared table and the rows already written as they are.
            Make = False
            If UpgradeSupport.GGCLientGGCGlobal_definst.GGC.ExecuteQueryWithResultNoNbr(Req, RSQL) Then
                Do While Not RSQL.EOF
                    RFamily.CompanyCode.SQLToVB(RSQL.rdoColumns("CompanyCode").Value)
                    RFamily.Code.SQLToVB(RSQL.rdoColumns("Code").Value)
                    RFamily.Label.SQLToVB(RSQL.rdoColumns("Label").Value)
                    RFamily.FamilyType_ListCode.SQLToVB(RSQL.rdoColumns("FamilyType_ListCode").Value)
                    RFamily.FExternalRef.SQLToVB(RSQL.rdoColumns("FExternalRef").Value)
                    RFamily.Mailing.SQLToVB(RSQL.rdoColumns("Mailing").Value)
                    RFamily.Member_CompanyCode.SQLToVB(RSQL.rdoColumns("Member_CompanyCode").Value)
                    RFamily.FamilyChef.SQLToVB(RSQL.rdoColumns("FamilyChef").Value)
                    RFamily.FamilyLink_ListCode.SQLToVB(RSQL.rdoColumns("FamilyLink_ListCode").Value)
                    If Not RFamily.AddNew(False) Then Exit Function
                    RSQL.MoveNext()
                Loop
                Make = True
            End If
        End If
    End Function
End Class
