' Rebuilds the Client table from the query in Req, in the same way as the family builder. It
' clears Client without a transaction, reads the source rows through GGC, fills one reused
' GRClient per row and inserts it.
Option Strict Off
Option Explicit On

Public Class GReport_Client
    Public Function Make(ByVal Req As String) As Boolean
        Dim RSQL As GBasic.GMDBResultSet
        Dim RClient As New GRClient

        ' If the delete fails, Make returns False at once, because the function result defaults to
        ' False.
        If GGlobal.MRClient.DeleteAllGRClient(False) Then
            Make = False
            ' Req must return every column named below; each value goes through SQLToVB into the
            ' matching wrapper before the insert.
            If UpgradeSupport.GGCLientGGCGlobal_definst.GGC.ExecuteQueryWithResultNoNbr(Req, RSQL) Then
                Do While Not RSQL.EOF
                    RClient.CompanyCode.SQLToVB(RSQL.rdoColumns("CompanyCode").Value)
                    RClient.Code.SQLToVB(RSQL.rdoColumns("Code").Value)
                    RClient.Name.SQLToVB(RSQL.rdoColumns("Name").Value)
                    RClient.Surname.SQLToVB(RSQL.rdoColumns("Surname").Value)
                    RClient.Address1.SQLToVB(RSQL.rdoColumns("Address1").Value)
                    RClient.Address2.SQLToVB(RSQL.rdoColumns("Address2").Value)
                    RClient.Address3.SQLToVB(RSQL.rdoColumns("Address3").Value)
                    RClient.Address4.SQLToVB(RSQL.rdoColumns("Address4").Value)
                    RClient.PostCode.SQLToVB(RSQL.rdoColumns("PostCode").Value)
                    RClient.Town.SQLToVB(RSQL.rdoColumns("Town").Value)
                    RClient.ContractCustomer_Code.SQLToVB(RSQL.rdoColumns("ContractCustomer_Code").Value)
                    RClient.ContractCustomer_CompanyCode.SQLToVB(RSQL.rdoColumns("ContractCustomer_CompanyCode").Value)
                    RClient.ClientType.SQLToVB(RSQL.rdoColumns("ClientType").Value)
                    RClient.Country_ListCode.SQLToVB(RSQL.rdoColumns("Country_ListCode").Value)
                    RClient.CExternalRef.SQLToVB(RSQL.rdoColumns("CExternalRef").Value)
                    RClient.NPAI.SQLToVB(RSQL.rdoColumns("NPAI").Value)
                    ' GCommit False means no transaction per row; on the first failed insert the
                    ' function exits with False, and earlier rows stay in Client.
                    If Not RClient.AddNew(False) Then Exit Function
                    RSQL.MoveNext()
                Loop
                Make = True
            End If
        End If
    End Function
End Class
