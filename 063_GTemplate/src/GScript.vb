' Parses a table-creation script, optionally decrypting each line, into in-memory tables, fields
' and keys, and then uses the result to move every company-code column of a database file from one
' code to another. LoadScript must run first. It clears and refills the dictionaries of tables,
' fields and keys, and it collects the company-code columns into companyFields and the foreign-key
' statements into foreignKeys. ChangeCompany opens the database file and runs DropConstraints,
' UpdateFields and RestoreConstraints over those two lists. GetTable and GetAllTables expose the
' parsed tables afterwards.
Imports System.IO
Imports System.Text
Imports System.Data
Imports GBasicCS
Imports GBasic

''' <summary>
''' Read a IXNOREL 6 Script Database 
''' </summary>
''' <remarks></remarks>
Public Class GScript

    '' Update Fields to have a different company code
    Private foreignKeys As New List(Of ForeignKey)
    ''' <summary>
    ''' Columns that LoadScript recognised as holding a company code, in script order; UpdateFields
    ''' rewrites each of them in turn.
    ''' </summary>
    Private companyFields As New List(Of DBField)
    ''' <summary>
    ''' Every parsed column, keyed by DBField.GetKey; key and index parsing look their columns up
    ''' here, so a constraint naming a column not yet parsed makes Item throw.
    ''' </summary>
    Private scriptFields As New Dictionary(Of String, DBField)
    ''' <summary>
    ''' Parsed keys and indexes, keyed by DBKey.GetKey; Add throws if the same key appears twice in
    ''' the script.
    ''' </summary>
    Private scriptKeys As New Dictionary(Of String, DBKey)
    ''' <summary>
    ''' Parsed tables, keyed by DBTable.GetKey; Add throws if a CREATE TABLE repeats a table already
    ''' loaded.
    ''' </summary>
    Private scriptTables As New Dictionary(Of String, DBTable)
    Private scriptViews As New Dictionary(Of String, String)

    ''' <summary>
    ''' Load Database file with IXNOREL version
    ''' </summary>
    ''' <param name="DBName"></param>
    ''' <returns>True if success</returns>
    ''' <remarks></remarks>
    Public Function LoadScript(ByVal DBName As String) As Boolean
        Dim FileName As String
        ' Builds <GB.G7Path>\ModelDB\C<DBName>.JPA, e.g. DBName GData gives ModelDB\CGData.JPA,
        ' and loads it as an encrypted script with its SQL section skipped.
        FileName = Path.Combine(GB.G7Path, "ModelDB\" & "C" & DBName & ".JPA")
        Return LoadScript(DBName, FileName, True, False)
    End Function

    ''' <summary>
    ''' change the company code of all the rows in the database 
    ''' eaxh script line should reads like this: 
    ''' CCOL_NAME	CCOL_CLASSTYPE	CCOL_TYPE	CCOL_TABLENAME	CCOL_SIZE	CCOL_AUTONUMBER	CCOL_FIELDGROUP	CCOL_ACCESS	CCOL_ACCESSLEVEL	CCOL_DESCRIPTION	
    ''' CNAME	0	10	Company	30 	0	Unknown 	Public	0	Company name
    ''' 
    ''' CCOD_NAME	CCOD_CLASSTYPE	CCOD_CONSTRAINTTYPE	CCOD_TABLENAME	CCOD_DESCRIPTION	CCOD_EXPRESSION	CCOD_UPDATERULE	CCOD_DELETERULE	CCOD_FKTABLENAME	CCOD_FKCONSTRAINT	
    ''' CCODFK_CODE_Season	1	3	Season	Season_Code foreign key on Season.Code		Cascade	No Action	Season	Code	
    ''' </summary>
    ''' <param name="dbFilename"></param>
    ''' <param name="oldCompanyCode">The company to modify</param>
    ''' <param name="newCompanyCode"></param>
    ''' <remarks></remarks>
    Public Function ChangeCompany(ByVal dbFilename As String, ByVal oldCompanyCode As String, ByVal newCompanyCode As String) As Boolean
        ' The steps run in order: drop the foreign keys, rewrite the codes, then recreate the
        ' keys. Rows that reference the company can then change without constraint checks. If the
        ' update fails, the keys are still recreated before the function returns.
        Dim mdb As New GMDBAdoOleDb
        ' If InitJet fails, the text of GB.Error is traced and False is returned before any
        ' constraint is touched.
        If Not mdb.InitJet(dbFilename) Then
            MyTrace.Print(TraceLevel.Error, "Error opening <{0}> : {1}", dbFilename, GB.Error.ToString)
            Return False
        End If
        ' Using disposes the connection on every return below, including the early failure
        ' returns.
        Using mdb
            ' DropConstraints only traces a drop that fails and still returns True, so the update
            ' runs even if a key could not be dropped.
            If Not DropConstraints(mdb) Then
                Return False
            End If
            If Not UpdateFields(mdb, oldCompanyCode, newCompanyCode) Then
                RestoreConstraints(mdb)
                Return False
            End If
            ' The first key that cannot be recreated returns False, and later keys in foreignKeys
            ' are not attempted.
            If Not RestoreConstraints(mdb) Then
                Return False
            End If
        End Using
        Return True
    End Function

    ''' <summary>
    ''' Returns the table stored under key, or Nothing when LoadScript found no such table; key must
    ''' be in the form produced by DBTable.GetKey.
    ''' </summary>
    Public Function GetTable(ByVal key As String) As DBTable
        Dim tbl As DBTable = Nothing
        If scriptTables.TryGetValue(key, tbl) Then
            Return tbl
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' The array is sized Count - 1 as its upper bound, so with no tables loaded the bound is -1
    ''' and an empty array is returned.
    ''' </summary>
    Public Function GetAllTables() As DBTable()
        Dim tbls(scriptTables.Values.Count - 1) As DBTable
        scriptTables.Values.CopyTo(tbls, 0)
        Return tbls
    End Function

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a '...' SQL literal, e.g. O'Neil
    ''' becomes O''Neil; Nothing is returned unchanged.
    ''' </summary>
    Private Shared Function EscapeSql(ByVal value As String) As String
        If value Is Nothing Then
            Return value
        End If
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Runs one UPDATE per collected company column and stops at the first failure. When Info
    ''' tracing is on, it first counts the matching rows; that count only feeds the trace message
    ''' and never changes the update.
    ''' </summary>
    Private Function UpdateFields(ByVal mdb As GMDBAdoOleDb, ByVal oldCompanyCode As String, ByVal newCompanyCode As String) As Boolean
        For Each fld As DBField In companyFields
            Dim rs As GMDBResultSet = Nothing
            If MyTrace.IsTraceEnabled(TraceLevel.Info) Then
                Dim nbrLines As Integer = 0
                ' Count(*) yields one row, so rs is read only when the query succeeds and nbrLines
                ' is 1; otherwise the text of GB.Error is traced instead.
                If mdb.ExecuteQueryWithResult(String.Format("SELECT Count(*) as Nbr FROM [{0}] WHERE {1}='{2}'", fld.TableName, fld.Name, EscapeSql(oldCompanyCode)), rs, nbrLines) And nbrLines = 1 Then
                    Dim nb As Integer = rs.rdoColumns("Nbr").Value
                    MyTrace.Print(TraceLevel.Info, "UPDATE FIELD {0}.{1}.{2} ({3} lines)", fld.DBName, fld.TableName, fld.Name, nb)
                Else
                    MyTrace.Print(TraceLevel.Info, "UPDATE FIELD {0}.{1}.{2} SELECT COUNT failed : {3}", fld.DBName, fld.TableName, fld.Name, GB.Error.ToString)
                End If
            End If

            ' Names are bracketed and both codes quoted, e.g. table Season, column CompanyCode,
            ' old 90001, new 90002 gives UPDATE [Season] SET [CompanyCode]='90002' WHERE
            ' [CompanyCode]='90001'.
            Dim sqlUpdate As String = String.Format("UPDATE [{0}] SET [{1}]='{2}' WHERE [{1}]='{3}'", fld.TableName, fld.Name, EscapeSql(newCompanyCode), EscapeSql(oldCompanyCode))
            If Not mdb.ExecuteQuery(sqlUpdate) Then
                MyTrace.Print(TraceLevel.Error, "Error UpdateFields {0}.{1}.{2} : {3}", fld.DBName, fld.TableName, fld.Name, GB.Error.ToString)
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Drops every foreign key that LoadScript collected, by table and constraint name. A failed
    ''' drop is traced and the loop carries on, so the function returns True in every case.
    ''' </summary>
    Private Function DropConstraints(ByVal mdb As GMDBAdoOleDb) As Boolean
        For Each fk As ForeignKey In foreignKeys
            MyTrace.Print(TraceLevel.Info, "DROP CONSTRAINT {0}.{1}.{2}", fk.DBName, fk.TableName, fk.Name)
            Dim script As String = String.Format("ALTER TABLE [{0}] DROP CONSTRAINT {1}", fk.TableName, fk.Name)
            If Not mdb.ExecuteQuery(script) Then
                MyTrace.Print(TraceLevel.Error, "Error DropConstraints {0}.{1}.{2} : {3}", fk.DBName, fk.TableName, fk.Name, GB.Error.ToString)
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Recreates each foreign key by replaying the full ALTER statement text that LoadScript joined
    ''' from the script; the first failure is traced together with that statement and ends the loop.
    ''' </summary>
    Private Function RestoreConstraints(ByVal mdb As GMDBAdoOleDb) As Boolean
        For Each fk As ForeignKey In foreignKeys
            MyTrace.Print(TraceLevel.Info, "CREATE FOREIGN KEY {0}.{1}", fk.DBName, fk.Name)
            If Not mdb.ExecuteQuery(fk.Script) Then
                MyTrace.Print(TraceLevel.Error, "Error RestoreConstraints {0}.{1}.{2} {3} : {4}", fk.DBName, fk.TableName, fk.Name, fk.Script, GB.Error.ToString)
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Load Database file with IXNOREL version
    ''' </summary>
    ''' <param name="DBName"></param>
    ''' <param name="scriptFile"></param>
    ''' <returns>True if success</returns>
    ''' <remarks>
    ''' First Line Exemple
    ''' SCHA_NAME	SCHA_MEMBERNAME	SCHA_ACCESSLEVEL	SCHA_SHORTDESCRIPTION	SCHA_LONGDESCRIPTION	SCHA_DEFAULTVALUE	SCHA_NATIVETYPE	SCHA_DEFAULTVIEW	SCHA_VIEWINDEX	SCHA_VALIDATOR	SCHA_VALIDATORMESSAGE	SCHA_MASK	SCHA_ANIMATOR	SCHA_CREATEDLG	SCHA_SELECTDLG	SCHA_VIEWONLY	SCHA_ACCESSLEVELONLIST	SCHA_ACCESSLEVELONFORM	SCHA_VIEWSTYLE
    ''' SCHA_NAME	255	Unknown	0	SCHA_NAME field	SCHA_NAME field		String	{ All }	-1					No	Yes	0	0	0
    ''' </remarks>
    Public Function LoadScript(ByVal DBName As String, ByVal scriptFile As String, ByVal crypted As Boolean, ByVal keepSQLSection As Boolean) As Boolean

        ' sqlSection is set between <SQL> and </SQL> marker lines. tableSection is set by CREATE
        ' TABLE and cleared by a GO line, and only while it is set are lines parsed as column
        ' definitions.
        Dim sqlSection As Boolean = False
        Dim tableSection As Boolean = False

        ' When crypted is True, every line, including those read inside the ALTER loop below, is
        ' passed through this cryptor on its own before any parsing.
        Dim cryptor As New GCryptor(GCryptor.ECryptorCodingType.Base64)

        Dim sr As StreamReader
        Try
            ' If the file cannot be opened, the message is traced and stored through
            ' GB.Error.InitWithString, and False is returned before the collections are cleared.
            sr = New StreamReader(scriptFile, Encoding.Default)
        Catch ex As System.Exception
            MyTrace.Print(TraceLevel.Error, "Error loading <{0}> : {1}", scriptFile, ex.Message)
            GB.Error.InitWithString(ex.Message, GDeclaration.EErrorLevel.EError, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, scriptFile)
            Return False
        End Try

        Dim line As String = ""
        Dim tblName As String = ""

        Dim tbl As DBTable = Nothing

        ' All collections are reset before parsing, so a second LoadScript replaces the previous
        ' result instead of adding to it.
        scriptViews.Clear()
        scriptFields.Clear()
        scriptKeys.Clear()
        scriptTables.Clear()
        Me.companyFields.Clear()
        foreignKeys.Clear()

        While Not sr.EndOfStream
            line = sr.ReadLine

            If crypted Then
                line = cryptor.Decrypt(line)
            End If

            ' Marker lines are compared trimmed and upper-cased, so <access> or an indented <Sql>
            ' also match.
            If line.Trim.ToUpper = "<ACCESS>" OrElse line.Trim.ToUpper = "</ACCESS>" Then
                Continue While
            End If

            If line.Trim.ToUpper = "<SQL>" Then
                sqlSection = True
                Continue While
            End If

            If line.Trim.ToUpper = "</SQL>" Then
                sqlSection = False
                Continue While
            End If

            ' The # test runs before trimming, so only a line whose first character is # counts as
            ' a comment. Lines inside the SQL section are dropped unless keepSQLSection is True.
            If line.StartsWith("#") Or (sqlSection And Not keepSQLSection) Then
                Continue While
            End If

            line = line.Replace(vbTab, " ")
            line = line.Replace(vbCrLf, " ")
            line = line.Replace(vbTab, " ")
            line = line.Trim

            If line = "(" OrElse line = ")" Then
                Continue While
            End If

            ' This is an exact, case-sensitive match. GO ends the current table, so lines that
            ' look like columns are ignored until the next CREATE TABLE.
            If line = "GO" Then
                tableSection = False
                Continue While
            End If

            ' The table name is the third space-separated word, cleaned by DBField.GetCleanName
            ' and stripped of any glued '(', e.g. CREATE TABLE Season( gives Season.
            If line.ToUpper.Trim.ToUpper.StartsWith("CREATE TABLE") Then

                ''read tblname
                tblName = DBField.GetCleanName(line.Trim.Split(New String() {" "}, StringSplitOptions.RemoveEmptyEntries)(2))
                tblName = tblName.Replace("(", "")
                tbl = New DBTable(DBName, tblName)
                scriptTables.Add(tbl.GetKey, tbl)
                ' A new DBTable is registered and becomes tbl, the target for the column lines
                ' that follow until GO.
                tableSection = True
                Continue While
            End If

            ' A line containing ALTER begins a constraint statement. It and the following lines
            ' are joined with spaces up to a line that upper-cases to GO, and that GO is read here
            ' rather than by the outer loop.
            If line.ToUpper.Contains("ALTER") Then

                Dim bld As New StringBuilder
                While Not sr.EndOfStream And line.ToUpper <> "GO"
                    bld.Append(" ")
                    bld.Append(line)
                    line = sr.ReadLine
                    If crypted Then
                        line = cryptor.Decrypt(line)
                    End If
                    line = line.Replace(vbTab, " ")
                    line = line.Replace(vbCrLf, " ")
                    line = line.Replace(vbTab, " ")
                End While
                Dim sqlConstraint As String = bld.ToString

                Dim splits() As String = sqlConstraint.Split(New String() {" "}, StringSplitOptions.RemoveEmptyEntries)

                Dim fk As New DBKey
                fk.DBName = DBName
                fk.TableName = DBField.GetCleanName(splits(2))
                ' The name is the sixth word, e.g. " ALTER TABLE [Season] ADD CONSTRAINT
                ' CCODFK_CODE_Season FOREIGN KEY (Code)" gives CCODFK_CODE_Season. The key goes to
                ' the table named by the third word, which must already be loaded.
                fk.Name = DBField.GetCleanName(splits(5))

                ' Columns are taken between the first '(' and the first ')', e.g. FOREIGN KEY
                ' (Code) REFERENCES Company (Code) gives only Code, the referencing column. Each
                ' column must already be in scriptFields.
                Dim idx1 As Integer = sqlConstraint.IndexOf("("c)
                Dim idx2 As Integer = sqlConstraint.IndexOf(")"c)
                splits = sqlConstraint.Substring(idx1 + 1, idx2 - idx1 - 1).Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)
                For Each sp As String In splits
                    Dim fld As DBField = scriptFields.Item(New DBField(DBName, fk.TableName, sp.Trim).GetKey)
                    fk.Fields.Add(fld.GetKey, fld)
                Next

                ' Foreign keys are also stored with the whole joined statement so
                ' RestoreConstraints can replay it. Any other constraint that is not a non-primary
                ' UNIQUE keeps the Type a new DBKey starts with.
                If bld.ToString.ToUpper.Contains(" FOREIGN KEY".ToUpper) Then
                    foreignKeys.Add(New ForeignKey(DBName, fk.TableName, fk.Name, bld.ToString))
                    fk.Type = DBKey.KeyTypeEnum.Foreign
                ElseIf Not bld.ToString.ToUpper.Contains(" PRIMARY KEY".ToUpper) AndAlso bld.ToString.ToUpper.Contains(" UNIQUE".ToUpper) Then
                    fk.Type = DBKey.KeyTypeEnum.Unique
                End If

                scriptKeys.Add(fk.GetKey, fk)
                ' The key is added to the global dictionary and to its table's Keys; the table
                ' must already be loaded, or Item throws.
                scriptTables.Item(New DBTable(DBName, fk.TableName).GetKey).Keys.Add(fk.GetKey, fk)

            ElseIf line.ToUpper.Contains("CREATE INDEX") Then
                Dim ridx As Integer
                Dim idx As Integer
                ' Index statements are read from a single line, e.g. CREATE INDEX IX_Code ON
                ' Season (Code). The third word is the name, the text between ' ON ' and the first
                ' '(' is the table, and the comma list in the parentheses gives the columns. Only
                ' the column names go through GetCleanName.
                Dim splits() As String = line.Split(New String() {" "}, StringSplitOptions.RemoveEmptyEntries)

                Dim dbk As New DBKey
                dbk.DBName = DBName
                dbk.Name = splits(2)
                ridx = line.ToUpper.IndexOf(" ON ")
                idx = line.IndexOf("("c)
                dbk.TableName = line.Substring(ridx + 4, idx - ridx - 4).Trim

                ridx = line.IndexOf("("c)
                idx = line.IndexOf(")"c)
                splits = line.Substring(ridx + 1, idx - ridx - 1).Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)
                For Each sp As String In splits
                    Dim fld As DBField = Nothing
                    fld = scriptFields.Item(New DBField(dbk.DBName, dbk.TableName, DBField.GetCleanName(sp.Trim)).GetKey)
                    dbk.Fields.Add(fld.GetKey, fld)
                Next
                dbk.Type = DBKey.KeyTypeEnum.Index
                scriptKeys.Add(dbk.GetKey, dbk)
                scriptTables.Item(New DBTable(DBName, dbk.TableName).GetKey).Keys.Add(dbk.GetKey, dbk)

            ElseIf tableSection Then
                ' Matching ignores case. A column line counts when it names CompanyCode or
                ' Company_Code, or is Code in the Company table, and also contains char(5)
                ' followed by a space. In GSAFE any line naming CompanyCode counts, whatever its
                ' type. The first word of the line is the column name.
                If (line.ToUpper.Contains("CompanyCode".ToUpper) _
                Or line.ToUpper.Contains("Company_Code".ToUpper) _
                Or (line.ToUpper.Contains("Code ".ToUpper) And tblName.ToUpper = "Company".ToUpper)) _
                And line.ToUpper.Contains("char(5) ".ToUpper) Then
                    Dim fldname As String = line.Trim.Split(New Char() {" "c})(0)
                    companyFields.Add(New DBField(DBName, tblName, fldname))
                ElseIf line.ToUpper.Contains("CompanyCode".ToUpper) And DBName.Equals("GSAFE", StringComparison.OrdinalIgnoreCase) Then
                    Dim fldname As String = line.Trim.Split(New Char() {" "c})(0)
                    companyFields.Add(New DBField(DBName, tblName, fldname))
                End If
            End If

            ' Only lines inside a table section go on to be parsed as column definitions,
            ' including the company columns just collected.
            If Not tableSection Then
                Continue While
            End If
            If line.ToUpper.Trim.ToUpper.StartsWith("CREATE TABLE") Then
                Continue While
            End If
            If sqlSection And Not keepSQLSection Then
                Continue While
            End If

            If Not String.IsNullOrEmpty(line) Then
                ' If DBField.GetFromScript returns Nothing, the whole load stops with False, and
                ' the collections filled so far stay as they are.
                Dim sfld As DBField = DBField.GetFromScript(DBName, tblName, line)
                If sfld Is Nothing Then
                    MyTrace.Print(TraceLevel.Error, "Error loading <{0}> Table <{1}> Line <{2}>", scriptFile, tblName, line)
                    sr.Dispose()
                    Return False
                End If
                scriptFields.Add(sfld.GetKey, sfld)
                ' tbl is the table opened by the most recent CREATE TABLE; the field is stored
                ' both globally and in that table.
                tbl.Fields.Add(sfld.GetKey, sfld)

            End If
        End While

        sr.Close()
        sr.Dispose()

        Return True

    End Function
End Class
