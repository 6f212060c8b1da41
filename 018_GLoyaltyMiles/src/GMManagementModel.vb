' Stores, loads and prints loyalty management models, and works out the miles credit and
' free-ticket debit a model grants on a sale. Each model is a ManagementModel row with child
' ContractPriceGroup rows, and each of those owns Miles rows keyed by ticket and calendar period.
' The write methods insert the parent before its children and delete children before the parent,
' while the read methods rebuild the in-memory Credit_PriceGroups and MilesCollection from those
' tables. Public writers take a GCommit flag: when True their work runs between
' MDB.BeginTransaction and MDB.EndTransaction, and when False no transaction call is made. The
' credit path runs GetSaleProductMilesCredit, FindBasicTicketMiles, BasicTicketMiles and FindMiles
' in that order, with -1 meaning no miles found.
Imports GBasic
Imports GBCard
Imports GData
Imports GUI
Imports GBasic.GDeclaration

''' <summary>
''' Has no fields of its own. All state lives in the GManagementModel arguments and in
''' GCardComponent.Error, which every failing method overwrites, so the details left there come from
''' the last method that failed.
''' </summary>
Public Class GMManagementModel

   ''' <summary>
   ''' Returns True only if the transaction start (when GCommit), the parent INSERT and every child
   ''' insert all succeed. The column list and the VALUES list are built in the same order, so a new
   ''' column must go at the same position in both. Text and date fields pass through VBtoSQL or
   ''' DateTimeVBtoSQL, while numeric fields are concatenated directly.
   ''' </summary>
   Public Function AddNew(ByVal ManagementModel As GManagementModel, ByVal GCommit As Boolean) As Boolean
      AddNew = True
      If GCommit Then
         ' When GCommit is False this call is skipped and AddNew keeps its initial True, so the
         ' inserts run at once.
         AddNew = MDB.BeginTransaction()
      End If
      If AddNew Then
         Dim sSqlCom As String

         ' Standard
         sSqlCom = "INSERT INTO ManagementModel (CompanyCode,CardType,Code,Label,InsertDate,UpdateDate,"
         sSqlCom += "Credit_InitialAmount,Credit_BasicPGCompanyCode,Credit_BasicPGCode,"
         sSqlCom += "Debit_MinUse,Debit_MaxUse,Debit_TGroupCompanyCode,Debit_TGroupType,Debit_TGroupCode,"
         sSqlCom += "Debit_TicketCompanyCode,Debit_TicketCode,Debit_TicketMinUnit,Debit_Percent)"
         sSqlCom += " VALUES (" & ManagementModel.CompanyCode.VBtoSQL
         sSqlCom += "," & ManagementModel.CardType
         sSqlCom += "," & ManagementModel.Code.VBtoSQL
         sSqlCom += "," & ManagementModel.Label.VBtoSQL
         sSqlCom += "," & ManagementModel.InsertDate.DateTimeVBtoSQL(MDB.BaseType)
         sSqlCom += "," & ManagementModel.UpdateDate.DateTimeVBtoSQL(MDB.BaseType)
         sSqlCom += "," & CStr(ManagementModel.Credit_InitialAmount)
         sSqlCom += "," & ManagementModel.Credit_BPGCompanyCode.VBtoSQL
         sSqlCom += "," & ManagementModel.Credit_BPGCode.VBtoSQL
         sSqlCom += "," & ManagementModel.Debit_MinUse
         sSqlCom += "," & ManagementModel.Debit_MaxUse
         sSqlCom += "," & ManagementModel.Debit_TGroupCompanyCode.VBtoSQL
         sSqlCom += "," & ManagementModel.Debit_TGroupType.VBtoSQL
         sSqlCom += "," & ManagementModel.Debit_TGroupCode.VBtoSQL
         sSqlCom += "," & ManagementModel.Debit_TicketCompanyCode.VBtoSQL
         sSqlCom += "," & ManagementModel.Debit_TicketCode.VBtoSQL
         sSqlCom += "," & ManagementModel.Debit_TicketMinUnit
         sSqlCom += "," & ManagementModel.Debit_Percent
         sSqlCom += ")"
         ' Child ContractPriceGroup and Miles rows are written from the in-memory
         ' Credit_PriceGroups only after the parent insert succeeds.
         AddNew = MDB.ExecuteQuery(sSqlCom)
         If AddNew Then
            ' Pour tous les profils remise associés
            AddNew = AddAllContractPriceGroup(ManagementModel)
         End If
      End If

      ' AddAllContractPriceGroup records its own error first, and this block then overwrites it,
      ' so after a child failure GCardComponent.Error names AddNewManagementModel rather than the
      ' child method.
      If Not AddNew Then
         GCardComponent.Error.Class = "GMManagementModel"
         GCardComponent.Error.Method = "AddNewManagementModel"
         GCardComponent.Error.Info = ManagementModel.CompanyCode.Value & " " & ManagementModel.Code.Value
      End If

      If GCommit Then
         ' EndTransaction receives the overall result, and it is called even when BeginTransaction
         ' itself returned False.
         MDB.EndTransaction(AddNew)
      End If
   End Function

   ''' <summary>
   ''' Rewrites every non-key column of the row identified by CompanyCode, CardType and Code. Those
   ''' three appear only in the WHERE clause, so Update cannot change them. Child rows are replaced
   ''' as a whole: all Miles and ContractPriceGroup rows of the model are deleted and
   ''' Credit_PriceGroups is inserted again, so that collection must hold the full set, not only the
   ''' changes.
   ''' </summary>
   Public Function Update(ByVal ManagementModel As GManagementModel, ByVal GCommit As Boolean) As Boolean
      Update = True
      If GCommit Then
         Update = MDB.BeginTransaction()
      End If

      ' MAJ Date systeme du jour
      ManagementModel.UpdateDate.Value = Now

      ' UpdateDate on the caller's object has already been set to Now above, even when the
      ' transaction failed to start. InsertDate is left as it is.
      If Update Then
         ' Standard
         Dim sSqlCom As String = "UPDATE ManagementModel SET"
         sSqlCom += " Label=" & ManagementModel.Label.VBtoSQL
         sSqlCom += ",UpdateDate = " & ManagementModel.UpdateDate.DateTimeVBtoSQL(MDB.BaseType)
         sSqlCom += ",Credit_InitialAmount = " & CStr(ManagementModel.Credit_InitialAmount)
         sSqlCom += ",Credit_BasicPGCompanyCode = " & ManagementModel.Credit_BPGCompanyCode.VBtoSQL
         sSqlCom += ",Credit_BasicPGCode = " & ManagementModel.Credit_BPGCode.VBtoSQL
         sSqlCom += ",Debit_MinUse = " & ManagementModel.Debit_MinUse
         sSqlCom += ",Debit_MaxUse = " & ManagementModel.Debit_MaxUse
         sSqlCom += ",Debit_TGroupCompanyCode = " & ManagementModel.Debit_TGroupCompanyCode.VBtoSQL
         sSqlCom += ",Debit_TGroupType = " & ManagementModel.Debit_TGroupType.VBtoSQL
         sSqlCom += ",Debit_TGroupCode = " & ManagementModel.Debit_TGroupCode.VBtoSQL
         sSqlCom += ",Debit_TicketCompanyCode = " & ManagementModel.Debit_TicketCompanyCode.VBtoSQL
         sSqlCom += ",Debit_TicketCode = " & ManagementModel.Debit_TicketCode.VBtoSQL
         sSqlCom += ",Debit_TicketMinUnit = " & ManagementModel.Debit_TicketMinUnit
         sSqlCom += ",Debit_Percent = " & ManagementModel.Debit_Percent
         ' VBtoSQLEgal supplies the comparison together with the value, which is why no "=" is
         ' written before it, unlike in the CardType test.
         sSqlCom += " WHERE CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
         sSqlCom += " AND CardType = " & ManagementModel.CardType
         sSqlCom += " AND Code" & ManagementModel.Code.VBtoSQLEgal
         Update = MDB.ExecuteQuery(sSqlCom)

         ' Pour tous les profils remise associés
         If Update Then
            ' On efface tout et on reinsere
            Update = DeleteAllContractPriceGroup(ManagementModel)
         End If
         If Update Then
            Update = AddAllContractPriceGroup(ManagementModel)
         End If
      End If

      If Not Update Then
         GCardComponent.Error.Class = "GMManagementModel"
         GCardComponent.Error.Method = "UpdateManagementModel"
         GCardComponent.Error.Info = ManagementModel.CompanyCode.Value & " " & ManagementModel.Code.Value
      End If

      If GCommit Then
         MDB.EndTransaction(Update)
      End If
   End Function

   ''' <summary>
   ''' Removes the child rows before the parent row. If the child delete fails, the parent DELETE is
   ''' still built but is not run, and the result is False.
   ''' </summary>
   Public Function Delete(ByVal ManagementModel As GManagementModel, ByVal GCommit As Boolean) As Boolean
      Delete = True
      If GCommit Then
         Delete = MDB.BeginTransaction()
      End If
      If Delete Then
         Delete = DeleteAllContractPriceGroup(ManagementModel)
      End If

      Dim sSqlCom As String = " DELETE FROM ManagementModel "
      sSqlCom += " WHERE CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
      sSqlCom += " AND CardType = " & ManagementModel.CardType
      sSqlCom += " AND Code" & ManagementModel.Code.VBtoSQLEgal
      If Delete Then
         Delete = MDB.ExecuteQuery(sSqlCom)
      End If

      If Not Delete Then
         GCardComponent.Error.Class = "GMManagementModel"
         GCardComponent.Error.Method = "DeleteManagementModel"
         GCardComponent.Error.Info = ManagementModel.CompanyCode.Value & " " & ManagementModel.Code.Value
      End If

      If GCommit Then
         MDB.EndTransaction(Delete)
      End If
   End Function

   ''' <summary>
   ''' Succeeds only when the query returns exactly one row; zero or several rows both give False
   ''' and an error naming the company and code. The ByRef ManagementModel is replaced by a new
   ''' object only on success, so on failure the caller keeps its previous reference. The result set
   ''' is closed before the child groups are loaded. A failure while loading them also makes the
   ''' find return False, although the new object has already been assigned to the caller.
   ''' </summary>
   Public Function FindManagementModel(ByVal CompanyCode As GBString, ByVal CardType As Byte, ByVal Code As GBString, ByRef ManagementModel As GManagementModel) As Boolean
      Dim myResult As GMDBResultSet = Nothing
      Dim iNbr As Integer
      Dim sSqlCom As String = "SELECT CompanyCode,CardType,Code,Label,InsertDate,UpdateDate,"
      sSqlCom += "Credit_InitialAmount,Credit_BasicPGCompanyCode,Credit_BasicPGCode,"
      sSqlCom += "Debit_MinUse,Debit_MaxUse,Debit_TGroupCompanyCode,Debit_TGroupType,Debit_TGroupCode,"
      sSqlCom += "Debit_TicketCompanyCode,Debit_TicketCode,Debit_TicketMinUnit,Debit_Percent"
      sSqlCom += " FROM ManagementModel"
      sSqlCom += " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
      sSqlCom += " AND CardType=" & CardType
      sSqlCom += " AND Code" & Code.VBtoSQLEgal
      FindManagementModel = MDB.ExecuteQueryWithResult(sSqlCom, myResult, iNbr)
      If FindManagementModel And iNbr = 1 Then
         ' InitManagementModel fills the fresh object from the single current row.
         ManagementModel = New GManagementModel
         InitManagementModel(myResult, ManagementModel)
      Else
         FindManagementModel = False
         GCardComponent.Error.Class = "GMManagementModel"
         GCardComponent.Error.Method = "FindManagementModel"
         GCardComponent.Error.Info = CompanyCode.Value & " " & Code.Value
      End If
      If Not myResult Is Nothing Then
         myResult.Close()
      End If

      If FindManagementModel Then
         ' Lecture de tous les groupes de tarifs remises associés
         FindManagementModel = GetAllContractPriceGroup(ManagementModel)
      End If
   End Function

   ''' <summary>
   ''' Copies the current row into an existing object without moving the cursor, so callers advance
   ''' with MoveNext. CByte and CShort throw an OverflowException when a column is outside the Byte
   ''' or Short range, for example a Debit_Percent of 40000. Such a row then ends the read with an
   ''' exception instead of a False result.
   ''' </summary>
   Private Sub InitManagementModel(ByVal myResult As GMDBResultSet, ByRef ManagementModel As GManagementModel)
      ManagementModel.CompanyCode.SQLToVB(myResult.rdoColumns("CompanyCode").Value)
      ManagementModel.CardType = CByte(myResult.rdoColumns("CardType").Value)
      ManagementModel.Code.SQLToVB(myResult.rdoColumns("Code").Value)
      ManagementModel.Label.SQLToVB(myResult.rdoColumns("Label").Value)
      ManagementModel.InsertDate.SQLToVB(myResult.rdoColumns("InsertDate").Value)
      ManagementModel.UpdateDate.SQLToVB(myResult.rdoColumns("UpdateDate").Value)

      ManagementModel.Credit_InitialAmount = CShort(myResult.rdoColumns("Credit_InitialAmount").Value)
      ManagementModel.Credit_BPGCompanyCode.SQLToVB(myResult.rdoColumns("Credit_BasicPGCompanyCode").Value)
      ManagementModel.Credit_BPGCode.SQLToVB(myResult.rdoColumns("Credit_BasicPGCode").Value)

      ManagementModel.Debit_MinUse = CShort(myResult.rdoColumns("Debit_MinUse").Value)
      ManagementModel.Debit_MaxUse = CShort(myResult.rdoColumns("Debit_MaxUse").Value)
      ManagementModel.Debit_TGroupCompanyCode.SQLToVB(myResult.rdoColumns("Debit_TGroupCompanyCode").Value)
      ManagementModel.Debit_TGroupType.SQLToVB(myResult.rdoColumns("Debit_TGroupType").Value)
      ManagementModel.Debit_TGroupCode.SQLToVB(myResult.rdoColumns("Debit_TGroupCode").Value)
      ManagementModel.Debit_TicketCompanyCode.SQLToVB(myResult.rdoColumns("Debit_TicketCompanyCode").Value)
      ManagementModel.Debit_TicketCode.SQLToVB(myResult.rdoColumns("Debit_TicketCode").Value)
      ManagementModel.Debit_TicketMinUnit = CShort(myResult.rdoColumns("Debit_TicketMinUnit").Value)
      ManagementModel.Debit_Percent = CShort(myResult.rdoColumns("Debit_Percent").Value)
   End Sub

   ''' <summary>
   ''' Returns True for every model and card, and reads neither argument.
   ''' </summary>
   Public Function IsEnabled(ByVal ManagementModel As GManagementModel, ByVal Card As GType) As Boolean
      IsEnabled = True
   End Function

   ''' <summary>
   ''' Sets up a report of management models. Header labels come from message group 1, entries 0 to
   ''' 13, and each is passed through GB.VBtoCR and wrapped as a Name='text' formula string. The
   ''' report file comes from the Report/ManagementModel configuration entry, under GB.G7Path.
   ''' Action is assigned last, after every formula, the file name and the connection strings are in
   ''' place.
   ''' </summary>
   Public Sub PrintAllManagementModels(ByVal paramCompany As String, ByVal ParamType As String)
      Dim REReport As GReportDoc = New GReportDoc
      REReport.Reset()
      REReport.WindowState = System.Windows.Forms.FormWindowState.Maximized
      REReport.Destination = GReportViewer.DestinationEnum.crptToWindow
      REReport.WindowTitle = GGlobal.GLMiles.GetCardTypeName
      REReport.ReportTitle = GGlobal.GLMiles.GetCardTypeName

      ' This formula alone adds the current date and time after the message text, separated by a
      ' space and formatted by the current culture.
      REReport.FFormulas(EReport.EREdit) = "FRHNow='" & GB.VBtoCR(MMessage.FindMessage(1, 0)) & " " & Now & "'"
      REReport.FFormulas(EReport.ERFGH1Privilege) = "FGH1Privilege='" & GB.VBtoCR(MMessage.FindMessage(1, 1)) & "'"
      REReport.FFormulas(EReport.ERFGH2PriceGrp) = "FGH2PriceGrp='" & GB.VBtoCR(MMessage.FindMessage(1, 2)) & "'"
      REReport.FFormulas(EReport.ERFGH3Ticket) = "FGH3Ticket='" & GB.VBtoCR(MMessage.FindMessage(1, 3)) & "'"
      REReport.FFormulas(EReport.ERFGH3Miles) = "FGH3Miles='" & GB.VBtoCR(MMessage.FindMessage(1, 4)) & "'"
      REReport.FFormulas(EReport.ERFGH3MoreMiles) = "FGH3MoreMiles='" & GB.VBtoCR(MMessage.FindMessage(1, 5)) & "'"
      REReport.FFormulas(EReport.ERFGH1InitialCredit) = "FGH1InitialCredit='" & GB.VBtoCR(MMessage.FindMessage(1, 6)) & "'"
      REReport.FFormulas(EReport.ERFGH1DebitMin) = "FGH1DebitMin='" & GB.VBtoCR(MMessage.FindMessage(1, 7)) & "'"
      REReport.FFormulas(EReport.ERFGH1DebitMax) = "FGH1DebitMax='" & GB.VBtoCR(MMessage.FindMessage(1, 8)) & "'"
      REReport.FFormulas(EReport.ERFGH1DebitGroup) = "FGH1DebitGroup='" & GB.VBtoCR(MMessage.FindMessage(1, 9)) & "'"
      REReport.FFormulas(EReport.ERFGH1DebitTicket) = "FGH1DebitTicket='" & GB.VBtoCR(MMessage.FindMessage(1, 10)) & "'"
      REReport.FFormulas(EReport.ERNoLimit) = "NoLimit='" & GB.VBtoCR(MMessage.FindMessage(1, 11)) & "'"
      REReport.FFormulas(EReport.ERFGH3Period) = "FGH3Period='" & GB.VBtoCR(MMessage.FindMessage(1, 12)) & "'"
      REReport.FFormulas(EReport.ERFGH3Period) = "FGH3Period='" & GB.VBtoCR(MMessage.FindMessage(1, 13)) & "'"

      Dim sReportName As String = String.Empty
      ' When the configuration entry is missing, the empty default leaves ReportFileName as the
      ' G7Path folder followed by a backslash.
      Config.ReadString("Report", "ManagementModel", "", sReportName, False)
      REReport.ReportFileName = GB.G7Path & "\" & sReportName
      ' The main report connects to the DSN from GGlobal.GLMiles, while the four sub-reports below
      ' use GD.DSN. All five use the same user name and password.
      REReport.Connect = "DSN=" & GGlobal.GLMiles.DSN & ";UID=" & GB.UserName & ";PWD=" & GB.Password & ";"

      ' Each sub-report is named through SubreportToChange before its Connect is assigned, so each
      ' pair must stay in this order.
      REReport.SubreportToChange = "Company"
      REReport.Connect = "DSN=" & GD.DSN & ";UID=" & GB.UserName & ";PWD=" & GB.Password & ";"
      REReport.SubreportToChange = "PriceGroup"
      REReport.Connect = "DSN=" & GD.DSN & ";UID=" & GB.UserName & ";PWD=" & GB.Password & ";"
      REReport.SubreportToChange = "PrivilegePriceGroup"
      REReport.Connect = "DSN=" & GD.DSN & ";UID=" & GB.UserName & ";PWD=" & GB.Password & ";"
      REReport.SubreportToChange = "DebitGroup"
      REReport.Connect = "DSN=" & GD.DSN & ";UID=" & GB.UserName & ";PWD=" & GB.Password & ";"

      REReport.Action = 1
   End Sub

   ''' <summary>
   ''' Appends one new GManagementModel per row to the caller's collection without clearing it
   ''' first. A fresh object is created after each Add because Collection.Add stores the reference,
   ''' and reusing one object would leave every entry pointing at the last row. An empty result
   ''' counts as a failure, with an error naming only the company.
   ''' </summary>
   Public Function GetAllManagementModel(ByVal CompanyCode As GBString, ByVal CardType As Byte, ByRef ManagementModels As Collection) As Boolean
      Dim myResult As GMDBResultSet = Nothing
      Dim iNbr As Integer
      Dim sSqlCom As String = "SELECT CompanyCode,CardType,Code,Label,InsertDate,UpdateDate,"
      sSqlCom += "Credit_InitialAmount,Credit_BasicPGCompanyCode,Credit_BasicPGCode,"
      sSqlCom += "Debit_MinUse,Debit_MaxUse,Debit_TGroupCompanyCode,Debit_TGroupType,Debit_TGroupCode,"
      sSqlCom += "Debit_TicketCompanyCode,Debit_TicketCode,Debit_TicketMinUnit,Debit_Percent"
      sSqlCom += " FROM ManagementModel"
      sSqlCom += " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
      sSqlCom += " AND CardType=" & CardType
      GetAllManagementModel = MDB.ExecuteQueryWithResult(sSqlCom, myResult, iNbr)
      If GetAllManagementModel And iNbr > 0 Then
         Dim ManagementModel As New GManagementModel
         While Not myResult.EOF
            InitManagementModel(myResult, ManagementModel)
            ManagementModels.Add(ManagementModel)
            ManagementModel = New GManagementModel
            myResult.MoveNext()
         End While
      Else
         GetAllManagementModel = False
         GCardComponent.Error.Class = "GMManagementModel"
         GCardComponent.Error.Method = "GetAllManagementModel"
         GCardComponent.Error.Info = CompanyCode.Value
      End If
      If Not myResult Is Nothing Then
         myResult.Close()
      End If

      ' Lecture de tous les groupes de tarifs remises associés
      For Each ManagementModel As GManagementModel In ManagementModels
         ' Child groups are loaded for every entry in ManagementModels, including entries that
         ' were there before this call. The loop stops at the first model whose groups fail to
         ' load.
         GetAllManagementModel = GetAllContractPriceGroup(ManagementModel)
         If Not GetAllManagementModel Then
            Exit For
         End If
      Next ManagementModel
   End Function

   ''' <summary>
   ''' Sets each sold product's Credit to the miles of its price group and ticket, multiplied by the
   ''' quantity, and negates it for cancellations. For example, 50 miles and a quantity of 3 give
   ''' 150, and the same line with Type ESPTCancel ends at -150. Products with zero or negative
   ''' quantity, or whose lookup fails, keep their previous Credit, but a cancellation still flips
   ''' its sign. The method returns True in every case and does not read Card.
   ''' </summary>
   Public Function GetCreditParameter(ByVal ManagementModel As GManagementModel, ByVal Card As GCardCard, ByVal CreditParam As GCreditParameter) As Boolean
      If CreditParam.SoldProducts IsNot Nothing AndAlso CreditParam.SoldProducts.Count > 0 Then
         ' verification validite produits et categorie client
         For Each SoldProduct As GSoldProduct In CreditParam.SoldProducts
            ' recherche credit du produit
            Dim Credit As Integer = -1
            If SoldProduct.Quantity > 0 AndAlso GetSaleProductMilesCredit(ManagementModel, SoldProduct, Credit) Then
               ' CType to Int16 throws an OverflowException when the product exceeds 32767, for
               ' example 2000 miles times a quantity of 20.
               SoldProduct.Credit = CType(Credit * Math.Abs(SoldProduct.Quantity), Int16)
            End If
            If SoldProduct.Type = ESoldProductType.ESPTCancel Then
               SoldProduct.Credit = CShort(SoldProduct.Credit * -1)
            End If
         Next SoldProduct
      End If
      Return True
   End Function

   ''' <summary>
   ''' Works out how many debit units a card may spend on the payment and stores them, together with
   ''' the debit ticket fields, in DebitParam. It sums the amount of eligible products, prices the
   ''' model's debit ticket in DebitParam's price group at the validity date, and divides the amount
   ''' by that price, within Debit_MinUse and Debit_MaxUse. It always returns True, and an
   ''' ineligible case shows up as DebitUnit = 0.
   ''' </summary>
   Public Function GetDebitParameterBeforePayment(ByVal ManagementModel As GManagementModel, ByVal Card As GCardCard, ByVal DebitParam As GDebitParameter) As Boolean
      ' Calcul du montant restant a payer (en EUR)
      Dim AmountToPay As Double = 0
      If DebitParam.SoldProducts IsNot Nothing AndAlso DebitParam.SoldProducts.Count > 0 Then
         Dim DebitGroup As GGroup = Nothing
         ' Products are filtered by a debit group only when all three group codes are filled and
         ' GD.FindGroup succeeds. Otherwise DebitGroup stays Nothing and every product counts.
         If Not String.IsNullOrEmpty(ManagementModel.Debit_TGroupCompanyCode.Value) AndAlso Not String.IsNullOrEmpty(ManagementModel.Debit_TGroupType.Value) AndAlso Not String.IsNullOrEmpty(ManagementModel.Debit_TGroupCode.Value) Then
            DebitGroup = New GGroup
            If Not GD.FindGroup(ManagementModel.Debit_TGroupCompanyCode, ManagementModel.Debit_TGroupType, ManagementModel.Debit_TGroupCode, DebitGroup) Then
               DebitGroup = Nothing
            End If
         End If
         ' A Debit_Percent of zero or below means the full amount. For example, 50 gives dPercent
         ' 0.5, so a sale of 30.00 adds 15.00 to AmountToPay.
         Dim dPercent As Double = 1
         If ManagementModel.Debit_Percent > 0 Then
            dPercent = ManagementModel.Debit_Percent / 100
         End If
         For Each SoldProduct As GSoldProduct In DebitParam.SoldProducts
            Dim bValid As Boolean = True

            If DebitGroup Is Nothing Then
               bValid = True
            Else
               ' Recherche SoldProduct dans DebitGroup
               Dim LinkTicket As GTicket = New GTicket
               LinkTicket.CompanyCode.Value = SoldProduct.TicketCompanyCode.Value
               LinkTicket.Code.Value = SoldProduct.TicketCode.Value
               LinkTicket.MinUnit = SoldProduct.TicketMinUnit
               bValid = DebitGroup.FindLinkTicket(LinkTicket)
            End If

            If bValid Then
               Dim Amount As Double = SoldProduct.Amount.Value * dPercent
               ' Math.Abs makes the sign of the stored amount irrelevant, so the type alone
               ' decides whether the amount is added or subtracted. Types other than sale and
               ' cancel pass the filter but change nothing.
               If SoldProduct.Type = ESoldProductType.ESPTSale Then
                  AmountToPay += Math.Abs(Amount)
               ElseIf SoldProduct.Type = ESoldProductType.ESPTCancel Then
                  AmountToPay -= Math.Abs(Amount)
               End If
            End If
         Next SoldProduct
      End If

      Dim bDebitValid As Boolean = False
      ' Calcul du nombre de billets gratuits
      Dim PriceGroup As GPriceGroup = GDataProxy.GetPriceGroup(DebitParam.PriceGroupCompanyCode, DebitParam.PriceGroupCode)
      Dim Ticket As GTicket = GDataProxy.GetTicket(ManagementModel.Debit_TicketCompanyCode, ManagementModel.Debit_TicketCode, ManagementModel.Debit_TicketMinUnit)

      ' Calcul de la date de validite
      Dim dtValidityDate As GBDate = New GBDate(DebitParam.StartValidityDate.Value)
      ' When the validity date is today, the current time of day is added, so the price lookup
      ' sees the purchase moment. Other dates keep the time carried by StartValidityDate.
      If DebitParam.StartValidityDate.IsToday Then
         ' Achat en temps réel
         dtValidityDate.Value = dtValidityDate.Value.Add(Date.Now.TimeOfDay)
      End If

      Dim DebitTicketPrice As GBDouble = New GBDouble
      Dim DebitTicketPriceHT As GBDouble = New GBDouble
      If PriceGroup IsNot Nothing AndAlso Ticket IsNot Nothing Then
         ' The linked-ticket price is tried first, and because of OrElse, FindPriceWithDate runs
         ' only when that fails. If either proxy returned Nothing, no price is looked up and no
         ' units are granted.
         If PriceGroup.FindPriceWithDateWithLinkTicket(Ticket, ManagementModel.Debit_TicketMinUnit, GD.MainCurrency.Code, dtValidityDate, DebitTicketPrice, DebitTicketPriceHT) OrElse _
            PriceGroup.FindPriceWithDate(Ticket, ManagementModel.Debit_TicketMinUnit, GD.MainCurrency.Code, dtValidityDate, DebitTicketPrice, False) Then
            bDebitValid = True
         End If
      End If

      DebitParam.DebitTicketCode.Value = ManagementModel.Debit_TicketCode.Value
      DebitParam.DebitTicketCompanyCode.Value = ManagementModel.Debit_TicketCompanyCode.Value
      DebitParam.DebitTicketMinUnit = ManagementModel.Debit_TicketMinUnit
      DebitParam.DebitTicketUsage = ManagementModel.Debit_TicketMinUnit
      ' Units are granted only when a price was found, that price is negative, and CreditUnit is
      ' positive and at least Debit_MinUse. For example, AmountToPay 45.00 and a price of -10.00
      ' give 45 / -10 = -4.5, truncated to -4, absolute value 4. Debit_MaxUse 3 caps this at 3,
      ' while Debit_MaxUse 0 leaves 4.
      If bDebitValid AndAlso DebitTicketPrice.Value < 0 AndAlso DebitParam.CreditUnit > 0 AndAlso DebitParam.CreditUnit >= ManagementModel.Debit_MinUse Then
         Dim DebitUnit As Integer = CInt(Math.Abs(Math.Truncate(AmountToPay / DebitTicketPrice.Value)))
         If ManagementModel.Debit_MaxUse <> 0 Then
            DebitUnit = Math.Min(DebitUnit, CInt(ManagementModel.Debit_MaxUse))
         End If
         DebitParam.DebitUnit = DebitUnit
      Else
         DebitParam.DebitUnit = 0
      End If

      Return True
   End Function

   ''' <summary>
   ''' Copies only CompanyCode, Code and Exclusive; the Contract_* columns selected by the caller
   ''' are not stored.
   ''' </summary>
   Private Sub InitContractPriceGroup(ByVal myResult As GMDBResultSet, ByRef ContractPriceGroup As GContractPriceGroup)
      ContractPriceGroup.CompanyCode.SQLToVB(myResult.rdoColumns("CompanyCode").Value)
      ContractPriceGroup.Code.SQLToVB(myResult.rdoColumns("Code").Value)
      ContractPriceGroup.Exclusive.SQLToVB(myResult.rdoColumns("Exclusive").Value)
   End Sub

   ''' <summary>
   ''' Reloads Credit_PriceGroups from the model's ContractPriceGroup rows, ordered by Code, each
   ''' with its Miles. The collection is cleared only when the query succeeds, so a failed query
   ''' leaves the previous content. Groups are keyed by Code.Value, so two rows with the same Code
   ''' but different CompanyCode make Collection.Add throw an ArgumentException. When a group's
   ''' miles fail to load, the loop stops before adding that group, which leaves a partial
   ''' collection and a False result.
   ''' </summary>
   Private Function GetAllContractPriceGroup(ByVal ManagementModel As GManagementModel) As Boolean
      Dim myResult As GMDBResultSet = Nothing
      Dim sSqlCom As String = "SELECT Contract_CompanyCode,Contract_CardType,Contract_Code,CompanyCode,Code,Exclusive"
      sSqlCom += " FROM ContractPriceGroup"
      sSqlCom += " WHERE Contract_CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
      sSqlCom += " AND Contract_CardType=" & ManagementModel.CardType
      sSqlCom += " AND Contract_Code" & ManagementModel.Code.VBtoSQLEgal
      sSqlCom += " ORDER BY Code"
      GetAllContractPriceGroup = MDB.ExecuteQueryWithResultNoNbr(sSqlCom, myResult)
      If GetAllContractPriceGroup Then
         ManagementModel.Credit_PriceGroups.Clear()
         While Not myResult.EOF
            Dim ContractPriceGroup As New GContractPriceGroup
            InitContractPriceGroup(myResult, ContractPriceGroup)

            ' Liste des Miles
            GetAllContractPriceGroup = GetAllMiles(ManagementModel, ContractPriceGroup)
            If Not GetAllContractPriceGroup Then
               Exit While
            End If

            ' The Code key added here is what GetSaleProductMilesCredit tests with Contains and
            ' what BasicTicketMiles reads with Item.
            ManagementModel.Credit_PriceGroups.Add(ContractPriceGroup, ContractPriceGroup.Code.Value)
            myResult.MoveNext()
         End While
      End If
      If Not myResult Is Nothing Then
         myResult.Close()
      End If
   End Function

   ''' <summary>
   ''' For each group in Credit_PriceGroups, inserts its ContractPriceGroup row and then its Miles
   ''' rows, stopping at the first failed statement. An empty collection inserts nothing and returns
   ''' True.
   ''' </summary>
   Private Function AddAllContractPriceGroup(ByVal ManagementModel As GManagementModel) As Boolean
      AddAllContractPriceGroup = True
      Dim sSqlCom As String
      For Each ContractPriceGroup As GContractPriceGroup In ManagementModel.Credit_PriceGroups
         ' Insertion ManagementModel associes
         sSqlCom = "INSERT INTO ContractPriceGroup(Contract_CompanyCode,Contract_CardType,Contract_Code,CompanyCode,Code,Exclusive)"
         sSqlCom += " VALUES (" & ManagementModel.CompanyCode.VBtoSQL
         sSqlCom += "," & ManagementModel.CardType
         sSqlCom += "," & ManagementModel.Code.VBtoSQL
         sSqlCom += "," & ContractPriceGroup.CompanyCode.VBtoSQL
         sSqlCom += "," & ContractPriceGroup.Code.VBtoSQL
         sSqlCom += "," & ContractPriceGroup.Exclusive.VBtoSQL(MDB.BaseType)
         sSqlCom += ")"
         AddAllContractPriceGroup = MDB.ExecuteQuery(sSqlCom)
         If Not AddAllContractPriceGroup Then
            Exit For
         End If

         For Each Miles As GMiles In ContractPriceGroup.MilesCollection
            ' An entry whose Miles and MoreMiles are both below zero, such as -1 and -1, is not
            ' written. -1 is also the value FindBasicTicketMiles treats as no miles.
            If Miles.Miles >= 0 OrElse Miles.MoreMiles >= 0 Then
               sSqlCom = "INSERT INTO Miles(Contract_CompanyCode,Contract_CardType,Contract_Code,"
               sSqlCom += "PG_CompanyCode,PG_Code,Ticket_CompanyCode,Ticket_Code,Ticket_MinUnit,"
               sSqlCom += "Calendar_CompanyCode,Calendar_Type,Calendar_Code,Calendar_PeriodCode,"
               sSqlCom += "Miles,MoreMiles)"
               sSqlCom += " VALUES (" & ManagementModel.CompanyCode.VBtoSQL
               sSqlCom += "," & ManagementModel.CardType
               sSqlCom += "," & ManagementModel.Code.VBtoSQL
               sSqlCom += "," & ContractPriceGroup.CompanyCode.VBtoSQL
               sSqlCom += "," & ContractPriceGroup.Code.VBtoSQL
               sSqlCom += "," & Miles.Ticket_CompanyCode.VBtoSQL
               sSqlCom += "," & Miles.Ticket_Code.VBtoSQL
               sSqlCom += "," & Miles.Ticket_MinUnit
               sSqlCom += "," & Miles.Calendar_CompanyCode.VBtoSQL
               ' Calendar_Type is an enum stored as its Integer value, and InitMiles converts it
               ' back with CType.
               sSqlCom += "," & CInt(Miles.Calendar_Type)
               sSqlCom += "," & Miles.Calendar_Code.VBtoSQL
               sSqlCom += "," & Miles.Calendar_PeriodCode.VBtoSQL
               sSqlCom += "," & Miles.Miles
               sSqlCom += "," & Miles.MoreMiles
               sSqlCom += ")"
               AddAllContractPriceGroup = MDB.ExecuteQuery(sSqlCom)
               ' This Exit For leaves only the inner Miles loop; the check after that loop is what
               ' stops the outer group loop.
               If Not AddAllContractPriceGroup Then
                  Exit For
               End If
            End If
         Next Miles
         If Not AddAllContractPriceGroup Then
            Exit For
         End If
      Next ContractPriceGroup

      If Not AddAllContractPriceGroup Then
         GCardComponent.Error.Class = "GMManagementModel"
         GCardComponent.Error.Method = "AddAllContractPriceGroup"
         GCardComponent.Error.Info = ManagementModel.CompanyCode.Value & " " & ManagementModel.Code.Value
      End If
   End Function

   ''' <summary>
   ''' Deletes the model's Miles rows before its ContractPriceGroup rows, the reverse of the insert
   ''' order in AddAllContractPriceGroup, and skips the second delete if the first fails. Unlike the
   ''' other helpers it records nothing in GCardComponent.Error, so Update and Delete set the error
   ''' themselves.
   ''' </summary>
   Private Function DeleteAllContractPriceGroup(ByVal ManagementModel As GManagementModel) As Boolean
      ' Suppression ManagementModel associes
      Dim sSqlCom As String = "DELETE FROM Miles"
      sSqlCom += " WHERE Contract_CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
      sSqlCom += " AND Contract_CardType=" & ManagementModel.CardType
      sSqlCom += " AND Contract_Code" & ManagementModel.Code.VBtoSQLEgal
      DeleteAllContractPriceGroup = MDB.ExecuteQuery(sSqlCom)
      sSqlCom = "DELETE FROM ContractPriceGroup"
      sSqlCom += " WHERE Contract_CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
      sSqlCom += " AND Contract_CardType=" & ManagementModel.CardType
      sSqlCom += " AND Contract_Code" & ManagementModel.Code.VBtoSQLEgal
      If DeleteAllContractPriceGroup Then
         DeleteAllContractPriceGroup = MDB.ExecuteQuery(sSqlCom)
      End If
   End Function

   ''' <summary>
   ''' The PG_* and Contract_* columns are not copied, because the owning group is given by the
   ''' MilesCollection the object is added to.
   ''' </summary>
   Private Sub InitMiles(ByVal myResult As GMDBResultSet, ByRef Miles As GMiles)
      Miles.Ticket_CompanyCode.SQLToVB(myResult.rdoColumns("Ticket_CompanyCode").Value)
      Miles.Ticket_Code.SQLToVB(myResult.rdoColumns("Ticket_Code").Value)
      Miles.Ticket_MinUnit = CShort(myResult.rdoColumns("Ticket_MinUnit").Value)
      Miles.Calendar_CompanyCode.SQLToVB(myResult.rdoColumns("Calendar_CompanyCode").Value)
      Miles.Calendar_Code.SQLToVB(myResult.rdoColumns("Calendar_Code").Value)
      Miles.Calendar_Type = CType(myResult.rdoColumns("Calendar_Type").Value, GData.GDeclaration.ECalendarType)
      Miles.Calendar_PeriodCode.SQLToVB(myResult.rdoColumns("Calendar_PeriodCode").Value)
      Miles.Miles = CInt(myResult.rdoColumns("Miles").Value)
      Miles.MoreMiles = CInt(myResult.rdoColumns("MoreMiles").Value)
   End Sub

   ''' <summary>
   ''' Loads one contract group's Miles rows into its MilesCollection, ordered by ticket code and
   ''' minimum unit. The collection is cleared only when the query succeeds.
   ''' </summary>
   Private Function GetAllMiles(ByVal ManagementModel As GManagementModel, ByVal ContractPriceGroup As GContractPriceGroup) As Boolean
      Dim myQuery As GMDBResultSet = Nothing
      Dim sSqlCom As String = "SELECT Contract_CompanyCode,Contract_CardType,Contract_Code,"
      sSqlCom += "PG_CompanyCode,PG_Code,Ticket_CompanyCode,Ticket_Code,Ticket_MinUnit,"
      sSqlCom += "Calendar_CompanyCode,Calendar_Type,Calendar_Code,Calendar_PeriodCode,"
      sSqlCom += "Miles,MoreMiles"
      sSqlCom += " FROM Miles"
      sSqlCom += " WHERE Contract_CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
      sSqlCom += " AND Contract_CardType=" & ManagementModel.CardType
      sSqlCom += " AND Contract_Code" & ManagementModel.Code.VBtoSQLEgal
      sSqlCom += " AND PG_CompanyCode " & ContractPriceGroup.CompanyCode.VBtoSQLEgal
      sSqlCom += " AND PG_Code " & ContractPriceGroup.Code.VBtoSQLEgal
      sSqlCom += " ORDER BY Ticket_Code,Ticket_MinUnit"
      GetAllMiles = MDB.ExecuteQueryWithResultNoNbr(sSqlCom, myQuery)
      If GetAllMiles Then
         ContractPriceGroup.MilesCollection.Clear()
         While Not myQuery.EOF
            Dim Miles As New GMiles
            InitMiles(myQuery, Miles)

            ' The key joins ticket company, ticket code, minimum unit and period code with
            ' hyphens, so C1, T5, 2 and P1 give "C1-T5-2-P1"; Trim removes the leading space that
            ' Str adds to a positive number. Rows that share these four values but differ in
            ' calendar company, type or code get the same key, and Collection.Add then throws an
            ' ArgumentException.
            ContractPriceGroup.MilesCollection.Add( _
               Miles, _
               Trim(Miles.Ticket_CompanyCode.Value) & "-" & Trim(Miles.Ticket_Code.Value) & "-" & Trim(Str(Miles.Ticket_MinUnit)) & "-" & Trim(Miles.Calendar_PeriodCode.Value) _
            )

            myQuery.MoveNext()
         End While
      End If
      If Not myQuery Is Nothing Then
         myQuery.Close()
      End If
   End Function

   ''' <summary>
   ''' Finds the miles a sold product earns through a chain of lookups, each run only if the one
   ''' before succeeded. The product's price group code must be a key of Credit_PriceGroups, its
   ''' price group and ticket must be found through GD, and FindBasicTicketMiles must succeed. On
   ''' any failure miles stays -1 and the result is False.
   ''' </summary>
   Private Function GetSaleProductMilesCredit(ByVal ManagementModel As GManagementModel, ByVal saleProduct As GSoldProduct, ByRef miles As Integer) As Boolean
      miles = -1

      Dim bOk As Boolean = False
      ' Membership is tested by price group code alone; the price group company code is used only
      ' in the GD lookup below.
      If ManagementModel.Credit_PriceGroups IsNot Nothing AndAlso ManagementModel.Credit_PriceGroups.Contains(saleProduct.PriceGroupCode.Value) Then
         ' recherche remise figidelite
         Dim PriceGroup As GPriceGroup = New GPriceGroup
         bOk = GD.FindPriceGroup(saleProduct.PriceGroupCompanyCode, saleProduct.PriceGroupCode, PriceGroup)

         ' recherche ticket
         Dim Ticket As GTicket = New GTicket
         If bOk Then
            bOk = GD.FindTicket(saleProduct.TicketCompanyCode, saleProduct.TicketCode, saleProduct.TicketMinUnit, Ticket)
         End If

         ' recherche du nombre de miles et du delais de garantie
         Dim iMiles As Integer = -1
         If bOk Then
            bOk = FindBasicTicketMiles(ManagementModel, PriceGroup, saleProduct.TicketCompanyCode, saleProduct.TicketCode, saleProduct.TicketMinUnit, saleProduct.TicketUsage, saleProduct.TicketVariableManualUnit, saleProduct.ValidityStartDate, iMiles)
         End If

         If bOk Then
            miles = iMiles
         End If
      End If

      Return bOk
   End Function

   ''' <summary>
   ''' Picks the price group to read miles from, fetches the base Miles and MoreMiles for the
   ''' validity date, and scales them by the units sold. A price group with both Group codes set,
   ''' whose group does not link this ticket and minimum unit, is replaced by the model's Credit_BPG
   ''' price group. A group without those codes is used as given.
   ''' </summary>
   Private Function FindBasicTicketMiles(ByVal ManagementModel As GManagementModel, ByVal PriceGroup As GPriceGroup, ByVal Ticket_CompanyCode As GBString, ByVal Ticket_Code As GBString, ByVal NbMinUnit As Short, ByVal NbUnit As Short, ByVal VariableManualUnit As Short, ByVal DateValidity As GBDate, ByRef M As Integer) As Boolean
      M = -1

      FindBasicTicketMiles = True

      ' Si le ticket n'est pas dans la remise utililisée, il a le tarif du groupe de tarif de base
      Dim PG As GPriceGroup = PriceGroup
      If Not String.IsNullOrEmpty(PriceGroup.Group_CompanyCode.Value) AndAlso Not String.IsNullOrEmpty(PriceGroup.Group_Code.Value) AndAlso Not PriceGroup.IsLinkTicketGroup(Ticket_Code, NbMinUnit) Then
         PG = New GPriceGroup
         FindBasicTicketMiles = GD.FindPriceGroup(ManagementModel.Credit_BPGCompanyCode, ManagementModel.Credit_BPGCode, PG)
      End If

      ' Recherche des Miles de base a partir du groupe de tarifs
      Dim BasicTicket_Miles As Integer = 0
      Dim BasicTicket_MoreMiles As Integer = 0
      If FindBasicTicketMiles Then
         FindBasicTicketMiles = BasicTicketMiles(ManagementModel, PG, Ticket_CompanyCode, Ticket_Code, NbMinUnit, DateValidity, BasicTicket_Miles, BasicTicket_MoreMiles)
      End If

      If FindBasicTicketMiles Then
         FindBasicTicketMiles = (BasicTicket_Miles <> -1)
      End If

      If FindBasicTicketMiles Then
         ' Take base Miles 100, MoreMiles 20 and a minimum of 2 units. Selling 2 units gives 100,
         ' or 300 with VariableManualUnit 3. Selling 5 units gives 100 + 3 × 20 = 160, and with
         ' MoreMiles -1 the same 5 units give 100.
         If NbUnit = NbMinUnit Then
            If VariableManualUnit = 0 Then
               M = BasicTicket_Miles
            Else
               M = BasicTicket_Miles * VariableManualUnit
            End If
         ElseIf NbUnit > NbMinUnit Then
            If BasicTicket_MoreMiles = -1 Then
               M = BasicTicket_Miles
            Else
               M = BasicTicket_Miles + CShort(NbUnit - NbMinUnit) * BasicTicket_MoreMiles
            End If
         Else
            ' Fewer units than the minimum earn no miles. M stays -1 here and the lookup counts
            ' as failed.
            M = -1
            FindBasicTicketMiles = False
         End If
      End If

      If Not FindBasicTicketMiles Then
         GCardComponent.Error.Class = "GMManagementModel"
         GCardComponent.Error.Method = "FindBasicTicketMiles"
         ' The info string names the price group passed in, not the Credit_BPG group that may have
         ' replaced it above.
         GCardComponent.Error.Info = ManagementModel.CompanyCode.Value & " " & ManagementModel.Code.Value & " " & PriceGroup.CompanyCode.Value & " " & PriceGroup.Code.Value & " " & Ticket_Code.Value & " " & CStr(NbMinUnit)
      End If
   End Function

   ''' <summary>
   ''' Looks up the Miles row first through the period type that PriceGroup.FindPeriodType returns
   ''' for the date. If that fails, it looks through the calendar of the price group, provided that
   ''' calendar has a period type code. Both outputs start at -1, so they stay -1 when nothing is
   ''' found.
   ''' </summary>
   Private Function BasicTicketMiles(ByVal ManagementModel As GManagementModel, ByVal PriceGroup As GPriceGroup, ByVal Ticket_CompanyCode As GBString, ByVal Ticket_Code As GBString, ByVal Ticket_MinUnit As Short, ByVal DateValidity As GBDate, ByRef Miles As Integer, ByRef MoreMiles As Integer) As Boolean
      Miles = -1
      MoreMiles = -1

      ' Recherche du type de periode dans le groupe Tarif selectionné
      Dim PeriodType As GPeriodType = New GPeriodType
      BasicTicketMiles = PriceGroup.FindPeriodType(DateValidity, PeriodType)
      If BasicTicketMiles Then
         ' Recherche du nombre de miles en fonction de la periode, remise, ticket
         BasicTicketMiles = FindMiles(ManagementModel.CompanyCode, CType(ManagementModel.CardType, ETypeCard), ManagementModel.Code, PriceGroup.CompanyCode, PriceGroup.Code, Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit, PeriodType.CompanyCode, PeriodType.Calendar_Code, PeriodType.Calendar_Type, PeriodType.Code, Miles, MoreMiles)
      End If
      If Not BasicTicketMiles Then
         ' pas de type de periode dans le groupe de tarif, on regarde si le calendrier existe
         Dim Calendar As New GCalendar
         BasicTicketMiles = GD.FindCalendar(PriceGroup.Calendar_CompanyCode, PriceGroup.Calendar_Code, PriceGroup.Calendar_Type, Calendar)
         ' A calendar without a PeriodType_Code leaves the result True from FindCalendar while
         ' Miles is still -1. That skips the retry below, and FindBasicTicketMiles then rejects
         ' the -1.
         If BasicTicketMiles AndAlso Not String.IsNullOrEmpty(Calendar.PeriodType_Code.Value) Then
            ' Recherche du nombre de miles en fonction de la periode, remise, ticket
            BasicTicketMiles = FindMiles(ManagementModel.CompanyCode, CType(ManagementModel.CardType, ETypeCard), ManagementModel.Code, PriceGroup.CompanyCode, PriceGroup.Code, Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit, Calendar.CompanyCode, Calendar.Code, Calendar.CType, Calendar.PeriodType_Code, Miles, MoreMiles)
         End If
      End If

      ' When no miles row is found and the linked contract group is not exclusive, the search is
      ' retried once with the model's basic price group. The retry cannot loop, because the basic
      ' group matches Credit_BPG and so fails that test. Item is read after that test, so the
      ' basic group's code need not be a key in Credit_PriceGroups.
      If Not BasicTicketMiles AndAlso (ManagementModel.Credit_BPGCompanyCode.Value <> PriceGroup.CompanyCode.Value OrElse ManagementModel.Credit_BPGCode.Value <> PriceGroup.Code.Value) AndAlso Not CType(ManagementModel.Credit_PriceGroups.Item(PriceGroup.Code.Value), GContractPriceGroup).Exclusive.Value Then
         ' Si le ticket n'est pas dans le groupe associe, il a le tarif de base
         Dim BasicPriceGroup As GPriceGroup = New GPriceGroup
         BasicTicketMiles = GD.FindPriceGroup(ManagementModel.Credit_BPGCompanyCode, ManagementModel.Credit_BPGCode, BasicPriceGroup)
         If BasicTicketMiles Then
            BasicTicketMiles = BasicTicketMiles(ManagementModel, BasicPriceGroup, Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit, DateValidity, Miles, MoreMiles)
         End If
      End If
   End Function

   ''' <summary>
   ''' Reads Miles and MoreMiles from the one row that matches all twelve key columns, with the enum
   ''' arguments sent as Integer values. Zero or several matching rows give False and leave both
   ''' outputs as the caller set them.
   ''' </summary>
   Private Function FindMiles(ByVal Contract_CompanyCode As GBString, ByVal Contract_CardType As ETypeCard, ByVal Contract_Code As GBString, ByVal PriceGroup_CompanyCode As GBString, ByVal PriceGroup_Code As GBString, ByVal Ticket_CompanyCode As GBString, ByVal Ticket_Code As GBString, ByVal Ticket_MinUnit As Short, ByVal Calendar_CompanyCode As GBString, ByVal Calendar_Code As GBString, ByVal Calendar_Type As GData.GDeclaration.ECalendarType, ByVal Calendar_PeriodCode As GBString, ByRef Miles As Integer, ByRef MoreMiles As Integer) As Boolean
      Dim sSqlCom As String = " SELECT Miles,MoreMiles"
      sSqlCom += " FROM Miles"
      sSqlCom += " WHERE Contract_CompanyCode" & Contract_CompanyCode.VBtoSQLEgal
      sSqlCom += " AND Contract_CardType=" & CType(Contract_CardType, Integer)
      sSqlCom += " AND Contract_Code" & Contract_Code.VBtoSQLEgal
      sSqlCom += " ANd PG_CompanyCode" & PriceGroup_CompanyCode.VBtoSQLEgal
      sSqlCom += " AND PG_Code" & PriceGroup_Code.VBtoSQLEgal
      sSqlCom += " AND Ticket_CompanyCode" & Ticket_CompanyCode.VBtoSQLEgal
      sSqlCom += " AND Ticket_Code" & Ticket_Code.VBtoSQLEgal
      sSqlCom += " AND Ticket_MinUnit=" & Ticket_MinUnit
      sSqlCom += " AND Calendar_CompanyCode" & Calendar_CompanyCode.VBtoSQLEgal
      sSqlCom += " AND Calendar_Type=" & CType(Calendar_Type, Integer)
      sSqlCom += " AND Calendar_Code" & Calendar_Code.VBtoSQLEgal
      sSqlCom += " AND Calendar_PeriodCode" & Calendar_PeriodCode.VBtoSQLEgal
      Dim myResult As GMDBResultSet = Nothing
      Dim iNbr As Integer
      FindMiles = MDB.ExecuteQueryWithResult(sSqlCom, myResult, iNbr)
      If FindMiles Then
         FindMiles = iNbr = 1
      End If

      ' The outputs are read before Close, while the single matching row is still current.
      If FindMiles Then
         Miles = CInt(myResult.rdoColumns("Miles").Value)
         MoreMiles = CInt(myResult.rdoColumns("MoreMiles").Value)
      End If

      If myResult IsNot Nothing Then
         myResult.Close()
      End If

      If Not FindMiles Then
         GCardComponent.Error.Class = "GMManagementModel"
         GCardComponent.Error.Method = "FindMiles"
         GCardComponent.Error.Info = Contract_CompanyCode.Value & " " & Contract_Code.Value & " " & PriceGroup_CompanyCode.Value & " " & PriceGroup_Code.Value & " " & Ticket_Code.Value & " " & CStr(Ticket_MinUnit) & " " & Calendar_Code.Value & " " & Calendar_PeriodCode.Value
      End If
   End Function

   ''' <summary>
   ''' Member values are indexes into REReport.FFormulas, as assigned in PrintAllManagementModels.
   ''' </summary>
   Private Enum EReport As Integer
      EREdit = 0
      ERFGH1Privilege = 1
      ERFGH2PriceGrp = 2
      ERFGH3Ticket = 3
      ERFGH3Miles = 4
      ERFGH3MoreMiles = 5
      ERFGH1InitialCredit = 6
      ERFGH1DebitMin = 7
      ERFGH1DebitMax = 8
      ERFGH1DebitGroup = 9
      ERFGH1DebitTicket = 10
      ERNoLimit = 11
      ERFGH3Period = 12
      ERFGHDiscountMax = 13
   End Enum

End Class
