' Stores card groups and the rows keyed to them (enumerated card numbers, cash-desk models and
' cash desks) with SQL built as text, and works out which card group a presented card belongs to
' and whether that group accepts it. Every write method takes GCommit: when True it opens and
' closes its own transaction on MDB, and when False it runs inside the caller's transaction, which
' is how DeleteCardGroup joins its child deletes into one unit. Failures return False and leave
' details in GCI.Error, filled field by field after writes or through GCI.Error.Init in the
' checks. Reads use GetFieldList for the columns and InitCardGroup to copy the single matching row
' into a GCardGroup, so those two must stay in step. IsIntervalValid and IsEnumerationValid
' compare numeric ranges with text card numbers by left-padding both to 32 zeros.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports GBasic
Imports GData
Imports GGCardSystem
Imports GBCard
Imports GTempo
Imports GGCLient

Friend Class GMCardGroup
	
	''' <summary>
	''' Used only by CalcSecret: PP1_SECRET goes to the CRC routine, and the other two fold the CRC
	''' into a fixed band of values.
	''' </summary>
	Private Const PP1_SECRET As Integer = 64636
	Private Const PP2_SECRET As Short = 8913
	Private Const MAX_SECRET As Short = 10000
	
    ''' <summary>
    ''' Error numbers passed to GCI.Error.Init. The last two members take the next implicit values,
    ''' 4 and 5, so inserting a member before them changes the numbers reported.
    ''' </summary>
    Private Enum Error_
        EFindCardGroupWithCard_Valid = 0
        EFindCardGroupWithCard_Date = 1
        EFindCardGroupWithCard_CashDesk = 2
        EFindCardGroupWithCard_CashDeskModel = 3
        EChevauchement
        EInvalidEnumeration
    End Enum
	
    ''' <summary>
    ''' Bit flags for FormatNum that can be combined with Or: FNUM_PZERO pads with '0' instead of a
    ''' space, and FNUM_LSET puts the padding on the right instead of the left.
    ''' </summary>
    Private Enum FormatNumFlags
        FNUM_DEFAULT = 0
        FNUM_PZERO = 1
        FNUM_LSET = 2
    End Enum

    ''' <summary>
    ''' Rewrites the editable columns of one CardGroup row, found by CompanyCode and InternalRef.
    ''' CardGroupType, CardSystem_Code, CardType, InsertDate and UpdateDate are not in the SET list,
    ''' so changing them on the object has no effect here. Returns False, with GCI.Error filled, if
    ''' the transaction cannot start or the statement fails.
    ''' </summary>
    Public Function UpdateCardGroup(ByVal CardGroup As GCardGroup, ByVal GCommit As Boolean) As Boolean
        Dim OK As Boolean
        Dim MySQL As String
        ' OK starts True so the query still runs when GCommit is False and no transaction is
        ' opened. Each later step runs only while OK stays True, and EndTransaction receives OK so
        ' the transaction it closes knows whether every step succeeded.
        OK = True
        ' Text and amount values go through VBtoSQL. The boolean columns pass MDB.BaseType so the
        ' literal suits the database in use. Integer fields such as NumberingType are concatenated
        ' as they are.
        MySQL = "UPDATE CardGroup SET OwnerCompanyCode = " & CardGroup.OwnerCompanyCode.VBtoSQL
        MySQL = MySQL & " , NumberingType = " & CardGroup.NumberingType
        MySQL = MySQL & " , FirstCardNumber = " & CardGroup.FirstCardNumber
        MySQL = MySQL & " , LastCardNumber = " & CardGroup.LastCardNumber
        MySQL = MySQL & " , Label = " & CardGroup.Label.VBtoSQL
        MySQL = MySQL & " , Valid = " & CardGroup.Valid.VBtoSQL(MDB.BaseType)
        MySQL = MySQL & " , InputSecretCode = " & CardGroup.InputSecretCode.VBtoSQL(MDB.BaseType)
        MySQL = MySQL & " , SecretCode = " & CardGroup.SecretCode.VBtoSQL
        MySQL = MySQL & " , Calendar_CompanyCode = " & CardGroup.Calendar_CompanyCode.VBtoSQL
        MySQL = MySQL & " , Calendar_Type = " & CardGroup.Calendar_Type
        MySQL = MySQL & " , Calendar_Code = " & CardGroup.Calendar_Code.VBtoSQL
        MySQL = MySQL & " , ManagementModel_CompanyCode = " & CardGroup.ManagementModel_CompanyCode.VBtoSQL
        MySQL = MySQL & " , ManagementModel_Type = " & CardGroup.ManagementModel_Type
        MySQL = MySQL & " , ManagementModel_Code = " & CardGroup.ManagementModel_Code.VBtoSQL
        MySQL = MySQL & " , FamilyCard = " & CardGroup.FamilyCard.VBtoSQL(MDB.BaseType)
        MySQL = MySQL & " , InitialCredit = " & CardGroup.InitialCredit.VBtoSQL
        MySQL = MySQL & " , MaxDebitForCard = " & CardGroup.MaxDebitForCard.VBtoSQL
        MySQL = MySQL & " , CurrencyCode = " & CardGroup.CurrencyCode.VBtoSQL
        MySQL = MySQL & " , OneDebitOnly = " & CardGroup.OneDebitOnly.VBtoSQL(MDB.BaseType)
        MySQL = MySQL & " , ClientCode = " & CardGroup.ClientCode.VBtoSQL
        ' No '=' is written before VBtoSQLEgal, so that call supplies the comparison together with
        ' the value.
        MySQL = MySQL & " WHERE CompanyCode " & CardGroup.CompanyCode.VBtoSQLEgal
        MySQL = MySQL & " AND InternalRef=" & CardGroup.InternalRef.VBtoSQL
        'Début de Transaction
        If GCommit = True Then OK = MDB.BeginTransaction
        'Update de la table CardGroup
        If OK = True Then OK = MDB.ExecuteQuery(MySQL)
        'Fin de Transaction
        If GCommit = True Then Call MDB.EndTransaction(OK)
        'Gestion des erreurs
        If OK = False Then
            ' Reached only on failure. The function itself returns just False, so the class,
            ' method and key values left in GCI.Error are what the caller has to report.
            GCI.Error.Class = "GMCardGroup"
            GCI.Error.Method = "UpdateCardGroup"
            GCI.Error.Info = CardGroup.CompanyCode.Value & " " & CardGroup.CardType
        End If
        UpdateCardGroup = OK
    End Function

    ''' <summary>
    ''' Deletes a card group and everything keyed to it. Its enumerated numbers, CardCashdeskModel
    ''' rows and CardCashdesk rows go first, then the CardGroup row. The child deletes get GCommit
    ''' False so they share this method's transaction when GCommit is True. Each step is guarded by
    ''' OK, so the first failure skips the remaining ones.
    ''' </summary>
    Public Function DeleteCardGroup(ByVal CardGroup As GCardGroup, ByVal GCommit As Boolean) As Boolean
        Dim OK As Boolean
        Dim MySQL As String
        OK = True
        ' The statement is built first but executed last, after the child rows that reference this
        ' CompanyCode and InternalRef have been removed.
        MySQL = "DELETE FROM CardGroup "
        MySQL = MySQL & " WHERE CompanyCode " & CardGroup.CompanyCode.VBtoSQLEgal
        MySQL = MySQL & " AND InternalRef=" & CardGroup.InternalRef.VBtoSQL
        'Début de Transaction
        If GCommit = True Then OK = MDB.BeginTransaction
        'Supprimer les numéros
        If OK = True Then OK = DeleteAllCardNumbers(CardGroup, False)
        'Supprimer les Types de caisses
        If OK = True Then OK = DeleteAllCardCashDeskModel(CardGroup, False)
        'Supprimer les caisses
        If OK = True Then OK = DeleteAllCardCashDesk(CardGroup, False)
        'Suppression dans la table CardGroup
        If OK = True Then OK = MDB.ExecuteQuery(MySQL)
        'Fin de Transaction
        If GCommit = True Then Call MDB.EndTransaction(OK)
        'Gestion des erreurs
        If OK = False Then
            GCI.Error.Class = "GMCardGroup"
            GCI.Error.Method = "DeleteCardGroup"
            GCI.Error.Info = CardGroup.CompanyCode.Value & " " & CardGroup.CardType
        End If
        DeleteCardGroup = OK
    End Function

    ''' <summary>
    ''' Inserts a complete CardGroup row. This includes the key, type and system columns that
    ''' UpdateCardGroup leaves alone, and the InsertDate and UpdateDate held on the object.
    ''' InternalRef is taken from the object as given, not generated by the database.
    ''' </summary>
    Public Function AddNewCardGroup(ByVal CardGroup As GCardGroup, ByVal GCommit As Boolean) As Boolean
        Dim OK As Boolean
        Dim MySQL As String
        OK = True
        ' The 27 column names here and the 27 values below are matched by position, so a new
        ' column needs its value at the same place in both lists.
        MySQL = "INSERT INTO CardGroup (CompanyCode,InternalRef,CardGroupType,CardSystem_Code,NumberingType"
        MySQL = MySQL & " ,OwnerCompanyCode,CardType,FirstCardNumber,LastCardNumber,Label,valid,InputSecretCode,SecretCode"
        MySQL = MySQL & " , Calendar_CompanyCode,Calendar_Type,Calendar_Code"
        MySQL = MySQL & " , ManagementModel_CompanyCode,ManagementModel_Type,ManagementModel_Code "
        MySQL = MySQL & " , FamilyCard,InitialCredit,MaxDebitForCard,currencycode,OneDebitOnly,InsertDate, UpdateDate, ClientCode )"
        MySQL = MySQL & " VALUES ( " & CardGroup.CompanyCode.VBtoSQL
        MySQL = MySQL & "," & CardGroup.InternalRef.VBtoSQL
        MySQL = MySQL & "," & CardGroup.CardGroupType
        MySQL = MySQL & "," & CardGroup.CardSystem_Code
        MySQL = MySQL & "," & CardGroup.NumberingType
        MySQL = MySQL & "," & CardGroup.OwnerCompanyCode.VBtoSQL
        MySQL = MySQL & "," & CardGroup.CardType
        MySQL = MySQL & "," & CardGroup.FirstCardNumber
        MySQL = MySQL & "," & CardGroup.LastCardNumber
        MySQL = MySQL & "," & CardGroup.Label.VBtoSQL
        MySQL = MySQL & "," & CardGroup.Valid.VBtoSQL(MDB.BaseType)
        MySQL = MySQL & "," & CardGroup.InputSecretCode.VBtoSQL(MDB.BaseType)
        MySQL = MySQL & "," & CardGroup.SecretCode.VBtoSQL
        MySQL = MySQL & "," & CardGroup.Calendar_CompanyCode.VBtoSQL
        MySQL = MySQL & "," & CardGroup.Calendar_Type
        MySQL = MySQL & "," & CardGroup.Calendar_Code.VBtoSQL
        MySQL = MySQL & "," & CardGroup.ManagementModel_CompanyCode.VBtoSQL
        MySQL = MySQL & "," & CardGroup.ManagementModel_Type
        MySQL = MySQL & "," & CardGroup.ManagementModel_Code.VBtoSQL
        MySQL = MySQL & "," & CardGroup.FamilyCard.VBtoSQL(MDB.BaseType)
        MySQL = MySQL & "," & CardGroup.InitialCredit.VBtoSQL
        MySQL = MySQL & "," & CardGroup.MaxDebitForCard.VBtoSQL
        MySQL = MySQL & "," & CardGroup.CurrencyCode.VBtoSQL
        MySQL = MySQL & "," & CardGroup.OneDebitOnly.VBtoSQL(MDB.BaseType)
        ' Dates go through DateTimeVBtoSQL with the base type, so the date literal's format
        ' follows the database in use.
        MySQL = MySQL & "," & CardGroup.InsertDate.DateTimeVBtoSQL(MDB.BaseType)
        MySQL = MySQL & "," & CardGroup.UpdateDate.DateTimeVBtoSQL(MDB.BaseType)
        MySQL = MySQL & "," & CardGroup.ClientCode.VBtoSQL
        MySQL = MySQL & ")"
        'Début de Transaction
        If GCommit = True Then OK = MDB.BeginTransaction
        'Insertion dans la table CardGroup
        If OK = True Then OK = MDB.ExecuteQuery(MySQL)
        'Fin de Transaction
        If GCommit = True Then Call MDB.EndTransaction(OK)
        'Gestion des erreurs
        If OK = False Then
            GCI.Error.Class = "GMCardGroup"
            GCI.Error.Method = "AddNewCardGroup"
            GCI.Error.Info = CardGroup.CompanyCode.Value & " " & CardGroup.CardType
        End If
        AddNewCardGroup = OK
    End Function

    ''' <summary>
    ''' Removes every enumerated card number of the group from CardGroupCardNumber, matching on
    ''' CompanyCode and CardGroup_InternalRef. DeleteCardGroup calls it with GCommit False as the
    ''' first of its child deletes.
    ''' </summary>
    Public Function DeleteAllCardNumbers(ByVal CardGroup As GCardGroup, ByVal GCommit As Boolean) As Boolean
        Dim OK As Boolean
        Dim MySQL As String
        OK = True
        MySQL = "DELETE FROM CardGroupCardNumber"
        MySQL = MySQL & " WHERE CompanyCode" & CardGroup.CompanyCode.VBtoSQLEgal
        MySQL = MySQL & " AND CardGroup_InternalRef=" & CardGroup.InternalRef.VBtoSQL
        'Début de Transaction
        If GCommit = True Then OK = MDB.BeginTransaction
        'Suppression dans la table CardGroupCardNumber
        If OK = True Then OK = MDB.ExecuteQuery(MySQL)
        'Fin de Transaction
        If GCommit = True Then Call MDB.EndTransaction(OK)
        'Gestion des erreurs
        If OK = False Then
            GCI.Error.Class = "GMCardGroup"
            GCI.Error.Method = "DeleteAllCardNumbers"
            GCI.Error.Info = CardGroup.CompanyCode.Value & " " & CardGroup.Label.Value
        End If
        DeleteAllCardNumbers = OK
    End Function

    ''' <summary>
    ''' Clears all CardCashdeskModel rows of the group by company and InternalRef. DeleteCardGroup
    ''' calls it inside its own transaction.
    ''' </summary>
    Public Function DeleteAllCardCashDeskModel(ByVal CardGroup As GCardGroup, ByVal GCommit As Boolean) As Boolean
        Dim OK As Boolean
        Dim MySQL As String
        OK = True
        MySQL = "DELETE FROM CardCashdeskModel"
        MySQL = MySQL & " WHERE CompanyCode " & CardGroup.CompanyCode.VBtoSQLEgal
        MySQL = MySQL & " AND CardGroup_InternalRef=" & CardGroup.InternalRef.VBtoSQL
        'Début de Transaction
        If GCommit = True Then OK = MDB.BeginTransaction
        'Suppression dans la table CardCashDeskModel
        If OK = True Then OK = MDB.ExecuteQuery(MySQL)
        'Fin de Transaction
        If GCommit = True Then Call MDB.EndTransaction(OK)
        'Gestion des erreurs
        If OK = False Then
            GCI.Error.Class = "GMCardGroup"
            GCI.Error.Method = "DeleteAllCardCashDeskModel"
            GCI.Error.Info = CardGroup.CompanyCode.Value & " " & CardGroup.CardType & " " & CardGroup.FirstCardNumber
        End If
        DeleteAllCardCashDeskModel = OK
    End Function

    ''' <summary>
    ''' Removes a single model entry, narrowing the group key by CashDeskModel_Code. The model's
    ''' company column is not in the filter, so rows match on the group's company and the code only.
    ''' </summary>
    Public Function DeleteCardCashDeskModel(ByVal CashDeskModel_Code As GBasic.GBString, ByVal CardGroup As GCardGroup, ByVal GCommit As Boolean) As Boolean
        Dim OK As Boolean
        Dim MySQL As String
        OK = True
        MySQL = "DELETE FROM CardCashdeskModel"
        MySQL = MySQL & " WHERE CompanyCode " & CardGroup.CompanyCode.VBtoSQLEgal
        MySQL = MySQL & " AND CardGroup_InternalRef=" & CardGroup.InternalRef.VBtoSQL
        MySQL = MySQL & " AND CashDeskModel_Code" & CashDeskModel_Code.VBtoSQLEgal
        'Début de Transaction
        If GCommit = True Then OK = MDB.BeginTransaction
        'Suppression dans la table CardCashDeskModel
        If OK = True Then OK = MDB.ExecuteQuery(MySQL)
        'Fin de Transaction
        If GCommit = True Then Call MDB.EndTransaction(OK)
        'Gestion des erreurs
        If OK = False Then
            GCI.Error.Class = "GMCardGroup"
            GCI.Error.Method = "DeleteCardCahDeskModel"
            GCI.Error.Info = CardGroup.CompanyCode.Value & " " & CardGroup.CardType & " " & CardGroup.FirstCardNumber & " " & CashDeskModel_Code.Value
        End If
        DeleteCardCashDeskModel = OK
    End Function

    ''' <summary>
    ''' Adds one cash-desk model to the group. CashDeskModel_CompanyCode is filled with the group's
    ''' own CompanyCode, so this method cannot record a model of another company. The ByRef
    ''' arguments are only read.
    ''' </summary>
    Public Function AddNewCardCashDeskModel(ByRef CardCashDeskModel_Code As GBasic.GBString, ByRef CardGroup As GCardGroup, ByRef GCommit As Boolean) As Boolean
        Dim OK As Boolean
        Dim MySQL As String
        OK = True
        MySQL = "INSERT INTO CardCashDeskModel (CompanyCode,CardGroup_InternalRef,CashDeskModel_CompanyCode, CashDeskModel_Code)"
        MySQL = MySQL & " VALUES ( " & CardGroup.CompanyCode.VBtoSQL
        MySQL = MySQL & "," & CardGroup.InternalRef.VBtoSQL
        MySQL = MySQL & "," & CardGroup.CompanyCode.VBtoSQL
        MySQL = MySQL & "," & CardCashDeskModel_Code.VBtoSQL
        MySQL = MySQL & ")"
        'Début de Transaction
        If GCommit = True Then OK = MDB.BeginTransaction
        'Insertion dans la table CardCashDeskModel
        If OK = True Then OK = MDB.ExecuteQuery(MySQL)
        'Fin de Transaction
        If GCommit = True Then Call MDB.EndTransaction(OK)
        'Gestion des erreurs
        If OK = False Then
            GCI.Error.Class = "GMCardGroup"
            GCI.Error.Method = "AddNewCardCashDeskModelCode"
            GCI.Error.Info = CardGroup.CompanyCode.Value & " " & CardGroup.CardType & " " & CardGroup.FirstCardNumber & " " & CardCashDeskModel_Code.Value
        End If
        AddNewCardCashDeskModel = OK
    End Function

    ''' <summary>
    ''' Clears all CardCashdesk rows of the group. It is the last child delete DeleteCardGroup runs
    ''' before removing the group row itself.
    ''' </summary>
    Public Function DeleteAllCardCashDesk(ByRef CardGroup As GCardGroup, ByRef GCommit As Boolean) As Boolean
        Dim OK As Boolean
        Dim MySQL As String
        OK = True
        MySQL = "DELETE FROM CardCashdesk"
        MySQL = MySQL & " WHERE CompanyCode " & CardGroup.CompanyCode.VBtoSQLEgal
        MySQL = MySQL & " AND CardGroup_InternalRef=" & CardGroup.InternalRef.VBtoSQL
        'Début de Transaction
        If GCommit = True Then OK = MDB.BeginTransaction
        'Suppression dans la table CardCashDesk
        If OK = True Then OK = MDB.ExecuteQuery(MySQL)
        'Fin de Transaction
        If GCommit = True Then Call MDB.EndTransaction(OK)
        'Gestion des erreurs
        If OK = False Then
            GCI.Error.Class = "GMCardGroup"
            GCI.Error.Method = "DeleteAllCardCashDesk"
            GCI.Error.Info = CardGroup.CompanyCode.Value & " " & CardGroup.CardType & " " & CardGroup.FirstCardNumber
        End If
        DeleteAllCardCashDesk = OK
    End Function

    ''' <summary>
    ''' Adds one number to the group's enumeration, stored as text exactly as given. Duplicates are
    ''' not checked here; IsEnumerationValid reports numbers that occur more than once.
    ''' FindCardGroupWithCard pads ECSG7MagCard numbers to six characters before its exact text
    ''' match, so a shorter number stored for that system is not found there.
    ''' </summary>
    Public Function AddNewCardNumber(ByRef CardNumber As GBasic.GBString, ByRef CardGroup As GCardGroup, ByRef GCommit As Boolean) As Boolean
        Dim OK As Boolean
        Dim MySQL As String
        OK = True
        MySQL = "INSERT INTO CardGroupCardNumber (CompanyCode,CardGroup_InternalRef,CardNumber)"
        MySQL = MySQL & " VALUES (" & CardGroup.CompanyCode.VBtoSQL
        MySQL = MySQL & "," & CardGroup.InternalRef.VBtoSQL
        MySQL = MySQL & "," & CardNumber.VBtoSQL
        MySQL = MySQL & ")"
        If GCommit = True Then OK = MDB.BeginTransaction
        'Insertion dans la table CardGroupCardNumber
        If OK = True Then OK = MDB.ExecuteQuery(MySQL)
        If GCommit = True Then Call MDB.EndTransaction(OK)
        'Gestion des erreurs
        If OK = False Then
            GCI.Error.Class = "GMCardGroup"
            GCI.Error.Method = "AddNewCardNumber"
            GCI.Error.Info = CardGroup.CompanyCode.Value & " " & CardGroup.Label.Value & " N°=" & CardNumber.Value
        End If
        AddNewCardNumber = OK
    End Function

    ''' <summary>
    ''' Adds one cash desk to the group. CashDesk_CompanyCode is set to the group's own CompanyCode,
    ''' as in AddNewCardCashDeskModel.
    ''' </summary>
    Public Function AddNewCardCashDesk(ByRef CardCashDesk_code As GBasic.GBString, ByRef CardGroup As GCardGroup, ByRef GCommit As Boolean) As Boolean
        Dim OK As Boolean
        Dim MySQL As String
        OK = True
        MySQL = "INSERT INTO CardCashDesk (CompanyCode,CardGroup_InternalRef,CashDesk_CompanyCode,CashDesk_Code)"
        MySQL = MySQL & " VALUES (" & CardGroup.CompanyCode.VBtoSQL
        MySQL = MySQL & "," & CardGroup.InternalRef.VBtoSQL
        MySQL = MySQL & "," & CardGroup.CompanyCode.VBtoSQL
        MySQL = MySQL & "," & CardCashDesk_code.VBtoSQL
        MySQL = MySQL & ")"
        'Début de Transaction
        If GCommit = True Then OK = MDB.BeginTransaction
        'Insertion dans la table CardCashDesk
        If OK = True Then OK = MDB.ExecuteQuery(MySQL)
        'Fin de Transaction
        If GCommit = True Then Call MDB.EndTransaction(OK)
        'Gestion des erreurs
        If OK = False Then
            GCI.Error.Class = "GMCardGroup"
            GCI.Error.Method = "AddNewCardCashDeskCode"
            GCI.Error.Info = CardGroup.CompanyCode.Value & " " & CardGroup.CardType & " " & CardGroup.FirstCardNumber & " " & CardCashDesk_code.Value
        End If
        AddNewCardCashDesk = OK
    End Function

    ''' <summary>
    ''' Runs a chain of checks that stops at the first failure, and each failing check records its
    ''' own error through GCI.Error.Init. The checks are, in order: the group's Valid flag, a
    ''' calendar period around the current time, the CardCashDeskModel and CardCashDesk lists, then
    ''' the management model's IsEnabled for the card and DateVal. Only that last check sees
    ''' DateVal.
    ''' </summary>
    Public Function IsEnabledCardGroup(ByVal CardGroup As GCardGroup, ByVal Card As GBCard.GCardCard, ByVal DateVal As Date, ByVal CashDesk_Code As GBasic.GBString, ByVal CashDeskModel_Code As GBasic.GBString) As Boolean
        Dim mRst As GBasic.GMDBResultSet
        Dim mStat As Boolean
        Dim mssql As String
        Dim mCount As Integer
        Dim ManagementModel As GBCard.GCardManagementModel
        Dim mDate As New GBasic.GBDate
        ' mDate holds the clock time of the call, so the period check tests when the call runs,
        ' not DateVal.
        mDate.Value = Now
        mStat = True
        '   ****  Carte Valide  ****
        If CardGroup.Valid.Value = False Then
            mStat = False
            GCI.Error.Init(MMessage, 0, Error_.EFindCardGroupWithCard_Valid, GBasic.GDeclaration.EErrorLevel.EError, "GMCardGroup", "FindCardGroupWithCard")
        End If
        ' ****  Periodicite  ****
        If mStat And CardGroup.Calendar_Code.Value <> "" Then
            mssql = "SELECT StartDate, EndDate "
            mssql = mssql & " FROM Period"
            mssql = mssql & " WHERE Period.Companycode " & CardGroup.CompanyCode.VBtoSQLEgal
            mssql = mssql & " AND Period.Calendar_type= " & CardGroup.Calendar_Type
            mssql = mssql & " AND Period.Calendar_Code " & CardGroup.Calendar_Code.VBtoSQLEgal
            ' The period must contain the current instant, with StartDate and EndDate both
            ' inclusive. This query goes through GDataGDGlobal_definst.GD, while the other queries
            ' here use MDB.
            mssql = mssql & " AND Period.StartDate <= " & mDate.DateTimeVBtoSQL(GDataGDGlobal_definst.GD.BaseType)
            mssql = mssql & " AND Period.EndDate >= " & mDate.DateTimeVBtoSQL(GDataGDGlobal_definst.GD.BaseType)
            mStat = GDataGDGlobal_definst.GD.ExecuteQueryWithResult(mssql, mRst, mCount)
            ' At least one matching period passes. Zero rows or a failed query fail the check, and
            ' the error carries the tested date.
            If mStat And mCount > 0 Then
                mStat = True
            Else
                mStat = False
                GCI.Error.Init(MMessage, 0, Error_.EFindCardGroupWithCard_Date, GBasic.GDeclaration.EErrorLevel.EError, "GMCardGroup", "FindCardGroupWithCard", mDate.Value)
            End If
            ' The result set is closed and cleared before the next check reuses mRst.
            If Not (mRst Is Nothing) Then Call mRst.Close()
            mRst = Nothing
        End If
        ' ****  Caisse  ****
        If mStat Then
            mCount = 0
            mssql = "SELECT CashDeskModel_Code"
            mssql = mssql & " FROM CardCashDeskModel"
            mssql = mssql & " WHERE CompanyCode " & CardGroup.CompanyCode.VBtoSQLEgal
            mssql = mssql & " AND CardGroup_InternalRef=" & CardGroup.InternalRef.VBtoSQL
            mssql = mssql & " AND CashDeskModel_Code " & CashDeskModel_Code.VBtoSQLEgal
            mStat = MDB.ExecuteQueryWithResult(mssql, mRst, mCount)
            If mCount = 0 Then
                mStat = True
            Else
                mStat = False
                GCI.Error.Init(MMessage, 0, Error_.EFindCardGroupWithCard_CashDeskModel, GBasic.GDeclaration.EErrorLevel.EError, "GMCardGroup", "FindCardGroupWithCard", CashDeskModel_Code.Value)
            End If
            If Not (mRst Is Nothing) Then Call mRst.Close()
            mRst = Nothing
        End If
        ' The same rule applies to the single desk: any CardCashDesk row for this group and
        ' CashDesk_Code makes the group unusable at that desk.
        If mStat Then
            ' ****  carte chez caisse  ****
            mCount = 0
            mssql = "SELECT CashDesk_Code"
            mssql = mssql & " FROM CardCashDesk "
            mssql = mssql & " WHERE CompanyCode " & CardGroup.CompanyCode.VBtoSQLEgal
            mssql = mssql & " AND CardGroup_InternalRef=" & CardGroup.InternalRef.VBtoSQL
            mssql = mssql & " AND CashDesk_Code " & CashDesk_Code.VBtoSQLEgal
            mStat = MDB.ExecuteQueryWithResult(mssql, mRst, mCount)
            If mCount = 0 Then
                mStat = True
            Else
                mStat = False
                GCI.Error.Init(MMessage, 0, Error_.EFindCardGroupWithCard_CashDesk, GBasic.GDeclaration.EErrorLevel.EError, "GMCardGroup", "FindCardGroupWithCard", CashDesk_Code.Value)
            End If
            If Not (mRst Is Nothing) Then Call mRst.Close()
        End If
        '   ****  ManagementManagment  ****
        If mStat Then
            ' FindManagementModel fills ManagementModel through its ByRef argument. It returns
            ' False when GCI has no card component for the group's CardType.
            mStat = FindManagementModel(CardGroup, ManagementModel)
        End If
        If mStat Then
            '   ****  Management Model  ****
            mStat = ManagementModel.IsEnabled(Card, DateVal)
            ' When the model rejects a card whose CardType is 5, the card is changed in place.
            ' Avoir is set to 0, and EndValidity becomes the model's NewDateEnd if
            ' ReturnInvalidCard is set, or else the configured end date. Avoir, ReturnInvalidCard
            ' and NewDateEnd are reached through CObj, so they are bound at run time under Option
            ' Strict Off. The result stays False either way.
            If Not mStat Then
                ' Tempo*******************
                If Card.CardType = 5 Then
                    CObj(Card).Avoir = 0
                    With CObj(ManagementModel)
                        If .ReturnInvalidCard.Value = True Then
                            Card.EndValidity = .NewDateEnd.Value
                        Else
                            Card.EndValidity = GDataGDGlobal_definst.GD.GDConfig.EndDate.Value
                        End If
                    End With
                End If
            End If
        End If
        IsEnabledCardGroup = mStat
    End Function

    ''' <summary>
    ''' Column list shared by FindCardGroupWithCard and FindCardGroup, and every column
    ''' InitCardGroup reads by name must appear here. The columns carry the CG alias because two
    ''' lookups join CardGroupCardNumber, which also has CompanyCode. ClientCode is unqualified, so
    ''' it resolves only while no joined table has a column of that name.
    ''' </summary>
    Private Function GetFieldList() As String
        Dim mField As String
        mField = "CG.CompanyCode,CG.InternalRef,CG.CardGroupType,CG.CardSystem_Code,CG.NumberingType,CG.CardType,CG.OwnerCompanyCode"
        mField = mField & ",CG.FirstCardNumber,CG.LastCardNumber,CG.Label,CG.valid,CG.InputSecretCode"
        mField = mField & ",CG.SecretCode,CG.Calendar_CompanyCode,CG.Calendar_Type,CG.Calendar_Code"
        mField = mField & ",CG.ManagementModel_CompanyCode,CG.ManagementModel_Type,CG.ManagementModel_Code"
        mField = mField & ",CG.FamilyCard,CG.InitialCredit,CG.MaxDebitForCard,CG.CurrencyCode,CG.OneDebitOnly, ClientCode"
        GetFieldList = mField
    End Function

    ''' <summary>
    ''' Finds the one group of CompanyCode that holds the card. It tries up to four lookups in fixed
    ''' order and stops at the first that returns rows: a range on CardGroupType 0, the enumeration
    ''' of CardGroupType 0, a range on CardGroupType 1, then the enumeration of CardGroupType 1. On
    ''' success CardGroup is filled, and the card receives the group's family flag, initial credit
    ''' and currency.
    ''' </summary>
    Public Function FindCardGroupWithCard(ByVal CompanyCode As GBasic.GBString, ByVal CardSystem As GGCardSystem.GCardSystem, ByVal Card As GBCard.GCardCard, ByVal CardGroup As GCardGroup) As Boolean
        Dim mRst As GBasic.GMDBResultSet
        Dim mStat As Boolean
        Dim mssql As String
        Dim mCount As Integer
        Dim AllowCardGroupType0 As Boolean
        Dim AllowCardGroupType1 As Boolean
        Dim OwnerCompanyCode As New GBasic.GBString
        Dim CardNumber As New GBasic.GBString
        Dim SafeCardNumber As String
        mStat = False
        ' AllowCardGroupType0 holds the enumeration permission and AllowCardGroupType1 the
        ' interval permission. They gate the kind of lookup, range or enumeration, not the
        ' CardGroupType searched.
        AllowCardGroupType0 = CardSystem.IsCardGroupNumberingTypeAllowed(GGCardSystem.GDeclaration.ENumberingType.ENTEnumeration)
        AllowCardGroupType1 = CardSystem.IsCardGroupNumberingTypeAllowed(GGCardSystem.GDeclaration.ENumberingType.ENTInterval)
        OwnerCompanyCode.Value = Card.OwnerCompanyCode
        ' For ECSG7MagCard the number used by the enumeration lookups is left-padded with zeros to
        ' six characters, so '4711' becomes '004711' and longer numbers stay as they are. The
        ' range lookups never use this padded value.
        If CardSystem.Code = GGCardSystem.GDeclaration.ECardSystem.ECSG7MagCard Then
            CardNumber.Value = Card.CardNumber.PadLeft(6, "0"c)
        Else
            CardNumber.Value = Card.CardNumber
        End If
        SafeCardNumber = Card.CardNumber
        ' The range lookups put this value into SQL as a bare number. The Like pattern has one '#'
        ' per character, so it accepts digit-only strings: '004711' is kept, while '' or '47-11'
        ' becomes NULL. A comparison with NULL matches no row, so the card falls through to the
        ' enumeration lookups.
        If SafeCardNumber = "" Or Not SafeCardNumber Like New String("#"c, Len(SafeCardNumber)) Then SafeCardNumber = "NULL"
        ' *********************
        '  Intervalle de carte
        ' *********************
        If AllowCardGroupType1 Then
            mssql = "SELECT " & GetFieldList()
            mssql = mssql & " FROM CardGroup as CG"
            mssql = mssql & " WHERE CG.CompanyCode" & CompanyCode.VBtoSQLEgal
            mssql = mssql & " AND CG.OwnerCompanyCode" & OwnerCompanyCode.VBtoSQLEgal
            ' Range containment is inclusive at both ends: card 150 matches a group with
            ' FirstCardNumber 100 and LastCardNumber 150.
            mssql = mssql & " AND CG.CardGroupType=" & 0
            mssql = mssql & " AND CG.CardType=" & Card.CardType
            mssql = mssql & " AND CG.CardSystem_Code=" & CardSystem.Code
            mssql = mssql & " AND CG.FirstCardNumber<=" & SafeCardNumber
            mssql = mssql & " AND CG.LastCardNumber>=" & SafeCardNumber
            mStat = MDB.ExecuteQueryWithResult(mssql, mRst, mCount)
        End If
        ' **************
        '  Portion carte
        ' **************
        If AllowCardGroupType0 And (Not mStat Or mCount = 0) Then
            If Not (mRst Is Nothing) Then Call mRst.Close()
            mRst = Nothing
            mssql = "SELECT " & GetFieldList()
            mssql = mssql & " FROM CardGroup as CG, CardGroupCardNumber as CGCN"
            mssql = mssql & " WHERE CG.CompanyCode" & CompanyCode.VBtoSQLEgal
            mssql = mssql & " AND CG.CardGroupType=" & 0
            mssql = mssql & " AND CG.OwnerCompanyCode" & OwnerCompanyCode.VBtoSQLEgal
            mssql = mssql & " AND CG.CardType=" & Card.CardType
            mssql = mssql & " AND CG.CardSystem_Code=" & CardSystem.Code
            ' The join ties each enumerated number to its group by CompanyCode and InternalRef.
            ' The possibly padded CardNumber must equal the stored text exactly.
            mssql = mssql & " AND CG.CompanyCode=CGCN.CompanyCode"
            mssql = mssql & " AND CG.InternalRef=CGCN.CardGroup_InternalRef"
            mssql = mssql & " AND CGCN.CardNumber" & CardNumber.VBtoSQLEgal
            mStat = MDB.ExecuteQueryWithResult(mssql, mRst, mCount)
        End If
        ' ****************
        '  Intervalle num
        ' ****************
        If AllowCardGroupType1 And (Not mStat Or mCount = 0) Then
            If Not (mRst Is Nothing) Then Call mRst.Close()
            mRst = Nothing
            mssql = "SELECT " & GetFieldList()
            mssql = mssql & " FROM CardGroup as CG"
            mssql = mssql & " WHERE CG.CompanyCode" & CompanyCode.VBtoSQLEgal
            mssql = mssql & " AND CG.OwnerCompanyCode" & OwnerCompanyCode.VBtoSQLEgal
            mssql = mssql & " AND CG.CardGroupType=" & 1
            mssql = mssql & " AND CG.CardType=" & Card.CardType
            mssql = mssql & " AND CG.CardSystem_Code=" & CardSystem.Code
            ' This lookup uses SafeCardNumber, like the first range lookup, so a number that is
            ' not all digits, for example "12A4", matches no row.
            mssql = mssql & " AND CG.FirstCardNumber<=" & SafeCardNumber
            mssql = mssql & " AND CG.LastCardNumber>=" & SafeCardNumber
            mStat = MDB.ExecuteQueryWithResult(mssql, mRst, mCount)
        End If
        ' *****************
        '  Portion num
        ' *****************
        If AllowCardGroupType0 And (Not mStat Or mCount = 0) Then
            If Not (mRst Is Nothing) Then Call mRst.Close()
            mRst = Nothing
            mssql = "SELECT " & GetFieldList()
            mssql = mssql & " FROM CardGroup as CG, CardGroupCardNumber as CGCN"
            mssql = mssql & " WHERE CG.CompanyCode" & CompanyCode.VBtoSQLEgal
            mssql = mssql & " AND CG.CardGroupType=" & 1
            mssql = mssql & " AND CG.OwnerCompanyCode" & OwnerCompanyCode.VBtoSQLEgal
            mssql = mssql & " AND CG.CardType=" & Card.CardType
            mssql = mssql & " AND CG.CardSystem_Code=" & CardSystem.Code
            mssql = mssql & " AND CG.CompanyCode=CGCN.CompanyCode"
            mssql = mssql & " AND CG.InternalRef=CGCN.CardGroup_InternalRef"
            mssql = mssql & " AND CGCN.CardNumber" & CardNumber.VBtoSQLEgal
            mStat = MDB.ExecuteQueryWithResult(mssql, mRst, mCount)
        End If
        ' Exactly one row is required. If the first lookup with rows finds two groups containing
        ' the card, the search fails without trying the rest. If neither numbering type is
        ' allowed, no query runs and mStat stays False.
        mStat = mStat And (mCount = 1)
        If mStat Then
            ' InitCardGroup reads the current row, which is the only one since the count is 1.
            Call InitCardGroup(mRst, CardGroup)
            Call Card.AddCardGroupInfos(CardGroup.FamilyCard.Value, CardGroup.InitialCredit.Value, CardGroup.CurrencyCode.Value)
        End If
        If Not (mRst Is Nothing) Then Call mRst.Close()
        FindCardGroupWithCard = mStat
    End Function

    ''' <summary>
    ''' Loads one group by its key, CompanyCode plus InternalRef. Any count other than one, zero
    ''' included, returns False and leaves CardGroup as it was.
    ''' </summary>
    Public Function FindCardGroup(ByRef CompanyCode As GBasic.GBString, ByRef InternalRef As GBasic.GBDouble, ByRef CardGroup As GCardGroup) As Boolean
        Dim mRst As GBasic.GMDBResultSet
        Dim mStat As Boolean
        Dim mssql As String
        Dim mCount As Integer
        mStat = False
        mssql = "SELECT " & GetFieldList()
        mssql = mssql & " FROM CardGroup as CG"
        mssql = mssql & " WHERE CG.CompanyCode" & CompanyCode.VBtoSQLEgal
        mssql = mssql & " AND CG.InternalRef=" & InternalRef.VBtoSQL
        mStat = MDB.ExecuteQueryWithResult(mssql, mRst, mCount)
        If mStat And mCount = 1 Then Call InitCardGroup(mRst, CardGroup) Else mStat = False
        If Not (mRst Is Nothing) Then Call mRst.Close()
        FindCardGroup = mStat

    End Function

    ''' <summary>
    ''' Copies the current row of result into CardGroup by column name, so the row must come from a
    ''' query using GetFieldList. String members go through SQLToVB, flags and credit or debit
    ''' amounts are set through .Value, and integer fields are assigned directly.
    ''' </summary>
    Private Sub InitCardGroup(ByRef result As GBasic.GMDBResultSet, ByRef CardGroup As GCardGroup)
        CardGroup.CompanyCode.SQLToVB(result.rdoColumns("CompanyCode").Value)
        CardGroup.InternalRef.SQLToVB(result.rdoColumns("InternalRef"))
        CardGroup.CardGroupType = result.rdoColumns("CardGroupType").Value
        CardGroup.CardSystem_Code = result.rdoColumns("CardSystem_Code").Value
        CardGroup.NumberingType = result.rdoColumns("NumberingType").Value
        CardGroup.OwnerCompanyCode.SQLToVB(result.rdoColumns("OwnerCompanyCode").Value)
        CardGroup.CardType = result.rdoColumns("CardType").Value
        CardGroup.FirstCardNumber = result.rdoColumns("FirstCardNumber").Value
        CardGroup.LastCardNumber = result.rdoColumns("LastCardNumber").Value
        CardGroup.Label.SQLToVB(result.rdoColumns("Label").Value)
        CardGroup.Valid.Value = result.rdoColumns("Valid").Value
        CardGroup.InputSecretCode.Value = result.rdoColumns("InputSecretCode").Value
        CardGroup.SecretCode.SQLToVB(result.rdoColumns("SecretCode").Value)
        CardGroup.Calendar_Code.SQLToVB(result.rdoColumns("Calendar_Code").Value)
        ' Calendar_CompanyCode and Calendar_Type are read only when a calendar code is present.
        ' Otherwise CardGroup keeps whatever those two members held before the call.
        If CardGroup.Calendar_Code.Value <> "" Then
            CardGroup.Calendar_CompanyCode.SQLToVB(result.rdoColumns("Calendar_CompanyCode").Value)
            CardGroup.Calendar_Type = result.rdoColumns("Calendar_Type").Value
        End If
        CardGroup.ManagementModel_CompanyCode.SQLToVB(result.rdoColumns("ManagementModel_CompanyCode").Value)
        CardGroup.ManagementModel_Type = result.rdoColumns("ManagementModel_Type").Value
        CardGroup.ManagementModel_Code.SQLToVB(result.rdoColumns("ManagementModel_Code").Value)
        CardGroup.FamilyCard.Value = result.rdoColumns("FamilyCard").Value
        CardGroup.InitialCredit.Value = result.rdoColumns("InitialCredit").Value
        CardGroup.MaxDebitForCard.Value = result.rdoColumns("MaxDebitForCard").Value
        CardGroup.CurrencyCode.SQLToVB(result.rdoColumns("CurrencyCode").Value)
        CardGroup.OneDebitOnly.Value = result.rdoColumns("OneDebitOnly").Value
        CardGroup.ClientCode.SQLToVB(result.rdoColumns("ClientCode"))
    End Sub

    ''' <summary>
    ''' Delegates to the card component that GCI returns for the group's CardType. When there is
    ''' none, it returns False and ManagementModel is not assigned.
    ''' </summary>
    Public Function FindManagementModel(ByVal CardGroup As GCardGroup, ByRef ManagementModel As GBCard.GCardManagementModel) As Boolean
        Dim CCard As GBCard.GCardComponent

        CCard = GCI.GetCardComponent(CardGroup.CardType)
        If CCard Is Nothing Then
            FindManagementModel = False
        Else
            FindManagementModel = CCard.FindManagementModel(CardGroup.ManagementModel_CompanyCode.Value, CardGroup.ManagementModel_Type, CardGroup.ManagementModel_Code.Value, ManagementModel)
        End If
    End Function

    ''' <summary>
    ''' The CRC from GB.CalcCrc16 is reduced Mod 8913, then shifted up by 10000 - 8913 = 1087, so a
    ''' non-negative CRC gives a value from 1087 to 9999. For example, a CRC of 9000 gives 9000 Mod
    ''' 8913 = 87, and 87 + 1087 = 1174.
    ''' </summary>
    Public Function CalcSecret(ByRef MyString As String) As Short
        CalcSecret = (GBasicGBGlobal_definst.GB.CalcCrc16(11, PP1_SECRET, MyString) Mod PP2_SECRET) + MAX_SECRET - PP2_SECRET
    End Function

    ''' <summary>
    ''' Pads the decimal text of nVal to NbCar characters and never truncates. With 42 and NbCar 5:
    ''' FNUM_PZERO gives '00042', the default gives '   42', FNUM_LSET gives '42   ', and FNUM_PZERO
    ''' Or FNUM_LSET gives '42000'. A value of NbCar characters or more, such as 123456 with 4, is
    ''' returned whole.
    ''' </summary>
    Private Function FormatNum(ByVal nVal As Integer, ByVal NbCar As Short, Optional ByVal nFlags As FormatNumFlags = FormatNumFlags.FNUM_DEFAULT) As String
        Dim Mynum As String
        Dim MyZeros As String
        Mynum = VB6.Format(nVal)
        ' IIf picks the padding character. Under Option Strict Off the masked flag converts to
        ' Boolean, and any nonzero value counts as True.
        MyZeros = New String(Chr(CInt(IIf((nFlags And FormatNumFlags.FNUM_PZERO), Asc("0"), Asc(" ")))), NbCar)
        If Len(Mynum) >= NbCar Then
            FormatNum = Mynum
        ElseIf (nFlags And FormatNumFlags.FNUM_LSET) Then
            FormatNum = Left(Mynum & MyZeros, NbCar)
        Else
            FormatNum = Right(MyZeros & Mynum, NbCar)
        End If
    End Function

    ''' <summary>
    ''' Checks enumerated card numbers in two stages. First it looks for any number stored more than
    ''' once among the enumerations of all groups with the same company, card type, card system and
    ''' group type, so it sees only rows already saved. Then, unless the card system uses key-card
    ''' numbering, it looks for a group whose FirstCardNumber to LastCardNumber range contains one
    ''' of this group's numbers.
    ''' </summary>
    Public Function IsEnumerationValid(ByRef CardGroup As GCardGroup) As Boolean
        Dim mssql As String
        Dim mCount As Integer
        Dim mStat As Boolean
        Dim mRst As GBasic.GMDBResultSet
        Dim CardSystem As New GGCardSystem.GCardSystem
        Dim ZeroString As New GBasic.GBString
        ' Thirty-two zeros, used in SQL to left-pad values to one width because they are compared
        ' as text.
        ZeroString.Value = New String("0", 32)
        ' Vérification numéro de carte valide
        mssql = "SELECT CardNumber,Count(*)"
        mssql = mssql & " FROM CardGroup as CG, CardGroupCardNumber as CGCN"
        mssql = mssql & " WHERE CG.CompanyCode" & CardGroup.CompanyCode.VBtoSQLEgal
        mssql = mssql & " AND CG.CompanyCode=CGCN.CompanyCode"
        mssql = mssql & " AND CG.InternalRef=CGCN.CardGroup_InternalRef"
        mssql = mssql & " AND CG.CardType=" & CardGroup.CardType
        mssql = mssql & " AND CG.CardSystem_Code=" & CardGroup.CardSystem_Code
        mssql = mssql & " AND CG.CardGroupType=" & CardGroup.CardGroupType
        mssql = mssql & " GROUP BY CGCN.CardNumber"
        mssql = mssql & " HAVING Count(*)>1"
        ' HAVING Count(*)>1 makes every returned row a duplicate, so success means zero rows. The
        ' error names the number in the first row.
        mStat = MDB.ExecuteQueryWithResult(mssql, mRst, mCount)
        If mStat Then
            mStat = (mCount = 0)
            If Not mStat Then GCI.Error.Init(MMessage, 0, Error_.EInvalidEnumeration, GBasic.GDeclaration.EErrorLevel.EError, "GMCardGroup", "IsEnumerationValid", mRst.rdoColumns("CardNumber").Value)
        End If
        ' Loads the group's card system to learn whether it uses key-card numbering; if it does,
        ' the range-overlap stage is skipped.
        CardSystem.Find(CardGroup.CompanyCode, CardGroup.CardSystem_Code)
        If mStat And Not CardSystem.IsNumberingKeyCard Then
            If Not (mRst Is Nothing) Then mRst.Close()
            mRst = Nothing
            mssql = "SELECT CG.Label, CG.FirstCardNumber, CG.LastCardNumber"
            mssql = mssql & " FROM CardGroup as CG"
            ' The outer query filters only on group type, card type and system, not on company.
            ' The EXISTS subquery limits the numbers to this group's own enumeration.
            mssql = mssql & " WHERE CG.CardGroupType=" & CardGroup.CardGroupType
            mssql = mssql & " AND CG.CardType=" & CardGroup.CardType
            mssql = mssql & " AND CG.CardSystem_Code=" & CardGroup.CardSystem_Code
            mssql = mssql & " AND EXISTS"
            mssql = mssql & "("
            mssql = mssql & " SELECT CG2.InternalRef"
            mssql = mssql & " FROM CardGroup as CG2, CardGroupCardNumber as CGCN"
            mssql = mssql & " WHERE CG2.CompanyCode" & CardGroup.CompanyCode.VBtoSQLEgal
            mssql = mssql & " AND CG2.InternalRef=" & CardGroup.InternalRef.Value
            mssql = mssql & " AND CG2.InternalRef=CGCN.CardGroup_InternalRef"
            ' Both sides are padded to 32 characters so that text order matches numeric order.
            ' Number '123' becomes 29 zeros then '123', and a range 100 to 200 becomes 29 zeros
            ' then '100' and '200', so 123 falls inside. Unpadded, '9' would sort after '100'.
            ' GLen and GCStr supply the length and number-to-text expressions for MDB.BaseType.
            mssql = mssql & " AND LEFT(" & ZeroString.VBtoSQL & ", 32 - " & GBasicGBGlobal_definst.GB.SQLConverter.GLen(MDB.BaseType, "CGCN.CardNumber") & ") + CGCN.CardNumber"
            mssql = mssql & " <= LEFT(" & ZeroString.VBtoSQL & ", 32 - " & GBasicGBGlobal_definst.GB.SQLConverter.GLen(MDB.BaseType, "CG.LastCardNumber") & ") + " & GBasicGBGlobal_definst.GB.SQLConverter.GCStr(MDB.BaseType, "CG.LastCardNumber")
            mssql = mssql & " AND LEFT(" & ZeroString.VBtoSQL & ", 32 - " & GBasicGBGlobal_definst.GB.SQLConverter.GLen(MDB.BaseType, "CGCN.CardNumber") & ") + CGCN.CardNumber"
            mssql = mssql & " >= LEFT(" & ZeroString.VBtoSQL & ", 32 - " & GBasicGBGlobal_definst.GB.SQLConverter.GLen(MDB.BaseType, "CG.FirstCardNumber") & ") + " & GBasicGBGlobal_definst.GB.SQLConverter.GCStr(MDB.BaseType, "CG.FirstCardNumber")
            mssql = mssql & ")"
            mStat = MDB.ExecuteQueryWithResult(mssql, mRst, mCount)
            If mStat Then
                mStat = (mCount = 0)
                If Not mStat Then
                    ' Only the first overlapping group is reported, as its trimmed label followed
                    ' by its range.
                    mssql = Trim(mRst.rdoColumns("Label").Value) & " [" & mRst.rdoColumns("FirstCardNumber").Value & "," & mRst.rdoColumns("LastCardNumber").Value & "]"
                    GCI.Error.Init(MMessage, 0, Error_.EChevauchement, GBasic.GDeclaration.EErrorLevel.EError, "", "", mssql)
                End If
            End If
        End If
        If Not (mRst Is Nothing) Then mRst.Close()
        IsEnumerationValid = mStat
    End Function

    ''' <summary>
    ''' Checks that the group's FirstCardNumber to LastCardNumber range does not collide with other
    ''' data of the same card type, card system and group type. First it compares with the ranges of
    ''' other groups that share company, owner company and numbering type, excluding this group by
    ''' InternalRef. Then it compares with enumerated numbers of NumberingType 2 groups in the same
    ''' company. It stops at the first collision and reports it through GCI.Error.Init.
    ''' </summary>
    Public Function IsIntervalValid(ByRef CardGroup As GCardGroup) As Boolean
        Dim mssql As String
        Dim mCount As Integer
        Dim mStat As Boolean
        Dim mRst As GBasic.GMDBResultSet
        Dim LastCardNumber As New GBasic.GBString
        Dim FirstCardNumber As New GBasic.GBString
        Dim ZeroString As New GBasic.GBString
        ZeroString.Value = New String("0", 32)
        ' VB6.Format with a pattern of 32 zeros left-pads each bound, so 200 becomes 29 zeros then
        ' '200'. This matches the padding applied to CGCN.CardNumber in the second query.
        LastCardNumber.Value = VB6.Format(CardGroup.LastCardNumber, ZeroString.Value)
        FirstCardNumber.Value = VB6.Format(CardGroup.FirstCardNumber, ZeroString.Value)
        '  Vérifie chevauchement d'intervalle
        mssql = "SELECT Label, FirstCardNumber,LastCardNumber"
        mssql = mssql & " FROM CardGroup"
        mssql = mssql & " WHERE Companycode" & CardGroup.CompanyCode.VBtoSQLEgal
        mssql = mssql & " AND OwnerCompanyCode" & CardGroup.OwnerCompanyCode.VBtoSQLEgal
        mssql = mssql & " AND InternalRef<>" & CardGroup.InternalRef.VBtoSQL
        mssql = mssql & " AND CardSystem_Code=" & CardGroup.CardSystem_Code
        mssql = mssql & " AND CardType=" & CardGroup.CardType
        mssql = mssql & " AND NumberingType=" & CardGroup.NumberingType
        mssql = mssql & " AND CardGroupType=" & CardGroup.CardGroupType
        ' These three tests cover every overlap of two ranges whose First is not above Last.
        ' Against a new range 100 to 200: an existing 150 to 300 meets the first, 50 to 120 the
        ' second, and 50 to 300, which surrounds it, the third. One inside, such as 120 to 180,
        ' meets the first, while 201 to 300 meets none.
        mssql = mssql & " AND ("
        mssql = mssql & " (FirstCardNumber>=" & CardGroup.FirstCardNumber & " AND FirstCardNumber<=" & CardGroup.LastCardNumber & ")"
        mssql = mssql & " OR"
        mssql = mssql & " (LastCardNumber>=" & CardGroup.FirstCardNumber & " AND LastCardNumber<=" & CardGroup.LastCardNumber & ")"
        mssql = mssql & " OR"
        mssql = mssql & " (FirstCardNumber<=" & CardGroup.FirstCardNumber & " AND LastCardNumber>=" & CardGroup.LastCardNumber & ")"
        mssql = mssql & ")"
        ' Any returned row means an overlap, and the error text names the first one by label and
        ' range.
        mStat = MDB.ExecuteQueryWithResult(mssql, mRst, mCount)
        If mStat Then
            mStat = (mCount = 0)
            If Not mStat Then
                mssql = Trim(mRst.rdoColumns("Label").Value) & " [" & mRst.rdoColumns("FirstCardNumber").Value & "," & mRst.rdoColumns("LastCardNumber").Value & "]"
                GCI.Error.Init(MMessage, 0, Error_.EChevauchement, GBasic.GDeclaration.EErrorLevel.EError, "", "", mssql)
            End If
        End If
        If mStat Then
            ' Vérifie chevauchement portion
            If Not (mRst Is Nothing) Then mRst.Close()
            mRst = Nothing
            mssql = "SELECT CG.Label, CGCN.CardNumber"
            mssql = mssql & " FROM CardGroup as CG, CardGroupCardNumber as CGCN"
            mssql = mssql & " WHERE CG.CompanyCode" & CardGroup.CompanyCode.VBtoSQLEgal
            mssql = mssql & " AND CG.CompanyCode=CGCN.CompanyCode"
            mssql = mssql & " AND CG.InternalRef=CGCN.CardGroup_InternalRef"
            mssql = mssql & " AND CG.CardType=" & CardGroup.CardType
            mssql = mssql & " AND CG.CardSystem_Code=" & CardGroup.CardSystem_Code
            mssql = mssql & " AND CG.CardGroupType=" & CardGroup.CardGroupType
            ' Only NumberingType 2 groups are searched, and unlike the range query above, neither
            ' InternalRef nor OwnerCompanyCode is filtered here.
            mssql = mssql & " AND CG.NumberingType=" & 2
            mssql = mssql & " AND LEFT(" & ZeroString.VBtoSQL & ", 32 - " & GBasicGBGlobal_definst.GB.SQLConverter.GLen(MDB.BaseType, "CGCN.CardNumber") & ") + CGCN.CardNumber"
            mssql = mssql & " <= " & LastCardNumber.VBtoSQL
            mssql = mssql & " AND LEFT(" & ZeroString.VBtoSQL & ", 32 - " & GBasicGBGlobal_definst.GB.SQLConverter.GLen(MDB.BaseType, "CGCN.CardNumber") & ") + CGCN.CardNumber"
            mssql = mssql & " >= " & FirstCardNumber.VBtoSQL
            mStat = MDB.ExecuteQueryWithResult(mssql, mRst, mCount)
        End If
        ' Holds the second query's status, or False carried over from the first stage, in which
        ' case no further check or error is added.
        If mStat Then
            mStat = (mCount = 0)
            If Not mStat Then
                mssql = Trim(mRst.rdoColumns("Label").Value) & " [" & mRst.rdoColumns("CardNumber").Value & "]"
                GCI.Error.Init(MMessage, 0, Error_.EChevauchement, GBasic.GDeclaration.EErrorLevel.EError, "", "", mssql)
            End If
        End If
        If Not (mRst Is Nothing) Then mRst.Close()
        IsIntervalValid = mStat
    End Function

End Class
