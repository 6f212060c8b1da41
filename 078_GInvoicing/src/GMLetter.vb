' Stores and reads invoice letters, their detail lines, letter template settings and language
' assignments by building SQL text and sending it through MDB. Each write method takes a GCommit
' flag: when it is True the method opens and ends its own transaction, and when it is False the
' statement runs inside whatever transaction the caller already holds, which is how DeleteLetter
' chains two deletes into one unit. Readers select the column list from a Get…Fields helper and
' copy each row into an object through the matching Init… helper, which reads columns by name.
' Most failures record the class, method and key values in GII.Error_Renamed, then return False,
' or Nothing for list and dictionary readers.
Option Explicit On

Imports System.Collections.Generic
Imports GBasic
Imports GData
Imports GDeclaration

''' <summary>
''' GMLetter declares no fields, so every call depends only on its arguments, on the shared MDB
''' connection and on GII.Error_Renamed, which it overwrites whenever a call fails.
''' </summary>
Class GMLetter
    ''' <summary>
    ''' Inserts one letter row and changes the caller's object on the way: InsertDate is set to the
    ''' current time, and a missing key is filled in. Both changes stay on the object even when the
    ''' insert fails, so a retry reuses the same InternalRef.
    ''' </summary>
    Public Function AddNewLetter(ByVal Letter As GLetter, ByVal GCommit As Boolean) As Boolean

        Dim Succeed As Boolean = True
        Dim InsertSQL As String

        ' The caller's InsertDate is always replaced here, so the stored value is the time of
        ' insertion. UpdateLetter, by contrast, writes back whatever the object holds.
        Letter.InsertDate.Value = Now

        ' A null key and a key of 0 both count as unset. For example, a new letter with
        ' InternalRef 0 receives the next value from GB.InternalRef(), while a letter that already
        ' carries 4711 keeps 4711.
        If Letter.InternalRef.DoubleIsNull() OrElse Letter.InternalRef.Value = 0 Then
            Letter.InternalRef.Value = GBasicGBGlobal_definst.GB.InternalRef()
        End If
        ' The values are appended in exactly the order of GetLetterFields, because the INSERT
        ' pairs columns and values by position. Adding a column means changing GetLetterFields,
        ' this list, UpdateLetter and InitLetter together.
        InsertSQL = "INSERT INTO Letter (" & GetLetterFields() & ") VALUES (" & Letter.InternalRef.VBtoSQL
        InsertSQL &= "," & Letter.B2BCompanyCode.VBtoSQL()
        InsertSQL &= "," & Letter.B2BCode.VBtoSQL()
        InsertSQL &= "," & Letter.B2BName.VBtoSQL()
        InsertSQL &= "," & Letter.B2BNationality.VBtoSQL()
        InsertSQL &= "," & Letter.B2BContactName.VBtoSQL()
        InsertSQL &= "," & Letter.B2BContactSurname.VBtoSQL()
        InsertSQL &= "," & Letter.B2BAddress1.VBtoSQL()
        InsertSQL &= "," & Letter.B2BAddress2.VBtoSQL()
        InsertSQL &= "," & Letter.B2BAddress3.VBtoSQL()
        InsertSQL &= "," & Letter.B2BZipCode.VBtoSQL()
        InsertSQL &= "," & Letter.B2BTown.VBtoSQL()
        InsertSQL &= "," & Letter.B2BCountry.VBtoSQL()
        InsertSQL &= "," & Letter.B2BMail.VBtoSQL()
        InsertSQL &= "," & Letter.B2BDefaultPayment.VBtoSQL()
        InsertSQL &= "," & Letter.B2BPaymentExp.VBtoSQL()
        InsertSQL &= "," & Letter.B2BPaymentExpCalc.VBtoSQL()
        InsertSQL &= "," & Letter.B2BDebit.VBtoSQL()
        InsertSQL &= "," & Letter.B2BCredit.VBtoSQL()
        InsertSQL &= "," & Letter.B2BBalance.VBtoSQL()
        ' LetterLevel is a plain Integer, not a wrapper, so it is written unquoted through
        ' ToString and can never be written as NULL.
        InsertSQL &= "," & Letter.LetterLevel.ToString()
        InsertSQL &= "," & Letter.InsertDate.DateTimeVBtoSQL(MDB.BaseType)
        InsertSQL &= "," & Letter.LetterPrinted.VBtoSQL(MDB.BaseType)
        InsertSQL &= "," & Letter.LetterDate.DateVBtoSQL(MDB.BaseType)
        InsertSQL &= ")"

        ' With GCommit True, a failed BeginTransaction leaves Succeed False, so the query is
        ' skipped. EndTransaction is still called with that False result.
        If GCommit Then Succeed = MDB.BeginTransaction()

        If Succeed Then Succeed = MDB.ExecuteQuery(InsertSQL)

        If GCommit Then MDB.EndTransaction(Succeed)

        ' GII.Error_Renamed is written only on failure, so after a successful call it still holds
        ' details from an earlier failure.
        If Not Succeed Then
            GII.Error_Renamed.Class = "GMLetter"
            GII.Error_Renamed.Method = "AddNewLetter"
            GII.Error_Renamed.Info = Letter.B2BCompanyCode.Value & " " & Letter.B2BCode.Value
        End If

        Return Succeed

    End Function
    ''' <summary>
    ''' Rewrites every column except InternalRef, which picks the row. The key itself therefore
    ''' cannot be changed through this method.
    ''' </summary>
    Public Function UpdateLetter(ByVal Letter As GLetter, ByVal GCommit As Boolean) As Boolean

        Dim Succeed As Boolean = True
        Dim UpdateSQL As String

        UpdateSQL = "UPDATE Letter SET B2BCompanyCode=" & Letter.B2BCompanyCode.VBtoSQL()
        UpdateSQL &= ",B2BCode=" & Letter.B2BCode.VBtoSQL()
        UpdateSQL &= ",B2BName=" & Letter.B2BName.VBtoSQL()
        UpdateSQL &= ",B2BNationality=" & Letter.B2BNationality.VBtoSQL()
        UpdateSQL &= ",B2BContactName=" & Letter.B2BContactName.VBtoSQL()
        UpdateSQL &= ",B2BContactSurname=" & Letter.B2BContactSurname.VBtoSQL()
        UpdateSQL &= ",B2BAddress1=" & Letter.B2BAddress1.VBtoSQL()
        UpdateSQL &= ",B2BAddress2=" & Letter.B2BAddress2.VBtoSQL()
        UpdateSQL &= ",B2BAddress3=" & Letter.B2BAddress3.VBtoSQL()
        UpdateSQL &= ",B2BZipCode=" & Letter.B2BZipCode.VBtoSQL()
        UpdateSQL &= ",B2BTown=" & Letter.B2BTown.VBtoSQL()
        UpdateSQL &= ",B2BCountry=" & Letter.B2BCountry.VBtoSQL()
        UpdateSQL &= ",B2BMail=" & Letter.B2BMail.VBtoSQL()
        UpdateSQL &= ",B2BDefaultPayment=" & Letter.B2BDefaultPayment.VBtoSQL()
        UpdateSQL &= ",B2BPaymentExp=" & Letter.B2BPaymentExp.VBtoSQL()
        UpdateSQL &= ",B2BPaymentExpCalc=" & Letter.B2BPaymentExpCalc.VBtoSQL()
        UpdateSQL &= ",B2BDebit=" & Letter.B2BDebit.VBtoSQL()
        UpdateSQL &= ",B2BCredit=" & Letter.B2BCredit.VBtoSQL()
        UpdateSQL &= ",B2BBalance=" & Letter.B2BBalance.VBtoSQL()
        UpdateSQL &= ",LetterLevel=" & Letter.LetterLevel.ToString()
        ' InsertDate is taken from the object as it is, so a letter loaded with FindLetter keeps
        ' its original insertion time.
        UpdateSQL &= ",InsertDate=" & Letter.InsertDate.DateTimeVBtoSQL(MDB.BaseType)
        UpdateSQL &= ",LetterPrinted=" & Letter.LetterPrinted.VBtoSQL(MDB.BaseType)
        UpdateSQL &= ",LetterDate=" & Letter.LetterDate.DateTimeVBtoSQL(MDB.BaseType)
        UpdateSQL &= " WHERE InternalRef=" & Letter.InternalRef.VBtoSQL()

        If GCommit Then Succeed = MDB.BeginTransaction()

        If Succeed Then Succeed = MDB.ExecuteQuery(UpdateSQL)

        If GCommit Then MDB.EndTransaction(Succeed)

        If Not Succeed Then
            GII.Error_Renamed.Class = "GMLetter"
            GII.Error_Renamed.Method = "UpdateLetter"
            GII.Error_Renamed.Info = Letter.B2BCompanyCode.Value & " " & Letter.B2BCode.Value
        End If

        Return Succeed

    End Function
    ''' <summary>
    ''' Fills the caller's Letter in place and reports success only when the query succeeds and
    ''' iUpperBound is exactly 1. If no row or several rows are found, the method records an error
    ''' and leaves Letter as it was passed in.
    ''' </summary>
    Public Function FindLetter(ByVal InternalRef As GBDouble, ByRef Letter As GLetter) As Boolean

        Dim Succeed As Boolean
        Dim result As GMDBResultSet = Nothing
        Dim iUpperBound As Integer
        Dim sSQL As String

        sSQL = "SELECT " & GetLetterFields() & " FROM Letter  WHERE InternalRef=" & InternalRef.VBtoSQL()

        Succeed = MDB.ExecuteQueryWithResult(sSQL, result, iUpperBound)
        If (Succeed AndAlso iUpperBound = 1) Then
            InitLetter(result, Letter)
            ' The result set is closed on both branches; on the failure branch it is checked for
            ' Nothing first, because a failed query may not have produced one.
            result.Close()
            Succeed = True
        Else
            GII.Error_Renamed.Class = "GMLetter"
            GII.Error_Renamed.Method = "FindLetter"
            GII.Error_Renamed.Info = InternalRef.Value.ToString()
            If result IsNot Nothing Then result.Close()
            Succeed = False
        End If

        Return Succeed

    End Function
    ''' <summary>
    ''' Removes a letter together with its detail rows. The details are deleted first, and the
    ''' letter row only if that step succeeded, so a failure never leaves details pointing at a
    ''' letter that no longer exists.
    ''' </summary>
    Public Function DeleteLetter(ByVal Letter As GLetter, ByVal GCommit As Boolean) As Boolean
        Dim Succeed As Boolean = True
        Dim DeleteSQL As String
        DeleteSQL = "DELETE FROM Letter WHERE InternalRef =" & Letter.InternalRef.VBtoSQL()

        If (GCommit) Then Succeed = MDB.BeginTransaction()
        ' False is passed so the inner call does not open a transaction of its own. Its delete
        ' belongs to the transaction opened above, or to the caller's when GCommit is False.
        If (Succeed) Then Succeed = DeleteLetterDetailsOfLetter(Letter, False)
        If (Succeed) Then Succeed = MDB.ExecuteQuery(DeleteSQL)

        If (GCommit) Then MDB.EndTransaction(Succeed)

        If Not (Succeed) Then
            GII.Error_Renamed.Class = "GMLetter"
            GII.Error_Renamed.Method = "DeleteLetter"
            GII.Error_Renamed.Info = Letter.B2BName.Value
        End If

        Return Succeed
    End Function
    ''' <summary>
    ''' Deletes every letter whose LetterPrinted flag is false, together with their details. The
    ''' detail delete must run first, because its subquery finds the unprinted letters; once those
    ''' rows are gone it would match nothing.
    ''' </summary>
    Public Function DeleteUnprintLetter(ByVal gcommit As Boolean) As Boolean
        Dim Succeed As Boolean = True
        Dim DeleteSQL As String

        DeleteSQL = "DELETE FROM LetterDetail WHERE LetterInternalRef IN "
        ' The false literal is produced by GBBoolean for the current BaseType, so the comparison
        ' uses the boolean form that database expects.
        DeleteSQL &= "(SELECT InternalRef FROM Letter WHERE LetterPrinted =" &
            (New GBasic.GBBoolean(False)).VBtoSQL(GGlobal.MDB.BaseType) & ")"

        If (gcommit) Then
            Succeed = GGlobal.MDB.BeginTransaction()
        End If

        If (Succeed) Then
            Succeed = GGlobal.MDB.ExecuteQuery(DeleteSQL)
        End If

        ' The second delete runs only if the detail delete succeeded. Unlike the other writers,
        ' this method records nothing in GII.Error_Renamed when it fails.
        If (Succeed) Then
            DeleteSQL = "DELETE FROM Letter WHERE LetterPrinted =" &
            (New GBasic.GBBoolean(False)).VBtoSQL(GGlobal.MDB.BaseType)
            Succeed = GGlobal.MDB.ExecuteQuery(DeleteSQL)
        End If

        If (gcommit) Then
            GGlobal.MDB.EndTransaction(Succeed)
        End If

        Return Succeed

    End Function
    ''' <summary>
    ''' Returns every letter of one contract customer, matched on both B2BCode and B2BCompanyCode. A
    ''' failed query returns Nothing, while a query with no rows returns an empty list, so callers
    ''' must tell the two apart.
    ''' </summary>
    Public Function GetLetters(ByVal B2B As GData.GContractCustomer) As List(Of GLetter)

        Dim result As GMDBResultSet = Nothing
        Dim iUpperBound As Integer
        Dim Letters As List(Of GLetter) = Nothing
        ' VBtoSQLEgal is appended directly after the column name, so the helper supplies both the
        ' comparison and the value.
        Dim sSQL As String = "SELECT " & GetLetterFields() & " FROM Letter  WHERE B2BCode" &
        B2B.Code.VBtoSQLEgal()

        sSQL = sSQL & " AND B2BCompanyCode" & B2B.CompanyCode.VBtoSQLEgal()
        If (MDB.ExecuteQueryWithResult(sSQL, result, iUpperBound)) Then
            Letters = New List(Of GLetter)
            Do While Not (result.EOF)
                Dim Letter = New GLetter
                InitLetter(result, Letter)
                Letters.Add(Letter)
                result.MoveNext()
            Loop
            result.Close()

        Else
            GII.Error_Renamed.Class = "GMLetter"
            GII.Error_Renamed.Method = "GetLetters"
            GII.Error_Renamed.Info = B2B.CompanyCode.Value & " " & B2B.Code.Value

        End If

        Return Letters
    End Function
    ''' <summary>
    ''' Lists the letters not yet printed, using the same false literal as DeleteUnprintLetter. As
    ''' in GetLetters, Nothing means the query failed and an empty list means there were no matches.
    ''' </summary>
    Public Function GetUnprintLetters() As List(Of GLetter)

        Dim result As GMDBResultSet = Nothing
        Dim iUpperBound As Integer
        Dim Letters As List(Of GLetter) = Nothing
        Dim sSQL As String = "SELECT " & GetLetterFields() & " FROM Letter  WHERE LetterPrinted=" &
        (New GBasic.GBBoolean(False)).VBtoSQL(GGlobal.MDB.BaseType)

        If (MDB.ExecuteQueryWithResult(sSQL, result, iUpperBound)) Then
            Letters = New List(Of GLetter)
            Do While Not (result.EOF)
                Dim Letter = New GLetter
                InitLetter(result, Letter)
                Letters.Add(Letter)
                result.MoveNext()
            Loop
            result.Close()

        Else
            GII.Error_Renamed.Class = "GMLetter"
            GII.Error_Renamed.Method = "GetUnprintLetters"
            GII.Error_Renamed.Info = String.Empty

        End If

        Return Letters

    End Function
    ''' <summary>
    ''' This column list serves both the SELECTs and the INSERT. Only the INSERT depends on its
    ''' order, because InitLetter reads columns by name.
    ''' </summary>
    Private Function GetLetterFields() As String
        Return "InternalRef,B2BCompanyCode,B2BCode,B2BName,B2BNationality,B2BContactName,B2BContactSurname,B2BAddress1,B2BAddress2,B2BAddress3," &
        "B2BZipCode,B2BTown,B2BCountry,B2BMail,B2BDefaultPayment,B2BPaymentExp,B2BPaymentExpCalc,B2BDebit,B2BCredit,B2BBalance,LetterLevel,InsertDate," &
        "LetterPrinted,LetterDate"
    End Function
    ''' <summary>
    ''' Copies one row into Letter. Each wrapper's SQLToVB call is left to handle database nulls
    ''' itself.
    ''' </summary>
    Private Sub InitLetter(ByVal Result As GMDBResultSet, ByRef Letter As GLetter)
        Letter.B2BAddress1.SQLToVB(Result.rdoColumns("B2BAddress1").Value)
        Letter.B2BAddress2.SQLToVB(Result.rdoColumns("B2BAddress2").Value)
        Letter.B2BAddress3.SQLToVB(Result.rdoColumns("B2BAddress3").Value)
        Letter.B2BBalance.SQLToVB(Result.rdoColumns("B2BBalance").Value)
        Letter.B2BCode.SQLToVB(Result.rdoColumns("B2BCode").Value)
        Letter.B2BCompanyCode.SQLToVB(Result.rdoColumns("B2BCompanyCode").Value)
        Letter.B2BContactName.SQLToVB(Result.rdoColumns("B2BContactName").Value)
        Letter.B2BContactSurname.SQLToVB(Result.rdoColumns("B2BContactSurname").Value)
        Letter.B2BCountry.SQLToVB(Result.rdoColumns("B2BCountry").Value)
        Letter.B2BCredit.SQLToVB(Result.rdoColumns("B2BCredit").Value)
        Letter.B2BDebit.SQLToVB(Result.rdoColumns("B2BDebit").Value)
        Letter.B2BDefaultPayment.SQLToVB(Result.rdoColumns("B2BDefaultPayment").Value)
        Letter.B2BMail.SQLToVB(Result.rdoColumns("B2BMail").Value)
        Letter.B2BName.SQLToVB(Result.rdoColumns("B2BName").Value)
        Letter.B2BNationality.SQLToVB(Result.rdoColumns("B2BNationality").Value)
        Letter.B2BPaymentExp.SQLToVB(Result.rdoColumns("B2BPaymentExp").Value)
        Letter.B2BPaymentExpCalc.SQLToVB(Result.rdoColumns("B2BPaymentExpCalc").Value)
        Letter.B2BTown.SQLToVB(Result.rdoColumns("B2BTown").Value)
        Letter.B2BZipCode.SQLToVB(Result.rdoColumns("B2BZipCode").Value)
        Letter.InsertDate.SQLToVB(Result.rdoColumns("InsertDate").Value)
        Letter.InternalRef.SQLToVB(Result.rdoColumns("InternalRef").Value)
        ' LetterLevel is converted only when the column is not DBNull. On a null it keeps whatever
        ' value the object already had, which for a reused object may be the level of a different
        ' letter.
        If Result.rdoColumns("LetterLevel").Value IsNot DBNull.Value Then Letter.LetterLevel = CInt(Result.rdoColumns("LetterLevel").Value)
        Letter.LetterPrinted.SQLToVB(Result.rdoColumns("LetterPrinted").Value)
        Letter.LetterDate.SQLToVB(Result.rdoColumns("LetterDate").Value)


    End Sub
    ''' <summary>
    ''' Inserts one detail line. Nothing here checks that the letter named by LetterInternalRef
    ''' exists.
    ''' </summary>
    Public Function AddNewLetterDetail(ByVal LetterDetail As GLetterDetail, ByVal GCommit As Boolean) As Boolean

        Dim Succeed As Boolean = True
        Dim InsertSQL As String

        InsertSQL = "INSERT INTO LetterDetail (" & GetLetterDetailFields() & ") VALUES (" & LetterDetail.LetterInternalRef.VBtoSQL()
        InsertSQL &= "," & LetterDetail.ItemCode.VBtoSQL()
        InsertSQL &= "," & LetterDetail.ItemDate.DateVBtoSQL(MDB.BaseType)
        InsertSQL &= "," & LetterDetail.ItemAmount.VBtoSQL()
        ' CStr on the enum gives its numeric value, so a type whose underlying value is 2 is
        ' stored as the bare number 2.
        InsertSQL &= "," & CStr(LetterDetail.ItemType)
        InsertSQL &= ")"

        If GCommit Then Succeed = MDB.BeginTransaction()

        If Succeed Then Succeed = MDB.ExecuteQuery(InsertSQL)

        If GCommit Then MDB.EndTransaction(Succeed)

        If Not Succeed Then
            GII.Error_Renamed.Class = "GMLetter"
            GII.Error_Renamed.Method = "AddNewLetterDetail"
            GII.Error_Renamed.Info = CStr(LetterDetail.LetterInternalRef.Value) & " " & LetterDetail.ItemCode.Value
        End If

        Return Succeed
    End Function
    ''' <summary>
    ''' Looks up a single detail by letter key and item code, with the same exactly-one-row rule as
    ''' FindLetter. LetterDetail is filled only on success.
    ''' </summary>
    Public Function FindLetterDetail(ByVal LetterInternalRef As GBDouble, ByVal ItemCode As GBString, ByRef LetterDetail As GLetterDetail) As Boolean

        Dim Succeed As Boolean
        Dim result As GMDBResultSet = Nothing
        Dim iUpperBound As Integer
        Dim sSQL As String

        sSQL = "SELECT " & GetLetterDetailFields() & " FROM LetterDetail  WHERE LetterInternalRef=" & LetterInternalRef.VBtoSQL()

        sSQL = sSQL & " AND ItemCode" & ItemCode.VBtoSQLEgal()

        Succeed = MDB.ExecuteQueryWithResult(sSQL, result, iUpperBound)
        If (Succeed AndAlso iUpperBound = 1) Then

            InitLetterDetail(result, LetterDetail)
            result.Close()
            Succeed = True

        Else
            GII.Error_Renamed.Class = "GMLetter"
            GII.Error_Renamed.Method = "FindLetterDetail"
            GII.Error_Renamed.Info = LetterInternalRef.Value.ToString() & " " & ItemCode.Value
            If result IsNot Nothing Then result.Close()
            Succeed = False
        End If

        Return Succeed
    End Function
    ''' <summary>
    ''' Returns every detail of one letter with the given ItemType, or Nothing if the query fails.
    ''' The WHERE clause filters only on the letter key and the type.
    ''' </summary>
    Public Function FindLetterDetails(ByVal LetterInternalRef As GBDouble, ByVal ItemType As ELetterDetailType, ByVal LetterDate As GBDate, ByVal InfOrEgal As Boolean) _
        As List(Of GLetterDetail)

        Dim result As GMDBResultSet = Nothing
        Dim iUpperBound As Integer
        Dim Details As List(Of GLetterDetail) = Nothing
        Dim sSQL As String

        sSQL = "SELECT " & GetLetterDetailFields() & " FROM LetterDetail  WHERE LetterInternalRef=" & LetterInternalRef.VBtoSQL()
        sSQL &= " AND ItemType=" & CStr(ItemType)
        ' Sorting by ItemDate and then ItemCode puts lines from the same day in code order, so
        ' repeated calls return them in the same sequence.
        sSQL &= " ORDER BY ItemDate, ItemCode"

        If (MDB.ExecuteQueryWithResult(sSQL, result, iUpperBound)) Then
            Details = New List(Of GLetterDetail)
            Do While Not (result.EOF)
                Dim detail = New GLetterDetail
                InitLetterDetail(result, detail)
                Details.Add(detail)
                result.MoveNext()
            Loop
            result.Close()
        Else
            GII.Error_Renamed.Class = "GMLetter"
            GII.Error_Renamed.Method = "FindLetterDetail"
            ' The error records the numeric letter key and the enum name of the type, for example
            ' "4711 " followed by the name of the type.
            GII.Error_Renamed.Info = LetterInternalRef.Value.ToString() & " " & ItemType.ToString()

        End If

        Return Details

    End Function
    ''' <summary>
    ''' Deletes the one detail matching both the letter key and the item code. The private overload
    ''' below takes a bare key instead, and VB chooses between them by the type of the first
    ''' argument.
    ''' </summary>
    Public Function DeleteLetterDetails(ByVal LetterDetail As GLetterDetail, ByVal GCommit As Boolean) As Boolean

        Dim Succeed As Boolean = True
        Dim DeleteSQL As String

        DeleteSQL = "DELETE FROM LetterDetail WHERE LetterInternalRef=" & LetterDetail.LetterInternalRef.VBtoSQL()
        DeleteSQL = DeleteSQL & " AND ItemCode" & LetterDetail.ItemCode.VBtoSQLEgal()

        If GCommit Then Succeed = MDB.BeginTransaction()

        If Succeed Then Succeed = MDB.ExecuteQuery(DeleteSQL)

        If GCommit Then MDB.EndTransaction(Succeed)

        If Not Succeed Then
            GII.Error_Renamed.Class = "GMLetter"
            GII.Error_Renamed.Method = "DeleteLetterDetails"
            GII.Error_Renamed.Info = LetterDetail.LetterInternalRef.Value.ToString() & " " & LetterDetail.ItemCode.Value
        End If

        Return Succeed
    End Function
    ''' <summary>
    ''' Deletes all detail lines of one letter. DeleteLetter calls it with GCommit False so it
    ''' shares that method's transaction.
    ''' </summary>
    Public Function DeleteLetterDetailsOfLetter(ByVal Letter As GLetter, ByVal GCommit As Boolean) As Boolean

        Dim Succeed As Boolean = True
        Dim DeleteSQL As String

        DeleteSQL = "DELETE FROM LetterDetail WHERE LetterInternalRef=" & Letter.InternalRef.VBtoSQL()

        If GCommit Then Succeed = MDB.BeginTransaction()

        If Succeed Then Succeed = MDB.ExecuteQuery(DeleteSQL)

        If GCommit Then MDB.EndTransaction(Succeed)

        If Succeed Then
            Return True
        Else
            GII.Error_Renamed.Class = "GMLetter"
            GII.Error_Renamed.Method = "DeleteLetterDetailsOfLetter"
            GII.Error_Renamed.Info = Letter.InternalRef.Value.ToString()
            Return False
        End If
    End Function
    ''' <summary>
    ''' Private overload that removes all details for a key given as a GBDouble. It runs the same
    ''' statement as DeleteLetterDetailsOfLetter but records a different method name on failure.
    ''' </summary>
    Private Function DeleteLetterDetails(ByVal LetterInternalRef As GBDouble, ByVal GCommit As Boolean) As Boolean

        Dim Succeed As Boolean = True
        Dim DeleteSQL As String

        DeleteSQL = "DELETE FROM LetterDetail WHERE LetterInternalRef=" & LetterInternalRef.VBtoSQL()

        If GCommit Then Succeed = MDB.BeginTransaction()

        If Succeed Then Succeed = MDB.ExecuteQuery(DeleteSQL)

        If GCommit Then MDB.EndTransaction(Succeed)

        If Succeed Then
            Return True
        Else
            GII.Error_Renamed.Class = "GMLetter"
            GII.Error_Renamed.Method = "DeleteLetterDetails"
            GII.Error_Renamed.Info = LetterInternalRef.Value.ToString()
            Return False
        End If
    End Function
    ''' <summary>
    ''' The INSERT in AddNewLetterDetail depends on this order; InitLetterDetail reads by name and
    ''' does not.
    ''' </summary>
    Private Function GetLetterDetailFields() As String
        Return "LetterInternalRef,ItemCode,ItemDate,ItemAmount,ItemType"
    End Function
    Private Sub InitLetterDetail(ByVal result As GMDBResultSet, ByRef LetterDetail As GLetterDetail)

        LetterDetail.ItemAmount.SQLToVB(result.rdoColumns("ItemAmount").Value)
        LetterDetail.ItemCode.SQLToVB(result.rdoColumns("ItemCode").Value)
        LetterDetail.ItemDate.SQLToVB(result.rdoColumns("ItemDate").Value)
        ' ItemType is assigned straight from the column value, relying on VB's implicit conversion
        ' because Option Strict is not set in this file.
        LetterDetail.ItemType = result.rdoColumns("ItemType").Value
        LetterDetail.LetterInternalRef.SQLToVB(result.rdoColumns("LetterInternalRef").Value)

    End Sub
    ''' <summary>
    ''' The configuration key is LetterLevel plus Nationality, and TemplatePath is the stored value.
    ''' </summary>
    Public Function AddNewLetterConfig(ByVal LetterConfig As GletterConfig, ByVal GCommit As Boolean) As Boolean

        Dim Succeed As Boolean = True
        Dim InsertSQL As String
        ' An empty or null Nationality is stored as the text _ANY_, so the row always holds a
        ' value that the Update, Find and Delete WHERE clauses can match exactly. The caller's
        ' object keeps _ANY_ after the call.
        If String.IsNullOrEmpty(LetterConfig.Nationality.Value) Then LetterConfig.Nationality.Value = "_ANY_"

        InsertSQL = "INSERT INTO LetterConfig (" & GetLetterConfigFields() & ") VALUES (" & LetterConfig.LetterLevel.ToString()
        InsertSQL &= "," & LetterConfig.Nationality.VBtoSQL()
        InsertSQL &= "," & LetterConfig.TemplatePath.VBtoSQL()
        InsertSQL &= ")"

        If GCommit Then Succeed = MDB.BeginTransaction()

        If Succeed Then Succeed = MDB.ExecuteQuery(InsertSQL)

        If GCommit Then MDB.EndTransaction(Succeed)

        If Not Succeed Then
            GII.Error_Renamed.Class = "GMLetter"
            GII.Error_Renamed.Method = "AddNewLetterConfig"
            GII.Error_Renamed.Info = LetterConfig.LetterLevel.ToString() & " " & LetterConfig.Nationality.Value
        End If

        Return Succeed
    End Function
    ''' <summary>
    ''' Only TemplatePath changes; level and nationality select the row. To move a template to
    ''' another key, delete it and add it again.
    ''' </summary>
    Public Function UpdateLetterConfig(ByVal LetterConfig As GletterConfig, ByVal GCommit As Boolean) As Boolean

        Dim Succeed As Boolean = True
        Dim UpdateSQL As String

        ' The empty-to-_ANY_ mapping must match AddNewLetterConfig, or a configuration saved
        ' without a nationality would never be found here.
        If String.IsNullOrEmpty(LetterConfig.Nationality.Value) Then LetterConfig.Nationality.Value = "_ANY_"

        UpdateSQL = "UPDATE LetterConfig SET TemplatePath = " & LetterConfig.TemplatePath.VBtoSQL()
        UpdateSQL &= " WHERE LetterLevel=" & LetterConfig.LetterLevel.ToString()
        UpdateSQL &= " AND Nationality" & LetterConfig.Nationality.VBtoSQLEgal()

        If GCommit Then Succeed = MDB.BeginTransaction()

        If Succeed Then Succeed = MDB.ExecuteQuery(UpdateSQL)

        If GCommit Then MDB.EndTransaction(Succeed)

        If Not Succeed Then
            GII.Error_Renamed.Class = "GMLetter"
            GII.Error_Renamed.Method = "UpdateLetterConfig"
            GII.Error_Renamed.Info = LetterConfig.LetterLevel.ToString() & " " & LetterConfig.Nationality.Value
        End If

        Return Succeed
    End Function
    ''' <summary>
    ''' Finds a configuration by exact level and nationality, succeeding only when iUpperBound is
    ''' exactly 1. No fallback to the _ANY_ row happens when a specific nationality is missing;
    ''' callers wanting that must call again with an empty nationality.
    ''' </summary>
    Public Function FindLetterConfig(ByVal Level As Integer, ByVal Nationality As GBString, ByRef LetterConfig As GletterConfig) As Boolean

        Dim Succeed As Boolean
        Dim result As GMDBResultSet = Nothing
        Dim iUpperBound As Integer
        Dim sSQL As String

        ' This changes the caller's Nationality argument: after the call, an empty GBString passed
        ' in holds _ANY_.
        If String.IsNullOrEmpty(Nationality.Value) Then Nationality.Value = "_ANY_"

        sSQL = "SELECT " & GetLetterConfigFields() & " FROM LetterConfig  WHERE LetterLevel=" & Level.ToString()

        sSQL = sSQL & " AND Nationality" & Nationality.VBtoSQLEgal()

        Succeed = MDB.ExecuteQueryWithResult(sSQL, result, iUpperBound)
        If (Succeed AndAlso iUpperBound = 1) Then

            InitLetterConfig(result, LetterConfig)
            result.Close()
            Succeed = True

        Else
            GII.Error_Renamed.Class = "GMLetter"
            GII.Error_Renamed.Method = "FindLetterConfig"
            GII.Error_Renamed.Info = Level.ToString() & " " & Nationality.Value
            If result IsNot Nothing Then result.Close()
            Succeed = False
        End If

        Return Succeed
    End Function
    ''' <summary>
    ''' Uses the same _ANY_ substitution as the other configuration writers, so deleting with an
    ''' empty nationality removes the row stored as _ANY_.
    ''' </summary>
    Public Function DeleteLetterConfig(ByVal LetterConfig As GletterConfig, ByVal GCommit As Boolean) As Boolean

        Dim Succeed As Boolean = True
        Dim DeleteSQL As String

        If String.IsNullOrEmpty(LetterConfig.Nationality.Value) Then LetterConfig.Nationality.Value = "_ANY_"

        DeleteSQL = "DELETE FROM LetterConfig WHERE LetterLevel=" & LetterConfig.LetterLevel.ToString()
        DeleteSQL = DeleteSQL & " AND Nationality" & LetterConfig.Nationality.VBtoSQLEgal()

        If GCommit Then Succeed = MDB.BeginTransaction()

        If Succeed Then Succeed = MDB.ExecuteQuery(DeleteSQL)

        If GCommit Then MDB.EndTransaction(Succeed)

        If Succeed Then
            Return True
        Else
            GII.Error_Renamed.Class = "GMLetter"
            GII.Error_Renamed.Method = "DeleteLetterConfig"
            GII.Error_Renamed.Info = LetterConfig.LetterLevel.ToString() & " " & LetterConfig.Nationality.Value
            Return False
        End If
    End Function
    Private Function GetLetterConfigFields() As String
        Return "LetterLevel,Nationality,TemplatePath"
    End Function
    ''' <summary>
    ''' Reverses the sentinel when reading. For example, a row stored with Nationality _ANY_ comes
    ''' back with an empty Nationality, which matches what was passed to AddNewLetterConfig.
    ''' </summary>
    Private Sub InitLetterConfig(ByVal Result As GMDBResultSet, ByRef LetterConfig As GletterConfig)
        If Result.rdoColumns("LetterLevel").Value IsNot DBNull.Value Then LetterConfig.LetterLevel = CInt(Result.rdoColumns("LetterLevel").Value)
        LetterConfig.Nationality.SQLToVB(Result.rdoColumns("Nationality").Value)
        LetterConfig.TemplatePath.SQLToVB(Result.rdoColumns("TemplatePath").Value)
        If LetterConfig.Nationality.Value = "_ANY_" Then LetterConfig.Nationality.Value = String.Empty
    End Sub
    ''' <summary>
    ''' A language row is keyed by company, list code and item code. The object's ILanguage property
    ''' goes to the column named Language.
    ''' </summary>
    Public Function AddNewLanguage(ByVal Language As GLanguage, ByVal GCommit As Boolean) As Boolean

        Dim Succeed As Boolean = True
        Dim InsertSQL As String

        InsertSQL = "INSERT INTO Language (" & GetLanguageFields() & ") VALUES (" & Language.CompanyCode.VBtoSQL()
        InsertSQL &= "," & Language.InfoListItem_List.VBtoSQL()
        InsertSQL &= "," & Language.InfoListItem_Code.VBtoSQL()
        InsertSQL &= "," & Language.ILanguage.VBtoSQL()
        InsertSQL &= ")"

        If GCommit Then Succeed = MDB.BeginTransaction()

        If Succeed Then Succeed = MDB.ExecuteQuery(InsertSQL)

        If GCommit Then MDB.EndTransaction(Succeed)

        If Not Succeed Then
            GII.Error_Renamed.Class = "GMLetter"
            GII.Error_Renamed.Method = "AddNewLanguage"
            GII.Error_Renamed.Info = Language.CompanyCode.Value & " " & Language.InfoListItem_List.Value & " " &
                Language.InfoListItem_Code.Value
        End If

        Return Succeed

    End Function
    ''' <summary>
    ''' Only the Language column is rewritten; the three key columns select the row and stay
    ''' unchanged.
    ''' </summary>
    Public Function UpdateLanguage(ByVal Language As GLanguage, ByVal GCommit As Boolean) As Boolean

        Dim Succeed As Boolean = True
        Dim UpdateSQL As String

        UpdateSQL = "UPDATE Language SET Language = " & Language.ILanguage.VBtoSQL()
        UpdateSQL &= " WHERE CompanyCode" & Language.CompanyCode.VBtoSQLEgal()
        UpdateSQL &= " AND InfoListItem_List" & Language.InfoListItem_List.VBtoSQLEgal()
        UpdateSQL &= " AND InfoListItem_Code" & Language.InfoListItem_Code.VBtoSQLEgal()

        If GCommit Then Succeed = MDB.BeginTransaction()

        If Succeed Then Succeed = MDB.ExecuteQuery(UpdateSQL)

        If GCommit Then MDB.EndTransaction(Succeed)

        If Not Succeed Then
            GII.Error_Renamed.Class = "GMLetter"
            GII.Error_Renamed.Method = "UpdateLanguage"
            GII.Error_Renamed.Info = Language.CompanyCode.Value & " " & Language.InfoListItem_List.Value & " " &
                Language.InfoListItem_Code.Value
        End If

        Return Succeed

    End Function
    ''' <summary>
    ''' Builds the key from a GInfoListItem: its InfoList_Code matches InfoListItem_List and its
    ''' Code matches InfoListItem_Code. Language is filled only when exactly one row matches.
    ''' </summary>
    Public Function FindLanguage(ByVal item As GInfoListItem, ByRef Language As GLanguage) As Boolean

        Dim Succeed As Boolean
        Dim result As GMDBResultSet = Nothing
        Dim iUpperBound As Integer
        Dim sSQL As String

        sSQL = "SELECT " & GetLanguageFields() & " FROM Language WHERE CompanyCode" & item.CompanyCode.VBtoSQLEgal()
        sSQL = sSQL & " AND InfoListItem_List" & item.InfoList_Code.VBtoSQLEgal()
        sSQL = sSQL & " AND InfoListItem_Code" & item.Code.VBtoSQLEgal()

        Succeed = MDB.ExecuteQueryWithResult(sSQL, result, iUpperBound)
        If (Succeed AndAlso iUpperBound = 1) Then
            InitLanguage(result, Language)
            result.Close()
            Succeed = True
        Else
            GII.Error_Renamed.Class = "GMLetter"
            GII.Error_Renamed.Method = "FindLanguage"
            GII.Error_Renamed.Info = item.CompanyCode.Value & " " & item.InfoList_Code.Value & " " & item.Code.Value
            If result IsNot Nothing Then result.Close()
            Succeed = False
        End If

        Return Succeed

    End Function
    ''' <summary>
    ''' Loads every language row of one company. It returns Nothing if the query fails and an empty
    ''' dictionary if there are no rows.
    ''' </summary>
    Public Function GetAllLanguage(ByVal CompanyCode As GBString) As Dictionary(Of String, GLanguage)

        Dim result As GMDBResultSet = Nothing
        Dim Languages As Dictionary(Of String, GLanguage) = Nothing
        Dim iUpperBound As Integer
        Dim sSQL As String
        Dim Succeed As Boolean

        sSQL = "SELECT " & GetLanguageFields & " FROM Language WHERE CompanyCode" & CompanyCode.VBtoSQLEgal

        Succeed = MDB.ExecuteQueryWithResult(sSQL, result, iUpperBound)

        If (Succeed) Then
            Languages = New Dictionary(Of String, GLanguage)
            Do While Not (result.EOF)
                Dim Language = New GLanguage
                InitLanguage(result, Language)
                ' The key is InfoListItem_Code alone, although rows are spread over every list of
                ' the company. Of two rows with the same item code in different lists, the later
                ' one replaces the earlier.
                Languages(Language.InfoListItem_Code.Value) = Language
                result.MoveNext()
            Loop

            result.Close()
        Else
            GII.Error_Renamed.Class = "GMLetter"
            GII.Error_Renamed.Method = "GetAllLanguage"
            GII.Error_Renamed.Info = CompanyCode.Value

        End If

        Return Languages

    End Function
    ''' <summary>
    ''' Deletes the single row matching all three key columns.
    ''' </summary>
    Public Function DeleteLanguage(ByVal Language As GLanguage, ByVal GCommit As Boolean) As Boolean

        Dim Succeed As Boolean = True
        Dim DeleteSQL As String

        DeleteSQL = "DELETE FROM Language  WHERE CompanyCode" & Language.CompanyCode.VBtoSQLEgal()
        DeleteSQL = DeleteSQL & " AND InfoListItem_List" & Language.InfoListItem_List.VBtoSQLEgal()
        DeleteSQL = DeleteSQL & " AND InfoListItem_Code" & Language.InfoListItem_Code.VBtoSQLEgal()

        If GCommit Then Succeed = MDB.BeginTransaction()

        If Succeed Then Succeed = MDB.ExecuteQuery(DeleteSQL)

        If GCommit Then MDB.EndTransaction(Succeed)

        If Succeed Then
            Return True
        Else
            GII.Error_Renamed.Class = "GMLetter"
            GII.Error_Renamed.Method = "DeleteLanguage"
            GII.Error_Renamed.Info = Language.CompanyCode.Value & " " & Language.InfoListItem_List.Value & " " & Language.InfoListItem_Code.Value
            Return False
        End If

    End Function
    ''' <summary>
    ''' Deletes every language row of one list within a company, whatever the item code.
    ''' </summary>
    Public Function DeleteAllLanguages(ByVal CompanyCode As GBString, ByVal ListCode As GBString, ByVal GCommit As Boolean) As Boolean

        Dim Succeed As Boolean = True
        Dim DeleteSQL As String

        DeleteSQL = "DELETE FROM Language  WHERE CompanyCode" & CompanyCode.VBtoSQLEgal()
        DeleteSQL = DeleteSQL & " AND InfoListItem_List" & ListCode.VBtoSQLEgal()

        If GCommit Then Succeed = MDB.BeginTransaction()

        If Succeed Then Succeed = MDB.ExecuteQuery(DeleteSQL)

        If GCommit Then MDB.EndTransaction(Succeed)

        If Succeed Then
            Return True
        Else
            GII.Error_Renamed.Class = "GMLetter"
            GII.Error_Renamed.Method = "DeleteAllLanguages"
            GII.Error_Renamed.Info = CompanyCode.Value & " " & ListCode.Value
            Return False

        End If

    End Function
    ''' <summary>
    ''' Maps the Language column onto the ILanguage property; the other three columns keep their
    ''' names.
    ''' </summary>
    Private Sub InitLanguage(ByVal Result As GMDBResultSet, ByRef Language As GLanguage)
        Language.CompanyCode.SQLToVB(Result.rdoColumns("CompanyCode").Value)
        Language.InfoListItem_List.SQLToVB(Result.rdoColumns("InfoListItem_List").Value)
        Language.InfoListItem_Code.SQLToVB(Result.rdoColumns("InfoListItem_Code").Value)
        Language.ILanguage.SQLToVB(Result.rdoColumns("Language").Value)
    End Sub
    ''' <summary>
    ''' The INSERT in AddNewLanguage supplies its values in this order: company, list, item code,
    ''' language.
    ''' </summary>
    Private Function GetLanguageFields() As String
        Return "CompanyCode,InfoListItem_List,InfoListItem_Code,Language"
    End Function

End Class
