' Reads and writes the configuration record in the Config table by building SQL text from a
' GConfig object and running it on the shared MDB connection. AddNew and Update concatenate the
' same fifteen properties into an INSERT or an UPDATE. Each can optionally wrap its statement in a
' transaction that ends according to the success flag. Find selects the columns named by
' GetFieldList and, only when ExecuteQueryWithResult reports a count of 1 in I, passes the result
' set to InitWithResult, which copies each column back into the GConfig. Column names must stay
' identical across all four places.
Option Strict Off
Option Explicit On

Imports GBasic
Imports GSafe


Module GMConfig
	
    ''' <summary>
    ''' Returns True only if the transaction could be started (when requested) and the INSERT
    ''' succeeded; with GCommit False no transaction is opened or ended here.
    ''' </summary>
    Friend Function AddNew(ByVal Config As GConfig, ByVal GCommit As Boolean) As Boolean
        Dim CMD As String

        ' Starts True so that, without GCommit, the INSERT runs unconditionally.
        AddNew = True

        If GCommit Then
            ' A failed BeginTransaction skips the INSERT, but EndTransaction below is still
            ' called, with False.
            AddNew = MDB.BeginTransaction()
        End If

        If AddNew Then
            ' The column list order must match the order of the values appended below, one value
            ' per column.
            CMD = "INSERT INTO Config(MainCurrency_CompanyCode,MainCurrency_Code,TermPayment_CompanyCode,TermPayment_Code,"
            CMD = CMD & "CashPayment_CompanyCode,CashPayment_Code,UseControlTicketNumber,NewFontsCodingUnit,StartDate,EndDate,BlockingReason_CompanyCode,"
            CMD = CMD & "BlockingReason_Code,SaleProfileWithInventory,EndValidityList_CompanyCode,EndValidityList_Code)"
            CMD = CMD & "VALUES (" & Config.MainCurrency_CompanyCode.VBtoSQL()
            CMD = CMD & "," & Config.MainCurrency_Code.VBtoSQL()
            CMD = CMD & "," & Config.TermPayment_CompanyCode.VBtoSQL()
            CMD = CMD & "," & Config.TermPayment_Code.VBtoSQL()
            CMD = CMD & "," & Config.CashPayment_CompanyCode.VBtoSQL()
            CMD = CMD & "," & Config.CashPayment_Code.VBtoSQL()
            ' These three properties and SaleProfileWithInventory take MDB.BaseType when
            ' converted, and also when read back in InitWithResult.
            CMD = CMD & "," & Config.UseControlTicketNumber.VBtoSQL(MDB.BaseType)
            CMD = CMD & "," & Config.NewFontsCodingUnit.VBtoSQL(MDB.BaseType)
            ' StartDate is written with DateTimeVBtoSQL and EndDate with DateVBtoSQL, so the two
            ' dates are converted by different methods.
            CMD = CMD & "," & Config.StartDate.DateTimeVBtoSQL(MDB.BaseType)
            CMD = CMD & "," & Config.EndDate.DateVBtoSQL(MDB.BaseType)
            CMD = CMD & "," & Config.BlockingReason_CompanyCode.VBtoSQL()
            CMD = CMD & "," & Config.BlockingReason_Code.VBtoSQL()
            CMD = CMD & "," & Config.SaleProfileWithInventory.VBtoSQL(MDB.BaseType)
            CMD = CMD & "," & Config.EndValidityList_CompanyCode.VBtoSQL()
            CMD = CMD & "," & Config.EndValidityList_Code.VBtoSQL()
            CMD = CMD & ")"
            ' The function result becomes the outcome of the statement, which EndTransaction then
            ' receives.
            AddNew = MDB.ExecuteQuery(CMD)
        End If

        If GCommit Then
            'Fem el Commit/Rollback
            MDB.EndTransaction(AddNew)
        End If
    End Function

    ''' <summary>
    ''' Follows the same transaction pattern as AddNew, but builds an UPDATE with the same fifteen
    ''' columns.
    ''' </summary>
    Public Function Update(ByVal Config As GConfig, ByVal GCommit As Boolean) As Boolean
        Dim CMD As String

        Update = True

        If GCommit Then
            Update = MDB.BeginTransaction()
        End If

        If Update Then
            'Actualitzem el camp
            CMD = "UPDATE Config SET MainCurrency_CompanyCode=" & Config.MainCurrency_CompanyCode.VBtoSQL()
            CMD = CMD & ",MainCurrency_Code=" & Config.MainCurrency_Code.VBtoSQL()
            CMD = CMD & ",TermPayment_CompanyCode=" & Config.TermPayment_CompanyCode.VBtoSQL()
            CMD = CMD & ",TermPayment_Code=" & Config.TermPayment_Code.VBtoSQL()
            CMD = CMD & ",CashPayment_CompanyCode=" & Config.CashPayment_CompanyCode.VBtoSQL()
            CMD = CMD & ",CashPayment_Code=" & Config.CashPayment_Code.VBtoSQL()
            CMD = CMD & ",UseControlTicketNumber=" & Config.UseControlTicketNumber.VBtoSQL(MDB.BaseType)
            CMD = CMD & ",NewFontsCodingUnit=" & Config.NewFontsCodingUnit.VBtoSQL(MDB.BaseType)
            CMD = CMD & ",StartDate=" & Config.StartDate.DateTimeVBtoSQL(MDB.BaseType)
            CMD = CMD & ",EndDate=" & Config.EndDate.DateVBtoSQL(MDB.BaseType)
            CMD = CMD & ",BlockingReason_CompanyCode=" & Config.BlockingReason_CompanyCode.VBtoSQL()
            CMD = CMD & ",BlockingReason_Code=" & Config.BlockingReason_Code.VBtoSQL()
            CMD = CMD & ",SaleProfileWithInventory=" & Config.SaleProfileWithInventory.VBtoSQL(MDB.BaseType)
            CMD = CMD & ",EndValidityList_CompanyCode=" & Config.EndValidityList_CompanyCode.VBtoSQL()
            CMD = CMD & ",EndValidityList_Code=" & Config.EndValidityList_Code.VBtoSQL()
            ' The statement has no WHERE clause, so it sets these values on every row of Config.
            Update = MDB.ExecuteQuery(CMD)
        End If

        If GCommit Then
            'Fem el Commit/Rollback
            MDB.EndTransaction(Update)
        End If
    End Function

    ''' <summary>
    ''' Used only by Find; the names must match the keys read in InitWithResult.
    ''' </summary>
    Private Function GetFieldList() As String
        Return _
                "MainCurrency_CompanyCode," & _
                "MainCurrency_Code," & _
                "TermPayment_CompanyCode," & _
                "TermPayment_Code," & _
                "CashPayment_CompanyCode," & _
                "CashPayment_Code," & _
                "UseControlTicketNumber," & _
                "NewFontsCodingUnit," & _
                "StartDate," & _
                "EndDate," & _
                "BlockingReason_CompanyCode," & _
                "BlockingReason_Code, " & _
                "SaleProfileWithInventory," & _
                "EndValidityList_CompanyCode," & _
                "EndValidityList_Code"
    End Function

    ''' <summary>
    ''' Config is filled in place; when False, it is left unchanged.
    ''' </summary>
    Public Function Find(ByRef Config As GConfig) As Boolean
        Dim CMD As String
        Dim Result As GBasic.GMDBResultSet
        Dim I As Long

        CMD = "SELECT " & GetFieldList()
        CMD = CMD & " FROM Config"
        Find = (MDB.ExecuteQueryWithResult(CMD, Result, I) And I = 1)
        If Find Then InitWithResult(Result, Config)
    End Function

    ''' <summary>
    ''' Copies one result row into the properties of Config, converting each column through the
    ''' matching property's SQLToVB.
    ''' </summary>
    Private Sub InitWithResult(ByVal result As GBasic.GMDBResultSet, ByVal Config As GConfig)
        'A partir d'un record retornat per la base de dades
        'omple l'objecte de la classe GConfig

        Config.MainCurrency_CompanyCode.SQLToVB(result.rdoColumns("MainCurrency_CompanyCode"))
        Config.MainCurrency_Code.SQLToVB(result.rdoColumns("MainCurrency_Code"))
        Config.TermPayment_CompanyCode.SQLToVB(result.rdoColumns("TermPayment_CompanyCode"))
        Config.TermPayment_Code.SQLToVB(result.rdoColumns("TermPayment_Code"))
        Config.CashPayment_CompanyCode.SQLToVB(result.rdoColumns("CashPayment_CompanyCode"))
        Config.CashPayment_Code.SQLToVB(result.rdoColumns("CashPayment_Code"))
        ' The columns that took MDB.BaseType when written also pass it here when read.
        Config.UseControlTicketNumber.SQLToVB(result.rdoColumns("UseControlTicketNumber"), MDB.BaseType)
        Config.NewFontsCodingUnit.SQLToVB(result.rdoColumns("NewFontsCodingUnit"), MDB.BaseType)
        Config.StartDate.SQLToVB(result.rdoColumns("StartDate"))
        Config.EndDate.SQLToVB(result.rdoColumns("EndDate"))
        ' From here on, some columns pass rdoColumns(...).Value while the others above pass the
        ' column object itself.
        Config.BlockingReason_CompanyCode.SQLToVB(result.rdoColumns("BlockingReason_CompanyCode").Value)
        Config.BlockingReason_Code.SQLToVB(result.rdoColumns("BlockingReason_Code").Value)
        Config.SaleProfileWithInventory.SQLToVB(result.rdoColumns("SaleProfileWithInventory"), MDB.BaseType)
        Config.EndValidityList_CompanyCode.SQLToVB(result.rdoColumns("EndValidityList_CompanyCode").Value)
        Config.EndValidityList_Code.SQLToVB(result.rdoColumns("EndValidityList_Code").Value)
    End Sub

End Module
