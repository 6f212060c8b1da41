' Reads and writes the RepAssurance, TableTempo, ValJourAss and InsuredDays tables by building SQL
' text from the fields of a passed object and handing it to MDB. Each write method follows one
' pattern. When GCommit is True it opens a transaction with MDB.BeginTransaction, runs the
' statement only if that succeeded, and then passes the outcome to MDB.EndTransaction. When
' GCommit is False the statement runs in whatever transaction the caller already holds. Lookups
' fill the passed object from the first returned row and return False when no row matches.
' ValJourAss can also be walked row by row through the cursor kept in resultValAss, which
' FindFirstValAss opens and FindNextValAss advances.
Option Strict Off
Option Explicit On

<System.Runtime.InteropServices.ProgId("GMASSU_NET.GMASSU")> Public Class GMASSU
	''' <summary>
	''' Open result set for the ValJourAss scan. FindFirstValAss replaces it with a new query over
	''' the whole table, and FindNextValAss advances and closes it, so one instance can run only one
	''' scan at a time and a second FindFirstValAss restarts from the first row.
	''' </summary>
	Dim resultValAss As GBasic.GMDBResultSet

    ''' <summary>
    ''' Inserts one RepAssurance row keyed by duree. The six price values are rendered with VBtoSQL,
    ''' while duree is appended as it is. For duree 7 the value list begins VALUES (7, followed by
    ''' the six converted values in column order. The SNTF properties feed the STNF columns. GCommit
    ''' is only read, never changed.
    ''' </summary>
    Public Function AddNewAss(ByRef Assu As GASSU, ByRef GCommit As Boolean) As Boolean
        Dim StrSQL As String

        AddNewAss = True
        StrSQL = "INSERT INTO RepAssurance(duree,CLUBAdulte,STGMAdulte,STNFAdulte,"
        StrSQL = StrSQL & "STGMEnfant,CLUBEnfant,STNFEnfant)"
        StrSQL = StrSQL & " VALUES (" & Assu.duree
        StrSQL = StrSQL & "," & Assu.CLUBAdulte.VBtoSQL
        StrSQL = StrSQL & "," & Assu.STGMAdulte.VBtoSQL
        StrSQL = StrSQL & "," & Assu.SNTFAdulte.VBtoSQL
        StrSQL = StrSQL & "," & Assu.STGMEnfant.VBtoSQL
        StrSQL = StrSQL & "," & Assu.CLUBEnfant.VBtoSQL
        StrSQL = StrSQL & "," & Assu.SNTFEnfant.VBtoSQL
        StrSQL = StrSQL & ")"
        ' The result starts as True so that, without GCommit, the query runs at once; with
        ' GCommit, a failed BeginTransaction sets it to False and the query is skipped.
        If GCommit Then AddNewAss = MDB.BeginTransaction
        If AddNewAss Then AddNewAss = MDB.ExecuteQuery(StrSQL)
        ' This runs whenever GCommit is True, even after a failed BeginTransaction, and receives
        ' the final success flag.
        If GCommit Then MDB.EndTransaction(AddNewAss)
        ' Every write method records the class name, its own method name and the row key in
        ' GSTT.Error_Renamed on failure, and leaves those fields untouched on success.
        If Not AddNewAss Then
            GSTT.Error_Renamed.Class = "GMASSU"
            GSTT.Error_Renamed.Method = "AddNewAss"
            GSTT.Error_Renamed.Info = Assu.duree
        End If
    End Function
	
	''' <summary>
	''' Fills the six price fields of Assu from the RepAssurance row whose duree matches Assu.duree;
	''' duree is the input and is not read back. It returns False both when the query fails and when
	''' no row matches, and only the first matching row is read.
	''' </summary>
	Public Function FindAssByDuree(ByRef Assu As GASSU) As Boolean
		Dim StrSQL As String
		
		Dim rs As GBasic.GMDBResultSet = Nothing
		
		StrSQL = "SELECT duree,CLUBAdulte,STGMAdulte,STNFAdulte,STGMEnfant,CLUBEnfant,"
		StrSQL = StrSQL & "STNFEnfant FROM RepAssurance WHERE duree = " & Assu.duree
		Dim nbResult As Integer
		FindAssByDuree = MDB.ExecuteQueryWithResult(StrSQL, rs, nbResult)
		
		' This lookup logs its SQL text and whether the query ran before the row count is checked,
		' so an empty result still logs True.
		log.Log(StrSQL & " : " & FindAssByDuree.ToString(), True, True)
		
		If FindAssByDuree Then
			If nbResult > 0 Then
				Assu.CLUBAdulte.SQLToVB(rs.rdoColumns("CLUBAdulte"))
				Assu.STGMAdulte.SQLToVB(rs.rdoColumns("STGMAdulte"))
				Assu.SNTFAdulte.SQLToVB(rs.rdoColumns("STNFAdulte"))
				Assu.STGMEnfant.SQLToVB(rs.rdoColumns("STGMEnfant"))
				Assu.CLUBEnfant.SQLToVB(rs.rdoColumns("CLUBEnfant"))
				Assu.SNTFEnfant.SQLToVB(rs.rdoColumns("STNFEnfant"))
			Else
				FindAssByDuree = False
			End If
			' The result set is closed only when the query succeeded, on both the found and the
			' not-found paths.
			rs.Close()
		End If
		' A missing row is reported in GSTT the same way as a failed query.
		If Not FindAssByDuree Then
			GSTT.Error_Renamed.Class = "GMASSU"
			GSTT.Error_Renamed.Method = "FindAssByDuree"
			GSTT.Error_Renamed.Info = Assu.duree
		End If
	End Function
	
	''' <summary>
	''' Removes every RepAssurance row whose duree equals Assu.duree; only duree is read from Assu.
	''' </summary>
	Public Function DeleteAss(ByRef Assu As GASSU, ByRef GCommit As Boolean) As Boolean
		Dim StrSQL As String
		
		DeleteAss = True
		StrSQL = " DELETE FROM RepAssurance WHERE duree = " & Assu.duree
		If GCommit Then DeleteAss = MDB.BeginTransaction
		If DeleteAss Then DeleteAss = MDB.ExecuteQuery(StrSQL)
		If GCommit Then MDB.EndTransaction(DeleteAss)
		If Not DeleteAss Then
			GSTT.Error_Renamed.Class = "GMASSU"
			GSTT.Error_Renamed.Method = "DeleteAss"
			GSTT.Error_Renamed.Info = Assu.duree
		End If
	End Function
	
	''' <summary>
	''' Rewrites all six price columns of the row that matches Assu.duree. duree acts as the key and
	''' is never itself updated.
	''' </summary>
	Public Function UpdateAss(ByRef Assu As GASSU, ByRef GCommit As Boolean) As Boolean
		Dim StrSQL As String
		
		UpdateAss = True
		StrSQL = " UPDATE RepAssurance SET CLUBAdulte=" & Assu.CLUBAdulte.VBtoSQL
		StrSQL = StrSQL & ",STGMAdulte=" & Assu.STGMAdulte.VBtoSQL
		StrSQL = StrSQL & ",STNFAdulte=" & Assu.SNTFAdulte.VBtoSQL
		StrSQL = StrSQL & ",STGMEnfant=" & Assu.STGMEnfant.VBtoSQL
		StrSQL = StrSQL & ",CLUBEnfant=" & Assu.CLUBEnfant.VBtoSQL
		StrSQL = StrSQL & ",STNFEnfant=" & Assu.SNTFEnfant.VBtoSQL
		StrSQL = StrSQL & " WHERE duree = " & Assu.duree
		If GCommit Then UpdateAss = MDB.BeginTransaction
		If UpdateAss Then UpdateAss = MDB.ExecuteQuery(StrSQL)
		If GCommit Then MDB.EndTransaction(UpdateAss)
		If Not UpdateAss Then
			GSTT.Error_Renamed.Class = "GMASSU"
			GSTT.Error_Renamed.Method = "UpdateAss"
			GSTT.Error_Renamed.Info = Assu.duree
		End If
	End Function

    ''' <summary>
    ''' Removes the TableTempo rows that match astmp.duree, using the same transaction and error
    ''' pattern as DeleteAss.
    ''' </summary>
    Public Function DeleteTmp(ByRef astmp As AssTmp, ByRef GCommit As Boolean) As Boolean
        Dim StrSQL As String

        DeleteTmp = True
        StrSQL = " DELETE FROM TableTempo WHERE duree = " & astmp.duree
        If GCommit Then DeleteTmp = MDB.BeginTransaction
        If DeleteTmp Then DeleteTmp = MDB.ExecuteQuery(StrSQL)
        If GCommit Then MDB.EndTransaction(DeleteTmp)
        If Not DeleteTmp Then
            GSTT.Error_Renamed.Class = "GMASSU"
            GSTT.Error_Renamed.Method = "DeleteTmp"
            GSTT.Error_Renamed.Info = astmp.duree
        End If
    End Function
    ''' <summary>
    ''' With no WHERE clause this empties TableTempo. The error Info is blank because there is no
    ''' key to report.
    ''' </summary>
    Public Function DeleteAllTmp(ByRef GCommit As Boolean) As Boolean
        Dim StrSQL As String

        DeleteAllTmp = True
        StrSQL = " DELETE FROM TableTempo"
        If GCommit Then DeleteAllTmp = MDB.BeginTransaction
        If DeleteAllTmp Then DeleteAllTmp = MDB.ExecuteQuery(StrSQL)
        If GCommit Then MDB.EndTransaction(DeleteAllTmp)
        If Not DeleteAllTmp Then
            GSTT.Error_Renamed.Class = "GMASSU"
            GSTT.Error_Renamed.Method = "DeleteAllTmp"
            GSTT.Error_Renamed.Info = ""
        End If
    End Function
	''' <summary>
	''' Inserts one TableTempo row. duree and the two quantities are appended as plain values, while
	''' the six prices and two amounts go through VBtoSQL. The column list and the value list must
	''' stay in the same order, because values are matched by position.
	''' </summary>
	Public Function AddnewTmp(ByRef astmp As AssTmp, ByRef GCommit As Boolean) As Boolean
		Dim StrSQL As String
		
		AddnewTmp = True
		StrSQL = " INSERT INTO TableTempo(duree,PrixCLUBAdulte,PrixCLUBEnfant,PrixSTGMAdulte,PrixSTGMEnfant,"
		StrSQL = StrSQL & "PrixSTNFAdulte,PrixSTNFEnfant,MontantA,MontantE,QuantiteA,QuantiteE)"
		StrSQL = StrSQL & " VALUES (" & astmp.duree
		StrSQL = StrSQL & "," & astmp.PrixCLUBAdulte.VBtoSQL
		StrSQL = StrSQL & "," & astmp.PrixCLUBEnfant.VBtoSQL
		StrSQL = StrSQL & "," & astmp.PrixSTGMAdulte.VBtoSQL
		StrSQL = StrSQL & "," & astmp.PrixSTGMEnfant.VBtoSQL
		StrSQL = StrSQL & "," & astmp.PrixSTNFAdulte.VBtoSQL
		StrSQL = StrSQL & "," & astmp.PrixSTNFEnfant.VBtoSQL
		StrSQL = StrSQL & "," & astmp.MontantA.VBtoSQL
		StrSQL = StrSQL & "," & astmp.MontantE.VBtoSQL
		StrSQL = StrSQL & "," & astmp.QuantiteA
		StrSQL = StrSQL & "," & astmp.QuantiteE
		StrSQL = StrSQL & ")"
		If GCommit Then AddnewTmp = MDB.BeginTransaction
		If AddnewTmp Then AddnewTmp = MDB.ExecuteQuery(StrSQL)
		If GCommit Then MDB.EndTransaction(AddnewTmp)
		If Not AddnewTmp Then
			GSTT.Error_Renamed.Class = "GMASSU"
			GSTT.Error_Renamed.Method = "AddNewTmp"
			GSTT.Error_Renamed.Info = astmp.duree
		End If
	End Function
	
	''' <summary>
	''' Overwrites every non-key TableTempo column of the row that matches astmp.duree, rendering
	''' each value the same way AddnewTmp does.
	''' </summary>
	Public Function UpdateTmp(ByRef astmp As AssTmp, ByRef GCommit As Boolean) As Boolean
		Dim StrSQL As String
		
		UpdateTmp = True
		StrSQL = " UPDATE TableTempo SET PrixCLUBAdulte=" & astmp.PrixCLUBAdulte.VBtoSQL
		StrSQL = StrSQL & ", PrixCLUBEnfant=" & astmp.PrixCLUBEnfant.VBtoSQL
		StrSQL = StrSQL & ", PrixSTGMAdulte=" & astmp.PrixSTGMAdulte.VBtoSQL
		StrSQL = StrSQL & ", PrixSTGMEnfant=" & astmp.PrixSTGMEnfant.VBtoSQL
		StrSQL = StrSQL & ", PrixSTNFAdulte=" & astmp.PrixSTNFAdulte.VBtoSQL
		StrSQL = StrSQL & ", PrixSTNFEnfant=" & astmp.PrixSTNFEnfant.VBtoSQL
		StrSQL = StrSQL & ", MontantA=" & astmp.MontantA.VBtoSQL
		StrSQL = StrSQL & ", MontantE=" & astmp.MontantE.VBtoSQL
		StrSQL = StrSQL & ", QuantiteA=" & astmp.QuantiteA
		StrSQL = StrSQL & ", QuantiteE=" & astmp.QuantiteE
		StrSQL = StrSQL & " WHERE duree = " & astmp.duree
		If GCommit Then UpdateTmp = MDB.BeginTransaction
		If UpdateTmp Then UpdateTmp = MDB.ExecuteQuery(StrSQL)
		If GCommit Then MDB.EndTransaction(UpdateTmp)
		If Not UpdateTmp Then
			GSTT.Error_Renamed.Class = "GMASSU"
			GSTT.Error_Renamed.Method = "Updatetmp"
			GSTT.Error_Renamed.Info = astmp.duree
		End If
	End Function
	
	''' <summary>
	''' Reads the TableTempo row for astmp.duree into astmp by column name, which SELECT * allows. A
	''' failed query or a missing row returns False without setting the GSTT error fields.
	''' </summary>
	Public Function FindTmp(ByRef astmp As AssTmp) As Boolean
		Dim StrSQL As String
		
		Dim rs As GBasic.GMDBResultSet = Nothing
		
		FindTmp = True
		StrSQL = "SELECT * FROM TableTempo WHERE duree = " & astmp.duree
        Dim nbResult As Integer
        FindTmp = MDB.ExecuteQueryWithResult(StrSQL, rs, nbResult)
        If FindTmp Then
            If nbResult > 0 Then
                astmp.MontantA.SQLToVB(rs.rdoColumns("MontantA"))
                astmp.MontantE.SQLToVB(rs.rdoColumns("MontantE"))
                astmp.PrixCLUBAdulte.SQLToVB(rs.rdoColumns("PrixCLUBAdulte"))
                astmp.PrixCLUBEnfant.SQLToVB(rs.rdoColumns("PrixCLUBEnfant"))
                astmp.PrixSTGMAdulte.SQLToVB(rs.rdoColumns("PrixSTGMAdulte"))
                astmp.PrixSTGMEnfant.SQLToVB(rs.rdoColumns("PrixSTGMEnfant"))
                astmp.PrixSTNFAdulte.SQLToVB(rs.rdoColumns("PrixSTNFAdulte"))
                astmp.PrixSTNFEnfant.SQLToVB(rs.rdoColumns("PrixSTNFEnfant"))
                ' The quantities are plain members, so the raw column Value is assigned directly
                ' and converted implicitly under Option Strict Off.
                astmp.QuantiteA = rs.rdoColumns("QuantiteA").Value
                astmp.QuantiteE = rs.rdoColumns("QuantiteE").Value
                FindTmp = True
            Else
                FindTmp = False
            End If
            rs.Close()
        End If
    End Function

    ''' <summary>
    ''' Starts a scan over all ValJourAss rows and loads the first one into valas. The result set
    ''' stays open in resultValAss for FindNextValAss and is closed here only when the table is
    ''' empty. The calling order is FindFirstValAss, then FindNextValAss until it returns False.
    ''' </summary>
    Public Function FindFirstValAss(ByRef valas As GValJourAss) As Boolean
        Dim StrSQL As String

        FindFirstValAss = True
        StrSQL = "SELECT * FROM ValJourAss"

        Dim nbResult As Integer
        FindFirstValAss = MDB.ExecuteQueryWithResult(StrSQL, resultValAss, nbResult)
        If FindFirstValAss Then
            If nbResult > 0 Then
                valas.PriceGroup_Code.SQLToVB(resultValAss.rdoColumns("PriceGroup_Code"))
                valas.ValAss.SQLToVB(resultValAss.rdoColumns("ValAss"))
                valas.ValSansAss.SQLToVB(resultValAss.rdoColumns("ValSansAss"))
                FindFirstValAss = True
            Else
                ' An empty table ends the scan at once, so the cursor is closed here rather than
                ' by FindNextValAss.
                resultValAss.Close()
                FindFirstValAss = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Advances the scan opened by FindFirstValAss and loads the next row into valas. On reaching
    ''' EOF it closes the result set and returns False. If no scan was ever opened it also returns
    ''' False.
    ''' </summary>
    Public Function FindNextValAss(ByRef valas As GValJourAss) As Boolean

        If Not resultValAss Is Nothing Then
        End If

        If Not resultValAss Is Nothing Then
            resultValAss.MoveNext()

            If resultValAss.EOF Then
                resultValAss.Close()
                FindNextValAss = False
            Else
                valas.PriceGroup_Code.SQLToVB(resultValAss.rdoColumns("PriceGroup_Code"))
                valas.ValAss.SQLToVB(resultValAss.rdoColumns("ValAss"))
                valas.ValSansAss.SQLToVB(resultValAss.rdoColumns("ValSansAss"))
                FindNextValAss = True
            End If
        Else
            FindNextValAss = False
        End If
    End Function

    ''' <summary>
    ''' Updates both values of the ValJourAss row whose price group matches valas.PriceGroup_Code.
    ''' </summary>
    Public Function UpdateValAss(ByRef valas As GValJourAss, ByRef GCommit As Boolean) As Boolean
        Dim StrSQL As String

        UpdateValAss = True
        StrSQL = " UPDATE ValJourAss SET ValAss=" & valas.ValAss.VBtoSQL
        StrSQL = StrSQL & ",ValSansAss=" & valas.ValSansAss.VBtoSQL
        ' No '=' is written here, so VBtoSQLEgal must supply the comparison as well as the value.
        StrSQL = StrSQL & " WHERE PriceGroup_Code" & valas.PriceGroup_Code.VBtoSQLEgal
        If GCommit Then UpdateValAss = MDB.BeginTransaction
        If UpdateValAss Then UpdateValAss = MDB.ExecuteQuery(StrSQL)
        If GCommit Then MDB.EndTransaction(UpdateValAss)
        If Not UpdateValAss Then
            GSTT.Error_Renamed.Class = "GMASSU"
            GSTT.Error_Renamed.Method = "UpdateValAss"
            ' Info takes the raw Value of the price group rather than its SQL form.
            GSTT.Error_Renamed.Info = valas.PriceGroup_Code.Value
        End If
    End Function
    ''' <summary>
    ''' Inserts one ValJourAss row with all three values rendered through VBtoSQL, whereas the WHERE
    ''' clauses use VBtoSQLEgal.
    ''' </summary>
    Public Function AddnewValAss(ByRef valas As GValJourAss, ByRef GCommit As Boolean) As Boolean
        Dim StrSQL As String

        AddnewValAss = True
        StrSQL = " INSERT INTO ValJourAss(PriceGroup_Code,ValAss,ValSansAss)"
        StrSQL = StrSQL & " VALUES (" & valas.PriceGroup_Code.VBtoSQL
        StrSQL = StrSQL & "," & valas.ValAss.VBtoSQL
        StrSQL = StrSQL & "," & valas.ValSansAss.VBtoSQL
        StrSQL = StrSQL & ")"
        If GCommit Then AddnewValAss = MDB.BeginTransaction
        If AddnewValAss Then AddnewValAss = MDB.ExecuteQuery(StrSQL)
        If GCommit Then MDB.EndTransaction(AddnewValAss)
        If Not AddnewValAss Then
            GSTT.Error_Renamed.Class = "GMASSU"
            GSTT.Error_Renamed.Method = "AddnewValAss"
            GSTT.Error_Renamed.Info = valas.PriceGroup_Code.Value
        End If
    End Function

    ''' <summary>
    ''' Deletes the ValJourAss rows matched on PriceGroup_Code through VBtoSQLEgal, in the same way
    ''' as UpdateValAss.
    ''' </summary>
    Public Function DeleteValAss(ByRef valas As GValJourAss, ByRef GCommit As Boolean) As Boolean
        Dim StrSQL As String

        DeleteValAss = True
        StrSQL = " DELETE FROM ValJourAss WHERE PriceGroup_Code" & valas.PriceGroup_Code.VBtoSQLEgal
        If GCommit Then DeleteValAss = MDB.BeginTransaction
        If DeleteValAss Then DeleteValAss = MDB.ExecuteQuery(StrSQL)
        If GCommit Then MDB.EndTransaction(DeleteValAss)
        If Not DeleteValAss Then
            GSTT.Error_Renamed.Class = "GMASSU"
            GSTT.Error_Renamed.Method = "DeleteValAss"
            GSTT.Error_Renamed.Info = valas.PriceGroup_Code.Value
        End If
    End Function

    ''' <summary>
    ''' Loads ValAss and ValSansAss for the price group given in valas. It uses its own local result
    ''' set, so a scan held in resultValAss is not disturbed. It returns False when the query fails
    ''' or no row matches.
    ''' </summary>
    Public Function FindValAssByPG(ByRef valas As GValJourAss) As Boolean
        Dim StrSQL As String

        Dim rs As GBasic.GMDBResultSet = Nothing

        FindValAssByPG = True
        StrSQL = "SELECT * FROM ValJourAss WHERE PriceGroup_Code" & valas.PriceGroup_Code.VBtoSQLEgal
        Dim nbResult As Integer
        FindValAssByPG = MDB.ExecuteQueryWithResult(StrSQL, rs, nbResult)
        If FindValAssByPG Then
            If nbResult > 0 Then
                valas.ValAss.SQLToVB(rs.rdoColumns("ValAss"))
                valas.ValSansAss.SQLToVB(rs.rdoColumns("ValSansAss"))
                FindValAssByPG = True
            Else
                FindValAssByPG = False
            End If
            rs.Close()
        End If
    End Function

    ''' <summary>
    ''' Empties InsuredDays with no condition. The error Info is blank because no key applies.
    ''' </summary>
    Public Function DeleteAllInsuredDay(ByRef GCommit As Boolean) As Boolean
        Dim StrSQL As String

        DeleteAllInsuredDay = True
        StrSQL = " DELETE FROM InsuredDays"
        If GCommit Then DeleteAllInsuredDay = MDB.BeginTransaction
        If DeleteAllInsuredDay Then DeleteAllInsuredDay = MDB.ExecuteQuery(StrSQL)
        If GCommit Then MDB.EndTransaction(DeleteAllInsuredDay)
        If Not DeleteAllInsuredDay Then
            GSTT.Error_Renamed.Class = "GMASSU"
            GSTT.Error_Renamed.Method = "DeleteAllInsuredDay"
            GSTT.Error_Renamed.Info = ""
        End If
    End Function

    ''' <summary>
    ''' Inserts one InsuredDays row keyed by DateAnalyse. The three quantities are appended as plain
    ''' values, and only Montant goes through VBtoSQL.
    ''' </summary>
    Public Function AddnewInsuredDay(ByRef InDa As GinsuredDay, ByRef GCommit As Boolean) As Boolean
        Dim StrSQL As String

        AddnewInsuredDay = True
        StrSQL = " INSERT INTO InsuredDays(DateAnalyse,Montant,QteAss,QteNonAss,QteTotale)"
        ' The date literal is built by DateVBtoSQL from MDB.BaseType, so its text depends on that
        ' value, while the error Info uses DateFormatString instead.
        StrSQL = StrSQL & " VALUES (" & InDa.DateAnalyse.DateVBtoSQL(MDB.BaseType)
        StrSQL = StrSQL & "," & InDa.Montant.VBtoSQL
        StrSQL = StrSQL & "," & InDa.QteAss
        StrSQL = StrSQL & "," & InDa.QteNonAss
        StrSQL = StrSQL & "," & InDa.QteTotale
        StrSQL = StrSQL & ")"
        If GCommit Then AddnewInsuredDay = MDB.BeginTransaction
        If AddnewInsuredDay Then AddnewInsuredDay = MDB.ExecuteQuery(StrSQL)
        If GCommit Then MDB.EndTransaction(AddnewInsuredDay)
        If Not AddnewInsuredDay Then
            GSTT.Error_Renamed.Class = "GMASSU"
            GSTT.Error_Renamed.Method = "AddnewInsuredDay"
            GSTT.Error_Renamed.Info = InDa.DateAnalyse.DateFormatString
        End If
    End Function

    ''' <summary>
    ''' Rewrites the amount and the quantities of the InsuredDays row whose DateAnalyse matches. The
    ''' date is formatted the same way as in AddnewInsuredDay, so the comparison sees the same
    ''' literal.
    ''' </summary>
    Public Function UpdateInsuredDay(ByRef InDa As GinsuredDay, ByRef GCommit As Boolean) As Boolean
        Dim StrSQL As String

        UpdateInsuredDay = True
        StrSQL = " UPDATE InsuredDays SET Montant=" & InDa.Montant.VBtoSQL
        StrSQL = StrSQL & ",QteAss=" & InDa.QteAss
        StrSQL = StrSQL & ",QteNonAss=" & InDa.QteNonAss
        StrSQL = StrSQL & ",QteTotale=" & InDa.QteTotale
        StrSQL = StrSQL & " WHERE DateAnalyse =" & InDa.DateAnalyse.DateVBtoSQL(MDB.BaseType)
        If GCommit Then UpdateInsuredDay = MDB.BeginTransaction
        If UpdateInsuredDay Then UpdateInsuredDay = MDB.ExecuteQuery(StrSQL)
        If GCommit Then MDB.EndTransaction(UpdateInsuredDay)
        If Not UpdateInsuredDay Then
            GSTT.Error_Renamed.Class = "GMASSU"
            GSTT.Error_Renamed.Method = "UpdateInsuredDay"
            GSTT.Error_Renamed.Info = InDa.DateAnalyse.DateFormatString
        End If
    End Function

End Class
