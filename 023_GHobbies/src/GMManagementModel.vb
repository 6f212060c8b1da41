''' <summary>
''' Stores hobby-card management models in the managementModel table, and builds card sale
''' parameters and a printed report from them. Delete, Update and AddNew build SQL text from the
''' model's typed fields and run it through GGlobal.MDB. When GCommit is true, each wraps the query
''' in its own transaction. On failure, each fills GBCard.GCardComponent.Error with the class, the
''' method and the model's company and code. FindManagementModel and GetAllManagementModel read rows
''' into GManagementModel objects through InitManagementModel. IsEnabled and GetSaleParameter
''' combine a model with a decoded GType card to give an expiry verdict and a filled sale parameter
''' object.
''' </summary>
Friend Class GMManagementModel
    Private Enum Error_Renamed
        EIsEnabledValid
        EIsEnabledEndValidity
        EIsEnabledValidity
    End Enum
    ''' <summary>
    ''' Message numbers passed to FindMessage under message group 6 when labelling the report. No
    ''' member takes the value 2, so each explicit number must keep matching its message entry.
    ''' </summary>
    Private Enum EReport
        ERHobTitle
        ERHobEdit

        ERHobPriceGroup = 3

        ERHobCreateTicket = 4
        ERHobLoadTicket = 5
        ERHobSaleTicket = 6
        ERHobCMinAmount = 7
        ERHobRMinAmount = 8
        ERHobEntry = 9
        ERHobNoEntry = 10
    End Enum
    Public Function Delete(ByVal ManagementModel As GManagementModel, _
                           ByVal GCommit As Boolean) As Boolean
        Dim SQLQuery As String
        Dim GMessage As String

        SQLQuery = "DELETE FROM managementModel"
        ' No comparison operator is written here, so VBtoSQLEgal must supply it together with the
        ' value.
        SQLQuery = SQLQuery & " WHERE CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
        SQLQuery = SQLQuery & " AND Code" & ManagementModel.Code.VBtoSQLEgal

        ' The result starts as True so that, when GCommit is false, the query still runs without
        ' opening a transaction, and the caller owns the transaction. When GCommit is true, a
        ' failed BeginTransaction skips the query.
        Delete = True
        If GCommit Then Delete = GGlobal.MDB.BeginTransaction()
        If Delete Then Delete = GGlobal.MDB.ExecuteQuery(SQLQuery)
        ' EndTransaction receives the query's outcome, so the transaction is closed according to
        ' whether the delete succeeded.
        If GCommit Then GGlobal.MDB.EndTransaction(Delete)

        ' Only the error location fields are set here. The caller sees False and reads the context
        ' from GCardComponent.Error.
        If Delete = False Then
            GBCard.GCardComponent.Error.Class = "GMmanagementModel"
            GBCard.GCardComponent.Error.Method = "DeletemanagementModel"
            GBCard.GCardComponent.Error.Info = ManagementModel.CompanyCode.Value & " " & ManagementModel.Code.Value
        End If
    End Function


    Public Function Update(ByVal ManagementModel As GManagementModel, _
                           ByVal GCommit As Boolean) As Boolean
        Dim SQLQuery, GMessage As String
        Update = True

        ' Rewrites the nine data columns from the model. CompanyCode and Code themselves are never
        ' changed by this statement.
        SQLQuery = "Update managementModel set "
        SQLQuery = SQLQuery & " Label=" & ManagementModel.Label.VBtoSQL
        SQLQuery = SQLQuery & " ,PriceGroupCode=" & ManagementModel.PriceGroupCode.VBtoSQL
        SQLQuery = SQLQuery & " ,CMinAmount=" & ManagementModel.CMinAmount.VBtoSQL
        SQLQuery = SQLQuery & " ,RMinAmount=" & ManagementModel.RMinAmount.VBtoSQL
        ' Unlike the other fields, the boolean's SQL text is produced for GGlobal.MDB.BaseType, so
        ' its literal form follows the connected database.
        SQLQuery = SQLQuery & " ,CanChangeSaleAmount=" & ManagementModel.CanChangeSaleAmount.VBtoSQL(GGlobal.MDB.BaseType)
        SQLQuery = SQLQuery & " ,CTicketCode=" & ManagementModel.CTicketCode.VBtoSQL
        SQLQuery = SQLQuery & " ,RTicketCode=" & ManagementModel.RTicketCode.VBtoSQL
        SQLQuery = SQLQuery & " ,DTicketCode=" & ManagementModel.DTicketCode.VBtoSQL
        ' CardType is a Byte, so it is concatenated as its plain number, with no VBtoSQL
        ' conversion.
        SQLQuery = SQLQuery & " ,CardType = " & ManagementModel.CardType
        SQLQuery = SQLQuery & " WHERE Code" & ManagementModel.Code.VBtoSQLEgal
        If GCommit Then Update = GGlobal.MDB.BeginTransaction()
        If Update Then Update = GGlobal.MDB.ExecuteQuery(SQLQuery)
        If GCommit Then GGlobal.MDB.EndTransaction(Update)
        If Update = False Then
            GBCard.GCardComponent.Error.Class = "GMmanagementModel"
            GBCard.GCardComponent.Error.Method = "UpdatemanagementModel"
            GBCard.GCardComponent.Error.Info = ManagementModel.CompanyCode.Value & " " & ManagementModel.Code.Value
        End If
    End Function

    Public Function AddNew(ByVal ManagementModel As GManagementModel, _
                           ByVal GCommit As Boolean) As Boolean
        Dim SQLQuery, GMessage As String
        AddNew = True
        ' The column list and the VALUES list below are matched by position, so any column added
        ' or reordered must be changed in both places.
        SQLQuery = " Insert Into managementModel (CompanyCode,Code, "
        SQLQuery = SQLQuery & " Label, PriceGroupCode, CMinAmount, RMinAmount, CanChangeSaleAmount, "
        SQLQuery = SQLQuery & " CTicketCode, RTicketCode, DTicketCode, CardType)"
        SQLQuery = SQLQuery & " VALUES ( " & ManagementModel.CompanyCode.VBtoSQL
        SQLQuery = SQLQuery & "," & ManagementModel.Code.VBtoSQL
        SQLQuery = SQLQuery & "," & ManagementModel.Label.VBtoSQL
        SQLQuery = SQLQuery & "," & ManagementModel.PriceGroupCode.VBtoSQL
        SQLQuery = SQLQuery & "," & ManagementModel.CMinAmount.VBtoSQL
        SQLQuery = SQLQuery & "," & ManagementModel.RMinAmount.VBtoSQL
        SQLQuery = SQLQuery & "," & ManagementModel.CanChangeSaleAmount.VBtoSQL(GGlobal.MDB.BaseType)
        SQLQuery = SQLQuery & "," & ManagementModel.CTicketCode.VBtoSQL
        SQLQuery = SQLQuery & "," & ManagementModel.RTicketCode.VBtoSQL
        SQLQuery = SQLQuery & "," & ManagementModel.DTicketCode.VBtoSQL
        SQLQuery = SQLQuery & "," & ManagementModel.CardType
        SQLQuery = SQLQuery & ")"
        If GCommit Then AddNew = GGlobal.MDB.BeginTransaction()
        If AddNew Then AddNew = GGlobal.MDB.ExecuteQuery(SQLQuery)
        If GCommit Then GGlobal.MDB.EndTransaction(AddNew)
        If AddNew = False Then
            GBCard.GCardComponent.Error.Class = "GMmanagementModel"
            GBCard.GCardComponent.Error.Method = "AddNewManagmenetModel"
            GBCard.GCardComponent.Error.Info = ManagementModel.CompanyCode.Value & " " & ManagementModel.Code.Value
        End If
    End Function

    ''' <summary>
    ''' Succeeds only when the query runs and exactly one row matches. Only then is ManagementModel
    ''' replaced with a new object filled from that row. With zero or several matches the result is
    ''' False and the caller's reference is left as it was.
    ''' </summary>
    Public Function FindManagementModel(ByVal companycode As String, _
                                   ByVal CardType As Byte, _
                                   ByVal Code As String, _
                                   ByRef ManagementModel As GManagementModel) As Boolean
        Dim SQLQuery As String
        SQLQuery = "select CompanyCode, Code, Label, PriceGroupCode, CMinAmount"
        SQLQuery = SQLQuery & ", RMinAmount, CanChangeSaleAmount, CTicketCode, RTicketCode"
        SQLQuery = SQLQuery & ", DTicketCode, CardType"
        SQLQuery = SQLQuery & " From managementModel "
        SQLQuery = SQLQuery & " Where CompanyCode" & GBasic.GBString.VBtoSQLEgal(companycode)
        SQLQuery = SQLQuery & " and Code" & GBasic.GBString.VBtoSQLEgal(Code)
        Dim NumRecord As Integer, myResult As GBasic.GMDBResultSet
        FindManagementModel = GGlobal.MDB.ExecuteQueryWithResult(SQLQuery, myResult, NumRecord)

        If FindManagementModel And NumRecord = 1 Then
            ManagementModel = New GManagementModel
            InitManagementModel(myResult, ManagementModel)
        Else
            FindManagementModel = False
        End If
        myResult.Close()
    End Function
    ''' <summary>
    ''' Copies one result-set row into ManagementModel by column name. Trim turns each column value
    ''' into text first. Keys, label and ticket codes go through SQLToVB, while price group, amounts
    ''' and the boolean flag are assigned to .Value directly.
    ''' </summary>
    Private Sub InitManagementModel(ByRef myResult As GBasic.GMDBResultSet, _
                          ByRef ManagementModel As GManagementModel)
        ManagementModel.CompanyCode.SQLToVB(myResult.rdoColumns("CompanyCode").Value)
        ManagementModel.Code.SQLToVB(Trim(myResult.rdoColumns("Code").Value))
        ManagementModel.Label.SQLToVB(Trim(myResult.rdoColumns("Label").Value))
        ManagementModel.PriceGroupCode.Value = Trim(myResult.rdoColumns("PriceGroupCode").Value)
        ManagementModel.CMinAmount.Value = Trim(myResult.rdoColumns("CMinAmount").Value)
        ManagementModel.RMinAmount.Value = Trim(myResult.rdoColumns("RMinAmount").Value)
        ManagementModel.CanChangeSaleAmount.Value = Trim(myResult.rdoColumns("CanChangeSaleAmount").Value)
        ManagementModel.CTicketCode.SQLToVB(Trim(myResult.rdoColumns("CTicketCode").Value))
        ManagementModel.RTicketCode.SQLToVB(Trim(myResult.rdoColumns("RTicketCode").Value))
        ManagementModel.DTicketCode.SQLToVB(Trim(myResult.rdoColumns("DTicketCode").Value))
        ' The trimmed text is implicitly converted to the Byte that the CardType property expects.
        ManagementModel.CardType = Trim(myResult.rdoColumns("CardType").Value)
    End Sub
    ''' <summary>
    ''' Only expiry decides enablement. A negative day count from now to Card.EndValidity means the
    ''' date has passed; for example, an end date two days ago gives -2. In that case the result is
    ''' False and a warning is recorded with the end date as its info.
    ''' </summary>
    Public Function IsEnabled(ByRef ManagementModel As GManagementModel, ByRef Card As GType) As Boolean
        IsEnabled = True
        If IsEnabled Then
            If DateDiff(DateInterval.Day, Now, Card.EndValidity) < 0 Then
                IsEnabled = False
                Call GBCard.GCardComponent.Error.Init(GGlobal.MMessage, 4, 1, GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GMManagementModel", "IsEnabled", Card.EndValidity)
            End If
        End If
    End Function
    ''' <summary>
    ''' Fills SaleParam from the model and the card, and always returns True. A price group is added
    ''' only when non-empty, the card balance becomes the debit ceiling, and a debit ticket is set
    ''' only when DTicketCode is filled. Rounding, quantity bounds and discount are fixed values
    ''' here.
    ''' </summary>
    Public Function GetSaleParameter(ByVal ManagementModel As GManagementModel, _
                                      ByVal Card As GType, _
                                      ByVal SaleParam As GBCard.GSaleParameterCard) As Boolean

        With SaleParam
            If ManagementModel.PriceGroupCode.Value <> "" Then .PriceGroupCodes.Add(ManagementModel.PriceGroupCode.Value)
            ' Solde is the text balance that GType.Decode produced. For example, Solde "12.5"
            ' gives a MaxDebitAmount of 12.5.
            .MaxDebitAmount = GBasicGBGlobal_definst.GB.StringToDouble(Card.Solde)
            If Trim(ManagementModel.DTicketCode.Value <> "") Then
                ' The stored DTicketCode value is handed to GTicketCodeUsage, and its Code and
                ' Usage fill the debit ticket fields.
                Dim TicketCodeUsage As New GBasic.GTicketCodeUsage("", ManagementModel.DTicketCode.Value)
                .DebitTicketCode.Value = TicketCodeUsage.Code
                .DebitTicketUsage = TicketCodeUsage.Usage
            End If
            .RoundRule = GBasic.GDeclaration.ERoundDoubleMode.ERDFloor
            .MaxQuantity = -1
            .MinQuantity = 1
            .Discountrate = 0
            .MaxDiscountAmount = 0
        End With
        GetSaleParameter = True
    End Function
    ''' <summary>
    ''' Configures and runs a report listing the management models, filtered by the type and company
    ''' passed in as report parameters. The titles and column labels come from message group 6. Each
    ''' formula text is passed through VBtoCR and wrapped in single quotes, so it reaches the report
    ''' as a string literal.
    ''' </summary>
    Public Sub PrintAllManagementModels(ByVal paramCompany As String, ByVal ParamType As String)
        Dim NRapport As String = String.Empty, bLoaded As Boolean
        With New GUI.GReportDoc
            .Reset()
            .ParameterFields(0) = ParamType
            .ParameterFields(1) = paramCompany
            .WindowState = System.Windows.Forms.FormWindowState.Maximized
            .Destination = GUI.GReportViewer.DestinationEnum.crptToWindow
            .WindowTitle = GGlobal.MMessage.FindMessage(6, EReport.ERHobTitle)
            .ReportTitle = GGlobal.MMessage.FindMessage(6, EReport.ERHobTitle)

            .FFormulas(0) = "FRHNow='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(6, EReport.ERHobEdit)) & " " & Now & "'"
            .FFormulas(1) = "FPFCopyRight='" & GBasicGBGlobal_definst.GB.VBtoCR(GGPLApplication_definst.GetCopyright()) & "'"
            .FFormulas(2) = "FDPriceGroup='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(6, EReport.ERHobPriceGroup)) & "'"
            .FFormulas(3) = "FDCreateTicket='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(6, EReport.ERHobCreateTicket)) & "'"
            .FFormulas(4) = "FDLoadTicket='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(6, EReport.ERHobLoadTicket)) & "'"
            .FFormulas(5) = "FDSaleTicket='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(6, EReport.ERHobSaleTicket)) & "'"
            .FFormulas(6) = "FDCMinAmount='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(6, EReport.ERHobCMinAmount)) & "'"
            .FFormulas(7) = "FDRMinAmount='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(6, EReport.ERHobRMinAmount)) & "'"
            .FFormulas(8) = "FEntry='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(6, EReport.ERHobEntry)) & "'"
            .FFormulas(9) = "FNoEntry='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(6, EReport.ERHobNoEntry)) & "'"
            Dim GTextCode As String
            ' Places a blank on the side of the currency code that faces the amount. With
            ' WithBlank set, a code ABC becomes "ABC " when the symbol comes first and " ABC" when
            ' it comes after. Without WithBlank it stays "ABC".
            GTextCode = GBasicGBGlobal_definst.GB.VBtoCR(GDataGDGlobal_definst.GD.MainCurrency.CodeAlpha.Value)
            If GDataGDGlobal_definst.GD.MainCurrency.WithBlank.Value Then
                If GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value Then
                    GTextCode = GTextCode & " "
                Else
                    GTextCode = " " & GTextCode
                End If
            End If
            .FFormulas(10) = "FFormat='" & GDataGDGlobal_definst.GD.MainCurrency.CFormat.VBtoCR & "'"
            .FFormulas(11) = "FCodeAlpha='" + GTextCode + "'"
            .FFormulas(12) = "FSymbolPlace='" & IIf(GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value, "Before", "After") & "'"
            ' The report file name is read from the Report section under the key ManagementModel
            ' and is joined below to G7Path.
            bLoaded = GGlobal.Config.ReadString("Report", "ManagementModel", "", NRapport, False)
            .ReportFileName = GBasicGBGlobal_definst.GB.G7Path & "\" & NRapport
            ' The first Connect uses the GHOI data source. After SubreportToChange names the
            ' Company subreport, Connect is assigned again with the GD data source.
            .Connect = "DSN=" & GGlobal.GHOI.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
            .SubreportToChange = "Company"
            .Connect = "DSN=" & GDataGDGlobal_definst.GD.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
            .Action = 1
        End With
    End Sub
    ''' <summary>
    ''' Always replaces ManagementModels with a new Collection, so the caller gets an empty one when
    ''' the query fails or finds nothing. It returns False in both of those cases. Rows are filtered
    ''' by company and card type, and each row becomes its own GManagementModel.
    ''' </summary>
    Public Function GetAllManagementModel(ByVal companycode As String, _
                                     ByVal CardType As Byte, _
                                     ByRef ManagementModels As Collection) As Boolean
        'Retourne tous les paramétrages de structure liés à la société companycode.
        Dim SQLQuery As String, myResult As GBasic.GMDBResultSet, NumRecord As Integer
        Dim newManagementModel As New GManagementModel
        ManagementModels = New Collection
        SQLQuery = "SELECT CompanyCode,CardType,Code,Label,InsertDate,UpdateDate"
        SQLQuery = SQLQuery & " FROM ManagementModel"
        SQLQuery = SQLQuery & " WHERE CompanyCode" & GBasic.GBString.VBtoSQLEgal(companycode)
        SQLQuery = SQLQuery & " AND CardType=" & CardType

        GetAllManagementModel = GGlobal.MDB.ExecuteQueryWithResult(SQLQuery, myResult, NumRecord)
        If GetAllManagementModel And NumRecord > 0 Then
            While Not myResult.EOF
                InitManagementModel(myResult, newManagementModel)
                ManagementModels.Add(newManagementModel)

                ' A fresh object is needed after each Add because the Collection keeps references.
                ' Reusing one object would leave every entry showing the last row.
                newManagementModel = New GManagementModel
                myResult.MoveNext()
            End While
        Else
            GetAllManagementModel = False
        End If
        myResult.Close()
    End Function

End Class
