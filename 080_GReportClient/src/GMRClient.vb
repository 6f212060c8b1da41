' Writes client and family rows into the Client and Family tables through GGlobal.MDB, either
' clearing a whole table or inserting one row built from a GRClient or GRFamily. Every method
' follows the same pattern: the result flag starts True, a transaction is opened only when GCommit
' is set, the SQL runs only while the flag is still True, the transaction is closed with that
' flag, and on failure the class and method names go into the shared GGlobal.GRCI.Error. With
' GCommit False the statement runs inside whatever transaction the caller manages.
Option Strict Off
Option Explicit On

Friend Class GMRClient
    Public Function DeleteAllGRClient(ByVal GCommit As Boolean) As Boolean
        Dim SQL As String

        ' Starting at True lets the query run when GCommit is False; with GCommit True the flag
        ' becomes whatever BeginTransaction returns.
        DeleteAllGRClient = True
        If GCommit Then
            DeleteAllGRClient = GGlobal.MDB.BeginTransaction
        End If
        SQL = "DELETE FROM Client"
        If DeleteAllGRClient Then
            DeleteAllGRClient = GGlobal.MDB.ExecuteQuery(SQL)
        End If
        ' EndTransaction is called even when BeginTransaction failed: a failed begin leaves the
        ' delete unrun, and the transaction is closed with False.
        If GCommit Then
            GGlobal.MDB.EndTransaction(DeleteAllGRClient)
        End If
        ' Only Class and Method are set here; Info is not touched, so it keeps any value from an
        ' earlier error.
        If Not DeleteAllGRClient Then
            GGlobal.GRCI.Error.Class = "GMRClient"
            GGlobal.GRCI.Error.Method = "DeleteAllGRClient"
        End If
    End Function

    Public Function DeleteAllGRFamily(ByVal GCommit As Boolean) As Boolean
        Dim SQL As String

        DeleteAllGRFamily = True
        If GCommit Then
            DeleteAllGRFamily = GGlobal.MDB.BeginTransaction
        End If
        SQL = "DELETE FROM Family"
        If DeleteAllGRFamily Then
            DeleteAllGRFamily = GGlobal.MDB.ExecuteQuery(SQL)
        End If
        If GCommit Then
            GGlobal.MDB.EndTransaction(DeleteAllGRFamily)
        End If
        If Not DeleteAllGRFamily Then
            GGlobal.GRCI.Error.Class = "GMRClient"
            GGlobal.GRCI.Error.Method = "DeleteAllGRFamily"
        End If
    End Function

    Public Function AddNewGRClient(ByVal RClient As GRClient, ByVal GCommit As Boolean) As Boolean
        Dim SQL As String

        AddNewGRClient = True
        ' Builds a single-row INSERT listing 16 columns; the VALUES order below must match this
        ' list one to one, including ContractCustomer_Code before ContractCustomer_CompanyCode.
        SQL = " INSERT INTO Client (CompanyCode,Code,Name,Surname,Address1,Address2,Address3,Address4,"
        SQL = SQL & "PostCode,Town,ContractCustomer_Code,ContractCustomer_CompanyCode,ClientType,Country_ListCode,CExternalRef,NPAI)"
        SQL = SQL & " VALUES (" & RClient.CompanyCode.VBtoSQL
        SQL = SQL & "," & RClient.Code.VBtoSQL
        SQL = SQL & "," & RClient.Name.VBtoSQL
        SQL = SQL & "," & RClient.Surname.VBtoSQL
        SQL = SQL & "," & RClient.Address1.VBtoSQL
        SQL = SQL & "," & RClient.Address2.VBtoSQL
        SQL = SQL & "," & RClient.Address3.VBtoSQL
        SQL = SQL & "," & RClient.Address4.VBtoSQL
        SQL = SQL & "," & RClient.PostCode.VBtoSQL
        SQL = SQL & "," & RClient.Town.VBtoSQL
        SQL = SQL & "," & RClient.ContractCustomer_Code.VBtoSQL
        SQL = SQL & "," & RClient.ContractCustomer_CompanyCode.VBtoSQL
        SQL = SQL & "," & RClient.ClientType.VBtoSQL
        SQL = SQL & "," & RClient.Country_ListCode.VBtoSQL
        SQL = SQL & "," & RClient.CExternalRef.VBtoSQL
        ' The boolean column is formatted with GGlobal.MDB.BaseType, so its literal depends on the
        ' database type, unlike the string columns.
        SQL = SQL & "," & RClient.NPAI.VBtoSQL(GGlobal.MDB.BaseType)

        SQL = SQL & ")"

        If GCommit Then
            AddNewGRClient = GGlobal.MDB.BeginTransaction
        End If
        If AddNewGRClient Then
            AddNewGRClient = GGlobal.MDB.ExecuteQuery(SQL)
        End If
        If GCommit Then
            GGlobal.MDB.EndTransaction(AddNewGRClient)
        End If
        If Not AddNewGRClient Then
            GGlobal.GRCI.Error.Class = "GMRClient"
            GGlobal.GRCI.Error.Method = "AddNewGRClient"
            ' Info joins Code and Name with a dash; for example, Code 42 and Name North give
            ' 42-North.
            GGlobal.GRCI.Error.Info = RClient.Code.Value & "-" & RClient.Name.Value
        End If
    End Function

    Public Function AddNewGRFamily(ByVal RFamily As GRFamily, ByVal GCommit As Boolean) As Boolean
        Dim SQL As String

        AddNewGRFamily = True
        ' Nine columns; Mailing and FamilyChef are booleans and take the database type for
        ' formatting, while the rest use plain VBtoSQL.
        SQL = " INSERT INTO Family (CompanyCode,Code,Label,FamilyType_ListCode,FExternalRef,Mailing,"
        SQL = SQL & "Member_CompanyCode,FamilyChef,FamilyLink_ListCode)"
        SQL = SQL & " VALUES (" & RFamily.CompanyCode.VBtoSQL
        SQL = SQL & "," & RFamily.Code.VBtoSQL
        SQL = SQL & "," & RFamily.Label.VBtoSQL
        SQL = SQL & "," & RFamily.FamilyType_ListCode.VBtoSQL
        SQL = SQL & "," & RFamily.FExternalRef.VBtoSQL
        SQL = SQL & "," & RFamily.Mailing.VBtoSQL(GGlobal.MDB.BaseType)
        SQL = SQL & "," & RFamily.Member_CompanyCode.VBtoSQL
        SQL = SQL & "," & RFamily.FamilyChef.VBtoSQL(GGlobal.MDB.BaseType)
        SQL = SQL & "," & RFamily.FamilyLink_ListCode.VBtoSQL

        SQL = SQL & ")"

        If GCommit Then
            AddNewGRFamily = GGlobal.MDB.BeginTransaction
        End If
        If AddNewGRFamily Then
            AddNewGRFamily = GGlobal.MDB.ExecuteQuery(SQL)
        End If
        If GCommit Then
            GGlobal.MDB.EndTransaction(AddNewGRFamily)
        End If
        If Not AddNewGRFamily Then
            GGlobal.GRCI.Error.Class = "GMRClient"
            GGlobal.GRCI.Error.Method = "AddNewGRFamily"
            ' Unlike the client insert, Info identifies the family by CompanyCode and Code rather
            ' than by its label.
            GGlobal.GRCI.Error.Info = RFamily.CompanyCode.Value & "-" & RFamily.Code.Value
        End If
    End Function
End Class
