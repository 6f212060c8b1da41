#Region "Options"
Option Strict Off
Option Explicit On
#End Region

Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports GBasic
Imports GGCLient
Imports GData
Imports GBCard
#Region "GVariousData"
''' <summary>
''' Database access and rules for discount models stored in ManagementModel, keyed by CompanyCode,
''' CardType and Code.
''' </summary>
Friend Class GMManagementModel
#Region "Delete ManagementModel"
    ''' <summary>
    ''' Deletes the model keyed by CompanyCode, CardType and Code. With GCommit True this method
    ''' opens and ends its own transaction; with False it runs inside whatever the caller has open,
    ''' and the caller ends it. On failure the class, method and key are left in
    ''' GCardComponent.Error.
    ''' </summary>
    Public Function Delete(ByVal ManagementModel As GManagementModel, ByVal GCommit As Boolean) As Boolean
        Dim SQLQuery As String
        Dim bErr As Boolean
        bErr = True
        SQLQuery = "DELETE FROM ManagementModel "
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.CompanyCode.VBtoSQLEgal(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & " WHERE (CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
        ' CompanyCode above and Code below take their comparison operator from VBtoSQLEgal, so no
        ' "=" is written after those names. CardType is an enum and is written as its number.
        SQLQuery = SQLQuery & " AND CardType = " & CStr(ManagementModel.CardType)
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.Code.VBtoSQLEgal(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & " AND Code" & ManagementModel.Code.VBtoSQLEgal & " )"
        If GCommit Then
            bErr = MDB.BeginTransaction
        End If
        ' If BeginTransaction failed, the statement is not run, and EndTransaction still receives
        ' False.
        If bErr Then
            bErr = MDB.ExecuteQuery(SQLQuery)
        End If
        If GCommit Then
            ' EndTransaction receives the outcome of the statement. It is only called when this
            ' method began the transaction.
            MDB.EndTransaction(bErr)
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.CompanyCode. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.Code. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If Not bErr Then
            GCardComponent.Error.Class = "GMModelAction"
            GCardComponent.Error.Method = "DeleteManagementModel"
            GCardComponent.Error.Info = ManagementModel.CompanyCode.Value & " " & ManagementModel.Code.Value
        End If
        Delete = bErr
    End Function
#End Region

#Region "Update ManagementModel"
    ''' <summary>
    ''' Writes every non-key column of the model. The key columns are only used in the WHERE clause
    ''' and cannot be changed here. GCommit follows the same rule as in Delete.
    ''' </summary>
    Public Function Update(ByVal ManagementModel As GManagementModel, ByVal GCommit As Boolean) As Boolean
        Dim SQLQuery As String
        Dim bErr As Boolean
        bErr = True

        SQLQuery = " Update ManagementModel set "
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.Label.VBtoSQL(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & " Label = " & ManagementModel.Label.VBtoSQL
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.SwallingCard.VBtoSQL(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & " ,SwallingCard = " & ManagementModel.SwallingCard.VBtoSQL(MDB.BaseType)
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.Valid.VBtoSQL(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & " ,Valid = " & ManagementModel.Valid.VBtoSQL(MDB.BaseType)
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.Discountrate.VBtoSQL(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & " ,DiscountRate = " & ManagementModel.Discountrate.VBtoSQL
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.MaxDiscountAmount.VBtoSQL(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & " ,MaxDiscountAmount = " & ManagementModel.MaxDiscountAmount.VBtoSQL
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.TGroup_CompanyCode.VBtoSQL(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & " ,TGroup_CompanyCode = " & ManagementModel.TGroup_CompanyCode.VBtoSQL
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.TGroup_Code.VBtoSQL(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & " ,TGroup_Code = " & ManagementModel.TGroup_Code.VBtoSQL
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.ContractCustomer_CompanyCode.VBtoSQL(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & " ,ContractCustomer_CompanyCode = " & ManagementModel.ContractCustomer_CompanyCode.VBtoSQL
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.ContractCustomer_Code.VBtoSQL(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & " ,ContractCustomer_Code = " & ManagementModel.ContractCustomer_Code.VBtoSQL
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.BusinessRoundRule. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & " ,BusinessRoundRule = " & CStr(ManagementModel.BusinessRoundRule)
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.CompanyCode.VBtoSQLEgal(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & " Where CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
        SQLQuery = SQLQuery & " and CardType = " & CStr(ManagementModel.CardType)
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.Code.VBtoSQLEgal(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & " and Code" & ManagementModel.Code.VBtoSQLEgal
        If GCommit Then
            bErr = MDB.BeginTransaction
        End If
        If bErr Then
            bErr = MDB.ExecuteQuery(SQLQuery)
        End If
        If GCommit Then
            MDB.EndTransaction(bErr)
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.CompanyCode. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.Code. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If Not bErr Then
            GCardComponent.Error.Class = "GMModelAction"
            GCardComponent.Error.Method = "UpdateManagementModel"
            GCardComponent.Error.Info = ManagementModel.CompanyCode.Value & " " & ManagementModel.Code.Value
        End If
        Update = bErr
    End Function
#End Region

#Region "Add new ManagementModel"
    ''' <summary>
    ''' Inserts a new model. InsertDate and UpdateDate are taken from the model, and GCommit follows
    ''' the same rule as in Delete.
    ''' </summary>
    Public Function AddNew(ByVal ManagementModel As GManagementModel, ByVal GCommit As Boolean) As Boolean
        Dim SQLQuery As String
        Dim myUserName As String
        Dim bErr As Boolean
        bErr = True

        ' The column list must match the order of the values added below, item by item.
        SQLQuery = " Insert Into ManagementModel (CompanyCode,CardType,Code,"
        SQLQuery = SQLQuery & " Label, SwallingCard, Valid, DiscountRate, MaxDiscountAmount,"
        SQLQuery = SQLQuery & " TGroup_CompanyCode ,TGroup_Code, "
        SQLQuery = SQLQuery & " ContractCustomer_CompanyCode, ContractCustomer_Code,BusinessRoundRule ,"
        SQLQuery = SQLQuery & " InsertDate,UpdateDate )"
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.CompanyCode.VBtoSQL(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & " values ( " & ManagementModel.CompanyCode.VBtoSQL
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.CardType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & "," & CStr(ManagementModel.CardType)
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.Code.VBtoSQL(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & "," & ManagementModel.Code.VBtoSQL
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.Label.VBtoSQL(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & "," & ManagementModel.Label.VBtoSQL
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.SwallingCard.VBtoSQL(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & "," & ManagementModel.SwallingCard.VBtoSQL(MDB.BaseType)
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.Valid.VBtoSQL(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & "," & ManagementModel.Valid.VBtoSQL(MDB.BaseType)
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.Discountrate.VBtoSQL(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & "," & ManagementModel.Discountrate.VBtoSQL
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.MaxDiscountAmount.VBtoSQL(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & "," & ManagementModel.MaxDiscountAmount.VBtoSQL
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.TGroup_CompanyCode.VBtoSQL(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & "," & ManagementModel.TGroup_CompanyCode.VBtoSQL
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.TGroup_Code.VBtoSQL(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & "," & ManagementModel.TGroup_Code.VBtoSQL
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.ContractCustomer_CompanyCode.VBtoSQL(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & "," & ManagementModel.ContractCustomer_CompanyCode.VBtoSQL
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.ContractCustomer_Code.VBtoSQL(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & "," & ManagementModel.ContractCustomer_Code.VBtoSQL
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.BusinessRoundRule. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & "," & CStr(ManagementModel.BusinessRoundRule)
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.InsertDate.DateTimeVBtoSQL(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & "," & ManagementModel.InsertDate.DateTimeVBtoSQL(MDB.BaseType)
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.UpdateDate.DateTimeVBtoSQL(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & "," & ManagementModel.UpdateDate.DateTimeVBtoSQL(MDB.BaseType)
        SQLQuery = SQLQuery & ")"
        If GCommit Then
            bErr = MDB.BeginTransaction
        End If
        If bErr Then
            bErr = MDB.ExecuteQuery(SQLQuery)
        End If
        If GCommit Then
            MDB.EndTransaction(bErr)
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.CompanyCode. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.Code. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If Not bErr Then
            GCardComponent.Error.Class = "GMModelAction"
            GCardComponent.Error.Method = "AddNewManagementModel"
            GCardComponent.Error.Info = ManagementModel.CompanyCode.Value & " " & ManagementModel.Code.Value
        End If
        AddNew = bErr
    End Function
#End Region

#Region "Find"
    Public Function FindManagementModel(ByVal CompanyCode As String, ByVal CardType As ECardType, ByVal Code As String, ByRef ManagementModel As GCardManagementModel) As Boolean
        Dim SQLQuery As String
        Dim myResult As GMDBResultSet
        Dim nbAuto As Integer
        Dim bErr As Boolean
        SQLQuery = "select CompanyCode, CardType, Code, Label, SwallingCard, "
        SQLQuery = SQLQuery & " Valid, DiscountRate, MaxDiscountAmount, TGroup_CompanyCode,"
        SQLQuery = SQLQuery & " TGroup_Code, ContractCustomer_CompanyCode, "
        SQLQuery = SQLQuery & " ContractCustomer_Code,BusinessRoundRule "
        SQLQuery = SQLQuery & " From ManagementModel "
        'UPGRADE_WARNING: Couldn't resolve default property of object CompanyCode.VBtoSQLEgal(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & " Where CompanyCode" & GBasic.GBString.VBtoSQLEgal(CompanyCode)
        SQLQuery = SQLQuery & " and CardType = " & CStr(CardType)
        'UPGRADE_WARNING: Couldn't resolve default property of object Code.VBtoSQLEgal(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & " and Code" & GBasic.GBString.VBtoSQLEgal(Code)
        bErr = MDB.ExecuteQueryWithResult(SQLQuery, myResult, nbAuto)
        ' Only exactly one matching row counts as found. No row or several rows give False and
        ' leave ManagementModel as it was passed in.
        If bErr = True And nbAuto = 1 Then
            'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            ManagementModel = New GManagementModel
            Call InitManagementModel(myResult, ManagementModel)
        Else
            bErr = False
        End If
        ' The result set is closed whether or not a model was found.
        If Not myResult Is Nothing Then Call myResult.Close()
        FindManagementModel = bErr

    End Function

    ''' <summary>
    ''' Columns are read by name, so the result set must include every column read here. The values
    ''' go into the object the caller passed in.
    ''' </summary>
    Private Sub InitManagementModel(ByVal myResult As GMDBResultSet, ByRef ManagementModel As GManagementModel)
        'UPGRADE_WARNING: Couldn't resolve default property of object myResult.rdoColumns().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.CompanyCode.SQLToVB(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        ManagementModel.CompanyCode.SQLToVB(myResult.rdoColumns("CompanyCode").Value)
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.CardType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        ManagementModel.CardType = myResult.rdoColumns("CardType").Value
        'UPGRADE_WARNING: Couldn't resolve default property of object myResult.rdoColumns().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.Code.SQLToVB(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        ManagementModel.Code.SQLToVB(myResult.rdoColumns("Code").Value)
        'UPGRADE_WARNING: Couldn't resolve default property of object myResult.rdoColumns().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.Label.SQLToVB(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        ManagementModel.Label.SQLToVB(myResult.rdoColumns("Label").Value)
        'UPGRADE_WARNING: Couldn't resolve default property of object myResult.rdoColumns().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.SwallingCard.SQLToVB(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        ManagementModel.SwallingCard.SQLToVB(myResult.rdoColumns("SwallingCard").Value, MDB.BaseType)
        'UPGRADE_WARNING: Couldn't resolve default property of object myResult.rdoColumns().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.Valid.SQLToVB(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        ManagementModel.Valid.SQLToVB(myResult.rdoColumns("Valid").Value, MDB.BaseType)
        'UPGRADE_WARNING: Couldn't resolve default property of object myResult.rdoColumns().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.Discountrate.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        ManagementModel.Discountrate.Value = myResult.rdoColumns("DiscountRate").Value
        'UPGRADE_WARNING: Couldn't resolve default property of object myResult.rdoColumns().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.MaxDiscountAmount.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        ManagementModel.MaxDiscountAmount.Value = myResult.rdoColumns("MaxDiscountAmount").Value
        'UPGRADE_WARNING: Couldn't resolve default property of object myResult.rdoColumns().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.TGroup_CompanyCode.SQLToVB(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        ManagementModel.TGroup_CompanyCode.SQLToVB(myResult.rdoColumns("TGroup_CompanyCode").Value)
        'UPGRADE_WARNING: Couldn't resolve default property of object myResult.rdoColumns().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.TGroup_Code.SQLToVB(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        ManagementModel.TGroup_Code.SQLToVB(myResult.rdoColumns("TGroup_Code").Value)
        'UPGRADE_WARNING: Couldn't resolve default property of object myResult.rdoColumns().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.ContractCustomer_CompanyCode.SQLToVB(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        ManagementModel.ContractCustomer_CompanyCode.SQLToVB(myResult.rdoColumns("ContractCustomer_CompanyCode").Value)
        'UPGRADE_WARNING: Couldn't resolve default property of object myResult.rdoColumns().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.ContractCustomer_Code.SQLToVB(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        ManagementModel.ContractCustomer_Code.SQLToVB(myResult.rdoColumns("ContractCustomer_Code").Value)
        'UPGRADE_WARNING: Couldn't resolve default property of object myResult.rdoColumns().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.BusinessRoundRule. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        ManagementModel.BusinessRoundRule = myResult.rdoColumns("BusinessRoundRule").Value
    End Sub
#End Region

#Region "IsEnabled"

    ''' <summary>
    ''' The checks run in order: model validity, then card expiry for models with SwallingCard set,
    ''' then the discount ceiling. The first failure skips the rest, so only that error is left in
    ''' GCardComponent.Error.
    ''' </summary>
    Public Function IsEnabled(ByRef ManagementModel As GManagementModel, ByRef Card As GType) As Boolean

        Dim bErr As Boolean
        bErr = True
        If ManagementModel.Valid.Value = False Then
            bErr = False
            Call GCardComponent.Error.Init(MMessage, 0, Error_Renamed.EIsEnabledValid, EErrorLevel.EError, "GMManagementModel", "IsEnabled", ManagementModel.Code.Value)
        End If
        ' DateDiff by day counts calendar-day boundaries, so a card ending today gives 0 and still
        ' passes. It fails from the next day on.
        If bErr And ManagementModel.SwallingCard.Value Then
            'UPGRADE_WARNING: Couldn't resolve default property of object Card.EndValidity. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If DateDiff(Microsoft.VisualBasic.DateInterval.Day, Now(), Card.EndValidity) < 0 Then
                bErr = False
                'UPGRADE_WARNING: Couldn't resolve default property of object Card.EndValidity. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Call GCardComponent.Error.Init(MMessage, 0, Error_Renamed.EIsEnabledEndValidity, EErrorLevel.EError, "GMManagementModel", "IsEnabled", CStr(Card.EndValidity))
            End If
        End If
        ' A ceiling of zero means no limit. Reaching the ceiling exactly already blocks the card,
        ' because the test is >=.
        If bErr And (ManagementModel.MaxDiscountAmount.Value <> 0) Then
            If Card.TotDiscountAmount >= ManagementModel.MaxDiscountAmount.Value Then
                bErr = False
                Call GCardComponent.Error.Init(MMessage, 0, Error_Renamed.EIsEnabledMaxDiscountAmount, EErrorLevel.EError, "GMManagementModel", "IsEnabled", CStr(Card.TotDiscountAmount))
            End If
        End If
        IsEnabled = bErr
    End Function
#End Region

#Region "GetSaleParameter"
    Private Function Min(ByVal Val1 As Short, ByVal Val2 As Short) As Short
        If Val1 <= Val2 Then
            Min = Val1
        Else
            Min = Val2
        End If
    End Function
    ''' <summary>
    ''' Builds the discount sale parameters from the model and the card. DiscountTickets is replaced
    ''' on each call, but the contract customer code is appended to ContractCustomerCodes. Calling
    ''' twice on the same SaleParam therefore adds the code twice. The return value is the outcome
    ''' of the ticket query.
    ''' </summary>
    Public Function GetSaleParameter(ByRef ManagementModel As GManagementModel, ByRef Card As GType, ByRef SaleParam As GSaleParameterCard) As Boolean
        'UPGRADE_WARNING: Couldn't resolve default property of object SaleParam.DiscountTickets. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SaleParam.DiscountTickets = New Collection
        'UPGRADE_WARNING: Couldn't resolve default property of object SaleParam.ContractCustomerCodes.Add(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SaleParam.ContractCustomerCodes.Add(ManagementModel.ContractCustomer_Code.Value)
        Dim result As GBasic.GMDBResultSet
        Dim mySQLQuery As String
        Dim nbAuto As Integer
        Dim MinUnit, MaxUnit As Short
        Dim TicketCode, TicketCodeMinUnit As String
        Dim bErr As Boolean
        Dim i As Short
        bErr = True
        ' Tickets associés au model
        mySQLQuery = "SELECT Code,MinUnit,MaxUnit"
        mySQLQuery = mySQLQuery & " FROM Ticket as T,GroupTicket as GT"
        ' A ticket in a group is identified by both its code and its MinUnit, so the join matches
        ' on both columns.
        mySQLQuery = mySQLQuery & " WHERE T.code = GT.Ticket_code"
        mySQLQuery = mySQLQuery & " AND T.MinUnit = GT.Ticket_MinUnit"
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.TGroup_Code.VBtoSQLEgal(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        mySQLQuery = mySQLQuery & " AND GT.Group_Code" & ManagementModel.TGroup_Code.VBtoSQLEgal
        ' Only groups of the ticket-roll group type are read.
        mySQLQuery = mySQLQuery & " AND GT.Group_Type" & UpgradeSupport.GDataGDGlobal_definst.GD.GetGroupTypeCode(EGroupTypeCode.ETicketRoll).VBtoSQLEgal
        bErr = UpgradeSupport.GDataGDGlobal_definst.GD.ExecuteQueryWithResult(mySQLQuery, result, nbAuto)
        Try
        While Not result.EOF
            'UPGRADE_WARNING: Couldn't resolve default property of object result.rdoColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            MinUnit = result.rdoColumns("minunit").Value
            'UPGRADE_WARNING: Couldn't resolve default property of object result.rdoColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            MaxUnit = result.rdoColumns("MaxUnit").Value
            'UPGRADE_WARNING: Couldn't resolve default property of object result.rdoColumns(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            TicketCode = GBasic.GBString.ConvertFromSQL(result.rdoColumns("Code"))
            ' Each ticket gets one key per unit from MinUnit to MaxUnit inclusive, so ticket "AB"
            ' with units 1 to 3 gives "AB1", "AB2" and "AB3". If MinUnit is greater than MaxUnit,
            ' the ticket adds nothing. Collection.Add throws ArgumentException on a duplicate key,
            ' so a key already present is not added again. Ticket "A1" unit 2 and
            ' ticket "A" unit 12 both give "A12".
            For i = MinUnit To MaxUnit
                'UPGRADE_WARNING: Couldn't resolve default property of object TicketCodeMinUnit. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                TicketCodeMinUnit = TicketCode & i.ToString
                'UPGRADE_WARNING: Couldn't resolve default property of object SaleParam.DiscountTickets.Add(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If Not SaleParam.DiscountTickets.Contains(TicketCodeMinUnit) Then
                    SaleParam.DiscountTickets.Add(TicketCodeMinUnit, TicketCodeMinUnit)
                End If
            Next
            result.MoveNext()
        End While
        Finally
            result.Close()
        End Try
        'UPGRADE_WARNING: Couldn't resolve default property of object SaleParam.Discountrate. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.Discountrate.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SaleParam.Discountrate = ManagementModel.Discountrate.Value
        'UPGRADE_WARNING: Couldn't resolve default property of object SaleParam.MaxDiscountAmount. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object ManagementModel.MaxDiscountAmount.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If ManagementModel.MaxDiscountAmount.Value <> 0.0# Then
            ' This is the ceiling still left on the card: a ceiling of 100 with 37.5 already used
            ' leaves 62.5. It goes negative if the card total already exceeds the ceiling, and
            ' IsEnabled rejects such a card first.
            SaleParam.MaxDiscountAmount = ManagementModel.MaxDiscountAmount.Value - Card.TotDiscountAmount
        Else
            ' A ceiling of zero means no limit, so a large fixed amount is passed instead.
            SaleParam.MaxDiscountAmount = 9999999.0#
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object SaleParam.RoundRule. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SaleParam.RoundRule = ManagementModel.BusinessRoundRule
        'UPGRADE_WARNING: Couldn't resolve default property of object SaleParam.MinQuantity. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SaleParam.MinQuantity = 1
        'UPGRADE_WARNING: Couldn't resolve default property of object SaleParam.MaxQuantity. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SaleParam.MaxQuantity = -1
        'UPGRADE_WARNING: Couldn't resolve default property of object SaleParam.MaxDebitAmount. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SaleParam.MaxDebitAmount = 0.0#
        'UPGRADE_WARNING: Couldn't resolve default property of object SaleParam.DebitTicketCode. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SaleParam.DebitTicketCode.Value = ""
        'UPGRADE_WARNING: Couldn't resolve default property of object SaleParam.DebitTicketUsage. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SaleParam.DebitTicketUsage = 0
        GetSaleParameter = bErr
    End Function
#End Region

#Region "Report"
    ''' <summary>
    ''' These values double as message numbers in message group 6 and, for EFDIllimite, as the first
    ''' formula slot. Inserting a member shifts both.
    ''' </summary>
    Private Enum EReportManagementModel
        ERTitle
        EFDIllimite
        EFDTGroup
        EFDDiscountRate
        EFDMaxDiscountAmount
        EFDSwalling
        EFDBusinessRoundRule
        EFDContractCustomer
    End Enum
    Public Sub PrintAllManagementModels(ByVal paramCompany As String, ByVal paramType As String)
        Dim ReportFile As String = ""
        Dim bErr As Boolean
        Dim i As Short
        Dim msgReport As New GBasic.GMessage
        Dim ReportManagementModel As New GUI.GReportDoc

        ' Initialisation
        ReportManagementModel.Reset()
        ReportManagementModel.ParameterFields(0) = paramType
        ReportManagementModel.ParameterFields(1) = paramCompany
        ReportManagementModel.WindowState = System.Windows.Forms.FormWindowState.Maximized
        ReportManagementModel.Destination = GUI.GReportViewer.DestinationEnum.crptToWindow
        ' The ReadString result is not checked. If no report is configured, ReportFile stays ""
        ' and the path ends in "\".
        bErr = GGlobal.Config.ReadString("Report", "ManagementModel", "", ReportFile, False)
        ReportManagementModel.ReportFileName = UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path & "\" & ReportFile
        ReportManagementModel.WindowTitle = MMessage.FindMessage(6, EReportManagementModel.ERTitle)
        ReportManagementModel.ReportTitle = ReportManagementModel.WindowTitle
        ' Slots count up from EFDIllimite (1): slot 1 is No, 2 is Yes, 3 to 9 are the field
        ' labels, and from 10 on there is one formula per message of group 3. These offsets fix
        ' the slot order, not the enum order. Each value is wrapped in single quotes, so message
        ' text must not contain one.
        ReportManagementModel.FFormulas(EReportManagementModel.EFDIllimite) = "No='" & UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGlobalNo)) & "'"
        ReportManagementModel.FFormulas(EReportManagementModel.EFDIllimite + 1) = "Yes='" & UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGlobalYes)) & "'"
        ReportManagementModel.FFormulas(EReportManagementModel.EFDIllimite + 2) = "FDIllimite='" & MMessage.FindMessage(6, EReportManagementModel.EFDIllimite) & "'"
        ReportManagementModel.FFormulas(EReportManagementModel.EFDIllimite + 3) = "FDTGroup='" & MMessage.FindMessage(6, EReportManagementModel.EFDTGroup) & "'"
        ReportManagementModel.FFormulas(EReportManagementModel.EFDIllimite + 4) = "FDContractCustomer='" & MMessage.FindMessage(6, EReportManagementModel.EFDContractCustomer) & "'"
        ReportManagementModel.FFormulas(EReportManagementModel.EFDIllimite + 5) = "FDDiscountRate='" & MMessage.FindMessage(6, EReportManagementModel.EFDDiscountRate) & "'"
        ReportManagementModel.FFormulas(EReportManagementModel.EFDIllimite + 6) = "FDMaxDiscountAmount='" & MMessage.FindMessage(6, EReportManagementModel.EFDMaxDiscountAmount) & "'"
        ReportManagementModel.FFormulas(EReportManagementModel.EFDIllimite + 7) = "FDSwalling='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(6, EReportManagementModel.EFDSwalling)) & "'"
        ReportManagementModel.FFormulas(EReportManagementModel.EFDIllimite + 8) = "FDBusinessRoundRule='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(6, EReportManagementModel.EFDBusinessRoundRule)) & "'"
        i = EReportManagementModel.EFDIllimite + 9
        If MMessage.FindFirstMessage(3, msgReport) Then
            ' Each message of group 3 becomes a formula named "FBRRule" followed by its code, so
            ' code 2 gives FBRRule2.
            Do
                'UPGRADE_WARNING: Couldn't resolve default property of object ReportManagementModel.FFormulas. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                ReportManagementModel.FFormulas(i) = "FBRRule" & msgReport.Code & "='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(msgReport.Message) & "'"
                i = i + 1
            Loop While MMessage.FindNextMessage(msgReport)
        End If
        ' Connect is set twice, once before and once after SubreportToChange, with different DSNs
        ' (GACTI, then GD). Keep this order when editing.
        ReportManagementModel.Connect = "DSN=" & GACTI.DSN & ";UID=" & UpgradeSupport.GBasicGBGlobal_definst.GB.UserName & ";PWD=" & UpgradeSupport.GBasicGBGlobal_definst.GB.Password & ";"
        ReportManagementModel.SubreportToChange = "Company"
        ReportManagementModel.Connect = "DSN=" & UpgradeSupport.GDataGDGlobal_definst.GD.DSN & ";UID=" & UpgradeSupport.GBasicGBGlobal_definst.GB.UserName & ";PWD=" & UpgradeSupport.GBasicGBGlobal_definst.GB.Password & ";"
        ReportManagementModel.Action = 1
    End Sub
#End Region


#Region "GetAllManagementModel"

#Region "Error"
    ''' <summary>
    ''' Error.Init receives these positions as error numbers, so EIsEnabledMaxDiscountAmount is 5.
    ''' Inserting or reordering members changes the numbers reported.
    ''' </summary>
    Private Enum Error_Renamed
        EIsEnabledValid
        EIsEnabledEndValidity
        EIsEnabledValidity
        EIsEnabledMaxQuantity
        EIsEnabledMaxPerDay
        EIsEnabledMaxDiscountAmount
    End Enum
#End Region

    Public Function GetAllManagementModel(ByVal CompanyCode As String, ByVal CardType As ECardType, ByRef ManagementModels As Collection) As Boolean
        Dim bErr As Boolean
        Dim ManagementModelResult As GMDBResultSet
        Dim SQLQuery As String
        Dim ManagementModel As New GManagementModel
        Dim nbAuto As Integer
        ManagementModels = New Collection
        SQLQuery = "SELECT CompanyCode,CardType,Code,Label,SwallingCard,Valid,DiscountRate,MaxDiscountAmount,"
        SQLQuery = SQLQuery & "TGroup_CompanyCode,TGroup_Code,ContractCustomer_CompanyCode,ContractCustomer_Code,BusinessRoundRule,InsertDate,UpdateDate"
        SQLQuery = SQLQuery & " FROM ManagementModel"
        'UPGRADE_WARNING: Couldn't resolve default property of object CompanyCode.VBtoSQLEgal(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        SQLQuery = SQLQuery & " WHERE CompanyCode" & GBasic.GBString.VBtoSQLEgal(CompanyCode)
        SQLQuery = SQLQuery & " AND CardType=" & CardType
        bErr = MDB.ExecuteQueryWithResult(SQLQuery, ManagementModelResult, nbAuto)
        ' A query with no rows also returns False and leaves ManagementModels empty.
        If bErr And nbAuto > 0 Then
            While Not ManagementModelResult.EOF
                Call InitManagementModel(ManagementModelResult, ManagementModel)
                ManagementModels.Add(ManagementModel)
                ' A new object is needed for each row because the Collection stores references.
                ' Reusing one object would leave every entry pointing at the last row read.
                ManagementModel = New GManagementModel
                ManagementModelResult.MoveNext()
            End While
        Else
            bErr = False
        End If
        Call ManagementModelResult.Close()
        GetAllManagementModel = bErr

    End Function
#End Region

End Class
#End Region

#Region "Card"
''' <summary>
''' Card data for the discount scheme: the expiry month and the running total of discounts granted.
''' Decode reads this data and Code writes it.
''' </summary>
Public Class GType
    Inherits GMoneticCard

    Public TotDiscountAmount As Double
    Private bReset As Boolean
    Private FirstInfo, EndInfo As String
    Private mvarOwnerCompanyCode As String
    Private mvarCardType As ECardType
    Private mvarCardNumber As String
    Public CurrencyCode As New GBasic.GBString
    Public DateVal As Date


    Public Overrides ReadOnly Property OwnerCompanyCode() As String
        Get
            OwnerCompanyCode = mvarOwnerCompanyCode
        End Get
    End Property


    Public Overrides ReadOnly Property CardNumber() As String
        Get
            CardNumber = mvarCardNumber
        End Get
    End Property


    Public Overrides ReadOnly Property CardType() As ECardType
        Get
            CardType = mvarCardType
        End Get
    End Property

    ''' <summary>
    ''' This is the only place the three read-only header properties get their values.
    ''' </summary>
    Public Overrides Sub SetHeaderInfos(ByVal CardType As ECardType, ByVal OwnerCompanyCode As String, ByVal CardNumber As String)
        mvarOwnerCompanyCode = OwnerCompanyCode
        mvarCardNumber = CardNumber
        mvarCardType = CardType
    End Sub

    Public Overrides Function Decode(ByVal infocard As String) As Boolean
        bReset = False
        ' The month sits at positions 14-15 and the two-digit year at 16-17. One is added to the
        ' month and day 1 is taken, so month "12" becomes DateSerial(year, 13, 1), which rolls
        ' over to 1 January of the next year. Positions 14-17 must be digits, because CInt throws
        ' on a blank or non-numeric string, and a string shorter than 17 characters makes Mid
        ' return "".
        EndValidity = DateSerial(CInt(Mid(infocard, 16, 2)), CInt(Mid(infocard, 14, 2) + 1), 1)
        ' Stepping back one day from the first of the following month gives the last day of the
        ' stated month. Month "02" therefore ends on 28 or 29 February, as the year requires.
        EndValidity = DateAdd(Microsoft.VisualBasic.DateInterval.Day, -1.0#, EndValidity)
        ' Kept as raw text so that Code can write the same 10 characters back unchanged after
        ' Reload, without reformatting the total.
        FirstInfo = Mid(infocard, 18, 10)
        ' The 10 characters at 18-27 hold the running total as 8 integer and 2 decimal digits,
        ' with no separator. "0000123450" reads as Val("00001234.50") = 1234.5. Val always takes
        ' "." as the decimal point, whatever the locale.
        TotDiscountAmount = Val(Mid(infocard, 18, 8) & "." & Mid(infocard, 26, 2))
        ' EndInfo takes the 6 characters at 28-33, where Code writes it back.
        EndInfo = Mid(infocard, 28, 6)
        Decode = True
    End Function


    Public Overrides Function Code(ByRef infocard As String) As Boolean
        ' The encoded string always starts with the 4 characters MMYY of EndValidity. Then come
        ' the 10 total characters and the 6 of EndInfo, 20 characters in all.
        infocard = VB6.Format(EndValidity, "MMYY")
        ' After Reset this writes ten zeros, which clears the total on the card. After Reload it
        ' writes back the characters taken by Decode, so any Update since Decode is not written.
        ' Decode is the only place that sets bReset back to False.
        If bReset Then
            'UPGRADE_WARNING: Couldn't resolve default property of object infocard. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            infocard = infocard & FirstInfo & EndInfo
        Else
            Dim tmp As String
            ' 1234.5 formats as "00001234.50", and Left 8 plus Right 2 give "0000123450". This
            ' drops the separator whatever character the locale uses. The total must stay below
            ' 100000000 to fit in eight integer digits.
            tmp = VB6.Format(TotDiscountAmount, "00000000.00")
            'UPGRADE_WARNING: Couldn't resolve default property of object infocard. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            infocard = infocard & Left(tmp, 8) & Right(tmp, 2) & EndInfo
        End If
        Code = True
    End Function

    Public Overrides Function Show(ByVal frm As System.Windows.Forms.Form, ByVal bShowError As Boolean) As Boolean
        Dim FCard As New frmCard
        With FCard
            .ManagementModel = Nothing
            .Card = Me
            .frmMain = frm
            .bShowError = bShowError
            .cancelOnly = True
            .ShowDialog()
        End With
        ' When bShowError is True this is always False, whatever the dialog set.
        Show = GGlobal.OperationCard And Not bShowError
    End Function

    Public Overrides Function Update(ByVal Duration As Short, ByVal Quantity As Short, ByVal Discount As Double, ByVal TicketValidityDate As Date) As Boolean
        'UPGRADE_WARNING: Couldn't resolve default property of object Card.TotDiscountAmount. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        TotDiscountAmount = TotDiscountAmount + Discount
        If TotDiscountAmount < 0.0# Then
            TotDiscountAmount = 0.0#
        End If
        Update = Nothing
    End Function

    Public Overrides Function AddCardGroupInfos(ByVal PFamilyCard As Boolean, ByVal PInitialCredit As Double, ByVal PCurrencyCode As String) As Boolean
        ' An empty currency code falls back to the main currency of GD.
        If PCurrencyCode <> "" Then
            CurrencyCode.Value = PCurrencyCode
        Else
            CurrencyCode.Value = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.Code.Value
        End If
        AddCardGroupInfos = True
    End Function

    Public Overrides Sub Reset()
        ' These are zero-filled to the widths Decode takes (10 and 6), so Code still writes a
        ' full-length string.
        FirstInfo = New String("0"c, 10)
        EndInfo = New String("0"c, 6)
        bReset = True
    End Sub
    Public Overrides Sub Reload(ByVal NewEndValidity As Date)
        ' This also sets bReset, so the next Code keeps the stored total characters rather than
        ' reformatting TotDiscountAmount.
        EndValidity = NewEndValidity
        bReset = True
    End Sub


End Class
#End Region
