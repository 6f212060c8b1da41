''' <summary>
''' Lists the Access .mdb databases found under a data folder and, for the checked ones, either has
''' a GTemplate.GScript rewrite an old company code into a new one, or compares each database's
''' tables, fields and keys with the definition the script loads, writing every difference to a
''' trace file. A separate button runs the same comparison against a SQL Server database read from
''' its system catalogs. The loaders fill the form's shared table, field and key dictionaries, which
''' CompareAllTables then reads, so a load must succeed before each comparison. Each run resets
''' nbError and deletes the trace first, DisplayMessage reports the count at the end, and
''' UpdateContext enables buttons from the current inputs.
''' </summary>
Public Class frmMain

#Region " Private Class "
    ''' <summary>
    ''' Item of the checked list box: Value keeps the full database path passed to ChangeCompany,
    ''' Compare and Describ, while DisplayValue is the bare file name shown to the user and in the
    ''' status bar.
    ''' </summary>
    Private Class ListItem
        Public Value As String
        Public DisplayValue As String
        Public Sub New(ByVal Value As String, ByVal DisplayValue As String)
            Me.Value = Value
            Me.DisplayValue = DisplayValue
        End Sub
        ''' <summary>
        ''' The list box draws an item by calling ToString, so only the file name appears, not the
        ''' path.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return DisplayValue
        End Function
    End Class
#End Region

    ' DB global variables
    Private MyGBasic As New GBasic.GBGlobal

    ' Datas for view
    Private foreignKeys As New List(Of GTemplate.ForeignKey)
    ''' <summary>
    ''' Shared caches keyed by each object's GetKey string; LoadDBFields or LoadSQLDBFields refill
    ''' them for one database at a time and CompareAllTables reads dbTables, so their content
    ''' belongs to the last database loaded. Dictionary.Add throws on a repeated key.
    ''' </summary>
    Private dbFields As New Dictionary(Of String, GTemplate.DBField)
    Private dbKeys As New Dictionary(Of String, GTemplate.DBKey)
    Private dbTables As New Dictionary(Of String, GTemplate.DBTable)
    ''' <summary>
    ''' Query names from the Access database, stored as both key and value; only LoadDBFields fills
    ''' it.
    ''' </summary>
    Private dbViews As New Dictionary(Of String, String)

    ''' <summary>
    ''' Error counter for one button run, summed across all databases processed; each run handler
    ''' sets it to zero before its loop and DisplayMessage reads it afterwards.
    ''' </summary>
    Private nbError As Integer

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Called when the form is loading
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Initialization of base classes
        Init()

        ' Load the list of database
        LoadListBox()

        ' Toolbar Initialization
        Me.ToolStripProgressBar1.Value = 0
        ' Status texts start empty; they are only filled while a run walks the checked databases.
        Me.ToolStripStatusLabel1.Text = ""
        Me.ToolStripStatusLabel2.Text = ""
        Me.StatusStrip1.Refresh()

        ' Enable some button
        UpdateContext()

    End Sub

    ''' <summary>
    ''' Compute script file path
    ''' </summary>
    ''' <param name="dbPath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetScriptPath(ByVal dbPath As String) As String
        ' Builds the script file name from the database file name. Example: "Stock.mdb" gives
        ' "CStock.txt", and any name with at least three hyphens, such as "a-b-c-d.mdb", gives
        ' "CGSale.txt"; the result is joined to the folder in txtScriptPath.
        Dim dbInfo As New System.IO.FileInfo(dbPath)
        Dim str As String = dbInfo.Name
        If str Like "*-*-*-*" Then
            str = "CGSale.txt"
        Else
            ' Dropping the last four characters removes the ".mdb" extension, so the name must be
            ' at least four characters long or Substring throws.
            str = "C" & str.Substring(0, str.Length - 4) & ".txt"
        End If
        Return System.IO.Path.Combine(Me.txtScriptPath.Text, str)
    End Function

    ''' <summary>
    ''' Ajoute la liste des bases dans la liste box
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadListBox()
        ' Liste des base
        Me.CheckedListBox1.Items.Clear()
        ' Clearing first keeps a rebuilt list free of entries from the previous data folder.
        AddDbFromDirectory(Me.txtDataPath.Text)
    End Sub

    ''' <summary>
    ''' Add db in listbox
    ''' </summary>
    ''' <param name="dirPath"></param>
    ''' <remarks></remarks>
    Private Sub AddDbFromDirectory(ByVal dirPath As String)
        ' A missing folder adds nothing and raises no error, leaving the list empty.
        If System.IO.Directory.Exists(dirPath) = True Then
            For Each file As String In System.IO.Directory.GetFiles(dirPath, "*.mdb")
                ' Every .mdb file is added already checked, so by default a run covers all
                ' databases found.
                Me.CheckedListBox1.Items.Add(New ListItem(file, New System.IO.FileInfo(file).Name), True)
            Next

            ' Recursion into each subfolder gathers databases from the whole tree, the files of a
            ' folder before those of its subfolders.
            For Each dir As String In System.IO.Directory.GetDirectories(dirPath)
                AddDbFromDirectory(dir)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Compute database name in GSale format
    ''' </summary>
    ''' <param name="dbPath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetDBName(ByVal dbPath As String) As String
        ' Same naming rule as GetScriptPath but without prefix or extension: "Stock.mdb" yields
        ' "Stock", and a file name with at least three hyphens yields "GSale". The result is the
        ' name handed to GScript.LoadScript and stamped on every table, field and key, so it must
        ' match the name the script uses for the GetKey lookups to find anything.
        Dim dbInfo As New System.IO.FileInfo(dbPath)
        Dim dbName As String = dbInfo.Name
        If dbName Like "*-*-*-*" Then
            Return "GSale"
        Else
            Return dbName.Substring(0, dbName.Length - 4)
        End If
    End Function


    ''' <summary>
    ''' Change a company
    ''' </summary>
    ''' <param name="dbPath"></param>
    ''' <remarks></remarks>
    Private Sub ChangeCompany(ByVal dbPath As String)

        ' A path that no longer exists is skipped without counting an error.
        If System.IO.File.Exists(dbPath) = False Then Exit Sub

        Dim myscript As New GTemplate.GScript

        ' Load script
        If myscript.LoadScript(GetDBName(dbPath)) = False Then
            ' A script that cannot be loaded for this database counts one error and leaves the
            ' database unchanged.
            nbError += 1
            Return
        End If

        ' The change itself is done by GScript with the raw text of both company code boxes;
        ' UpdateContext keeps the button disabled unless both parse as integers. A failure counts
        ' one error.
        If myscript.ChangeCompany(dbPath, Me.txtOldCompanyCode.Text, Me.txtNewCompanyCode.Text) = False Then
            nbError += 1
            Return
        End If

    End Sub

#Region " Change company Context "

    ''' <summary>
    ''' Runs ChangeCompany on every checked database in list order, showing the current file name in
    ''' the status bar and stepping the second progress bar once per database.
    ''' </summary>
    Private Sub cmdChangeAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChangeAll.Click

        ' Ask for change the compagny
        Dim msg As String = "All compagny fields will be changed" & vbCrLf & _
                            "Do you confirm your choice?"

        ' DefaultButton2 makes Cancel the default, so pressing Enter dismisses the dialog without
        ' changing anything.
        Dim res As Integer = MsgBox(msg, MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question Or MsgBoxStyle.Critical, Me.cmdChangeAll.Text)
        If res = MsgBoxResult.Cancel Then
            Return
        End If

        ' Wait...
        Me.Cursor = Cursors.WaitCursor

        ' Nb d'erreur
        nbError = 0

        ' Mise à blanc du trace
        ResetTrace()

        Dim ToolStripStatusLabel As String

        ToolStripProgressBar2.Minimum = 0
        ' Maximum equals the number of checked databases, one step per database.
        ToolStripProgressBar2.Maximum = Me.CheckedListBox1.CheckedItems.Count

        ' Items in CheckedItems are ListItem objects because AddDbFromDirectory only adds that
        ' type.
        For Each chkbox As ListItem In Me.CheckedListBox1.CheckedItems

            ToolStripStatusLabel = chkbox.DisplayValue
            ToolStripStatusLabel2.Text = ToolStripStatusLabel
            ' Refresh repaints the status strip at once; the loop runs on the UI thread, so the
            ' form would otherwise not repaint until the handler returns.
            StatusStrip1.Refresh()

            ChangeCompany(chkbox.Value)

            ToolStripProgressBar2.PerformStep()

        Next

        ' Progress and status are cleared after the loop so the next run starts from an empty bar.
        ToolStripProgressBar2.Value = 0
        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""
        StatusStrip1.Refresh()

        ' Display message
        DisplayMessage()

        ' Init
        UpdateContext()

        ' Wait...
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Reports the run's nbError total: zero shows an information box, any other count shows it
    ''' with a warning icon, e.g. "3 errors.".
    ''' </summary>
    Private Sub DisplayMessage()

        If nbError = 0 Then
            MsgBox("Process completed.", MsgBoxStyle.Information)
        Else
            MsgBox("Process completed." & vbCrLf & _
                                String.Format("{0} errors.", nbError), _
                                MsgBoxStyle.Exclamation)
        End If

    End Sub


    Private Sub UpdateContext()

        ' isOneChecked means exactly one database is checked; isMoreChecked starts as at least one
        ' checked and then also requires every input check below.
        Dim isOneChecked As Boolean = (Me.CheckedListBox1.CheckedItems.Count = 1)
        Dim isMoreChecked As Boolean = (CheckedListBox1.CheckedItems.Count > 0)

        Dim val As Integer
        ' The parsed value is discarded; TryParse only checks that each company code is an
        ' integer, e.g. "12" passes while "12a" or an empty box fails.
        isMoreChecked = isMoreChecked And Integer.TryParse(txtOldCompanyCode.Text, val)
        isMoreChecked = isMoreChecked And Integer.TryParse(txtNewCompanyCode.Text, val)
        isMoreChecked = isMoreChecked And System.IO.Directory.Exists(txtScriptPath.Text)
        isMoreChecked = isMoreChecked And System.IO.Directory.Exists(txtDataPath.Text)

        ' Description needs every condition of the batch buttons plus exactly one checked
        ' database, because cmdDescrib_Click reads only CheckedItems(0).
        Me.cmdDescription.Enabled = (isMoreChecked = True And isOneChecked = True)
        Me.cmdChangeAll.Enabled = isMoreChecked
        Me.cmdCompareAll.Enabled = isMoreChecked

        ' The log can only be opened once a trace file exists; ResetTrace deletes it at the start
        ' of each run.
        Me.cmdDisplayLog.Enabled = System.IO.File.Exists(GetTraceFilename)
    End Sub

    Private Sub CheckedListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckedListBox1.SelectedIndexChanged
        UpdateContext()
    End Sub

    ''' <summary>
    ''' BeginInvoke needs a window handle and throws without one, so the refresh is skipped while
    ''' the form has no handle yet.
    ''' </summary>
    Private Sub CheckedListBox1_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles CheckedListBox1.ItemCheck
        ' The checked items are only updated after ItemCheck returns, so the refresh is queued.
        If Me.IsHandleCreated Then Me.BeginInvoke(New MethodInvoker(AddressOf UpdateContext))
    End Sub

    Private Sub txtOldCompanyCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOldCompanyCode.TextChanged
        UpdateContext()
    End Sub


    Private Sub txtNewCompanyCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNewCompanyCode.TextChanged
        UpdateContext()
    End Sub

    Private Sub txtScriptPath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtScriptPath.TextChanged
        UpdateContext()
    End Sub


    ''' <summary>
    ''' The data folder decides which databases are listed, so a new path rebuilds the list before
    ''' the buttons are re-evaluated; setting the path in Init also comes through here.
    ''' </summary>
    Private Sub txtDataPath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDataPath.TextChanged
        LoadListBox()
        UpdateContext()
    End Sub


    Private Sub cmdCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCheckAll.Click
        ' SetItemChecked raises ItemCheck for each item whose state changes, which queues an
        ' UpdateContext; the direct call after the loop refreshes the buttons at once.
        For i As Integer = 0 To Me.CheckedListBox1.Items.Count - 1 Step 1
            CheckedListBox1.SetItemChecked(i, True)
        Next
        UpdateContext()
    End Sub

    Private Sub cmdUncheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUncheckAll.Click
        For i As Integer = 0 To Me.CheckedListBox1.Items.Count - 1 Step 1
            CheckedListBox1.SetItemChecked(i, False)
        Next
        UpdateContext()
    End Sub


#End Region

#Region "Database view"

    ''' <summary>
    ''' Initializes the shared MyGBasic object, then derives both folders from the paths it exposes:
    ''' scripts under "ModelDB\Script" and databases under "DB". Setting the text boxes raises their
    ''' TextChanged handlers, which is how the database list and the buttons follow these paths.
    ''' </summary>
    Public Function Init() As Boolean

        ' Initialize DB classes
        MyGBasic.GB.Init(True)

        Me.txtScriptPath.Text = System.IO.Path.Combine(MyGBasic.GB.G7Path, "ModelDB\Script")

        Me.txtDataPath.Text = System.IO.Path.Combine(MyGBasic.GB.GPath, "DB")

    End Function

    ''' <summary>
    ''' Reads the structure of one Access database through GBasic.GMDBDAO into the shared
    ''' dictionaries: tables, then for each table its fields and indexes, then query names. It
    ''' returns True on success; any exception, including a duplicate dictionary key or an index
    ''' column missing from dbFields, is shown in a message box and gives False, leaving the
    ''' dictionaries partly filled.
    ''' </summary>
    Private Function LoadDBFields(ByVal dbPath As String) As Boolean

        Me.StatusStrip1.Refresh()

        ' All four caches are emptied first so a comparison only sees objects of this database.
        Me.dbViews.Clear()
        Me.dbFields.Clear()
        Me.dbKeys.Clear()
        Me.dbTables.Clear()

        Dim db As GBasic.GMDBDAO = Nothing
        Try
            db = New GBasic.GMDBDAO

            ' Init database
            db.Init(dbPath)

            Me.ToolStripProgressBar1.Minimum = 0
            Me.ToolStripProgressBar1.Maximum = db.Base.TableDefs.Count


            '---------------------------------------------------
            ' TABLES
            '---------------------------------------------------
            For Each dbtable As DAO.TableDef In db.Base.TableDefs

                ' Skip system table
                If dbtable.Name.ToUpper.StartsWith("MSYS") Then Continue For

                ' Create DB table
                Dim mytable As New GTemplate.DBTable(GetDBName(dbPath), dbtable.Name)

                ' Add table in list
                Me.dbTables.Add(mytable.GetKey, mytable)

                '---------------------------------------------------
                ' FIELD
                '---------------------------------------------------
                For Each dbField As DAO.Field In dbtable.Fields
                    ' Build a new field
                    Dim myField As New GTemplate.DBField(GetDBName(dbPath), dbtable.Name, dbField.Name)
                    ' Size, Required and Type are stored as DAO reports them; Describ shows the
                    ' same Type number cast to FieldTypeEnum.
                    myField.Size = dbField.Size
                    myField.Required = dbField.Required
                    myField.Type = dbField.Type

                    ' add it into list
                    Me.dbFields.Add(myField.GetKey, myField)

                    ' Add field into table
                    mytable.Fields.Add(myField.GetKey, myField)

                Next

                '---------------------------------------------------
                ' KEY
                '---------------------------------------------------
                For Each index As DAO.Index In dbtable.Indexes
                    ' One DBKey is built per DAO index, with the fields it covers taken from the
                    ' fields loaded just above.
                    Dim myKey As New GTemplate.DBKey
                    With myKey
                        .DBName = GetDBName(dbPath)
                        .TableName = dbtable.Name
                        .Name = index.Name
                        ' The checks run in order, so an index flagged both primary and unique is
                        ' recorded as Primary, and an index with none of the three flags becomes a
                        ' plain Index.
                        If index.Primary Then
                            .Type = GTemplate.DBKey.KeyTypeEnum.Primary
                        ElseIf index.Foreign Then
                            .Type = GTemplate.DBKey.KeyTypeEnum.Foreign
                        ElseIf index.Unique Then
                            .Type = GTemplate.DBKey.KeyTypeEnum.Unique
                        Else
                            .Type = GTemplate.DBKey.KeyTypeEnum.Index
                        End If
                        ' loop on every fields
                        For Each field As DAO.Field In index.Fields
                            ' A throwaway DBField built from the same three names is used only to
                            ' compute the lookup key, so the key refers to the field object stored
                            ' in the fields loop above; a column not loaded there makes the lookup
                            ' throw.
                            Dim fieldKey As String = New GTemplate.DBField(GetDBName(dbPath), dbtable.Name, field.Name).GetKey
                            .Fields.Add(fieldKey, Me.dbFields(fieldKey))
                        Next
                    End With
                    ' Add to key liste
                    Me.dbKeys.Add(myKey.GetKey, myKey)
                    ' Add key in table
                    mytable.Keys.Add(myKey.GetKey, myKey)
                Next
            Next

            '---------------------------------------------------
            ' VIEWS
            '---------------------------------------------------
            For Each queryDef As DAO.QueryDef In db.Base.QueryDefs
                ' Queries are kept by name only.
                Me.dbViews.Add(queryDef.Name, queryDef.Name)
            Next

            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        Finally
            ' Close db
            If db IsNot Nothing Then
                ' Dispose runs on success and failure alike, closing the database after the return
                ' value is set.
                db.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Same job as LoadDBFields for the SQL Server database whose server comes from the "SQLServer"
    ''' app setting, with "GDTA10" passed to Init. DBName only labels the objects so their keys
    ''' match the script loaded under that name. Tables and columns are read first; keys are read in
    ''' a second pass over dbTables because each key column is looked up in the finished dbFields.
    ''' </summary>
    Private Function LoadSQLDBFields(ByVal DBName As String) As Boolean

        Me.dbFields.Clear()
        Me.dbKeys.Clear()
        Me.dbTables.Clear()

        Dim sqlDb As GBasic.GMDBAdoSql = Nothing
        Dim sqlTable As GBasic.GMDBResultSet = Nothing
        Dim sqlFields As GBasic.GMDBResultSet = Nothing
        Try
            sqlDb = New GBasic.GMDBAdoSql

            ' Init database
            sqlDb.Init(System.Configuration.ConfigurationManager.AppSettings("SQLServer"), "GDTA10", False)

            sqlTable = Nothing
            ' sysobjects rows of type 'U' are the user tables.
            If sqlDb.ExecuteQueryWithResultNoNbr("SELECT name FROM sysobjects WHERE type = 'U'", sqlTable) = True Then

                '---------------------------------------------------
                ' TABLES
                '---------------------------------------------------
                While sqlTable.EOF = False

                    ' Create DB table
                    Dim mytable As New GTemplate.DBTable(DBName, sqlTable.rdoColumns("name").Value)

                    ' Add table in list
                    Me.dbTables.Add(mytable.GetKey, mytable)

                    ' Load table fields
                    Dim strRequest As String = "SELECT syscolumns.name, systypes.name as typeName, syscolumns.length , syscolumns.isnullable"
                    strRequest += " FROM syscolumns, systypes"
                    strRequest += " WHERE id = (SELECT id FROM sysobjects"
                    strRequest += "  WHERE type = 'U'"
                    ' Doubling single quotes keeps a table name such as A'B a valid string
                    ' literal: it is sent as 'A''B'.
                    strRequest += String.Format("  AND [NAME] = '{0}')", mytable.Name.Replace("'", "''"))
                    strRequest += "  AND syscolumns.xtype= systypes.xtype"
                    ' Requiring xusertype = xtype keeps only the built-in type row of each xtype,
                    ' so a column is not returned once more for every user-defined type sharing
                    ' that xtype.
                    strRequest += "  AND systypes.xusertype = systypes.xtype"

                    sqlFields = Nothing
                    If sqlDb.ExecuteQueryWithResultNoNbr(strRequest, sqlFields) = True Then

                        '---------------------------------------------------
                        ' FIELD
                        '---------------------------------------------------
                        Do While sqlFields.EOF = False

                            ' Build a new field
                            Dim dbField As GTemplate.DBField = Me.GetSQLServerFieldType(DBName, mytable.Name, sqlFields)
                            ' Each field goes into both its table and the global dictionary under
                            ' the same key.
                            mytable.Fields.Add(dbField.GetKey(), dbField)
                            Me.dbFields.Add(dbField.GetKey(), dbField)
                            sqlFields.MoveNext()
                        Loop
                        ' The column result set is closed per table so only the outer table result
                        ' stays open across the loop.
                        If sqlFields IsNot Nothing Then
                            sqlFields.Close()
                            sqlFields = Nothing
                        End If
                    End If
                    sqlTable.MoveNext()
                End While
            End If
            If sqlTable IsNot Nothing Then
                sqlTable.Close()
                sqlTable = Nothing
            End If

            '---------------------------------------------------
            ' KEYS
            '---------------------------------------------------
            For Each dbTable As GTemplate.DBTable In Me.dbTables.Values
                ' Primary key pass: KEY_COLUMN_USAGE joined to TABLE_CONSTRAINTS keeps only
                ' columns of PRIMARY KEY constraints on this table.
                Dim strRequest As String = "SELECT k.CONSTRAINT_NAME, k.COLUMN_NAME"
                strRequest += " FROM INFORMATION_SCHEMA.KEY_COLUMN_USAGE k"
                strRequest += " LEFT JOIN INFORMATION_SCHEMA.TABLE_CONSTRAINTS c"
                strRequest += " ON k.table_name = c.table_name"
                strRequest += " AND k.table_schema = c.table_schema"
                strRequest += " AND k.table_catalog = c.table_catalog"
                strRequest += " AND k.constraint_catalog = c.constraint_catalog"
                strRequest += " AND k.constraint_name = c.constraint_name"
                strRequest += String.Format(" WHERE k.TABLE_NAME='{0}'", dbTable.Name.Replace("'", "''"))
                strRequest += " AND c.CONSTRAINT_TYPE='PRIMARY KEY'"
                ' Sorting by constraint name puts all columns of one constraint on adjacent rows,
                ' which the grouping loop below relies on.
                strRequest += " ORDER BY k.CONSTRAINT_NAME ASC"

                sqlTable = Nothing
                If sqlDb.ExecuteQueryWithResultNoNbr(strRequest, sqlTable) = True Then

                    ' previousKey starts as an empty string so the first row always opens a new
                    ' key.
                    Dim previousKey As Object = ""
                    Dim newKey As GTemplate.DBKey = Nothing

                    ' Rows are grouped by change of constraint name: rows (PK_A, Col1), (PK_A,
                    ' Col2), (PK_B, Col3) give key PK_A with two fields and key PK_B with one, and
                    ' newKey holds the key being filled.
                    While sqlTable.EOF = False

                        ' New key ?
                        If sqlTable.rdoColumns("CONSTRAINT_NAME").Value <> previousKey Then
                            ' Create new DBKey
                            newKey = New GTemplate.DBKey
                            newKey.DBName = DBName
                            newKey.TableName = dbTable.Name
                            newKey.Name = sqlTable.rdoColumns("CONSTRAINT_NAME").Value
                            newKey.Type = GTemplate.DBKey.KeyTypeEnum.Primary

                            previousKey = newKey.Name
                            ' Add new key
                            Me.dbKeys.Add(newKey.GetKey(), newKey)
                            dbTable.Keys.Add(newKey.GetKey(), newKey)
                        End If

                        ' Column lookup as in LoadDBFields: a throwaway DBField computes the key
                        ' of the field already in dbFields.
                        Dim currentField As GTemplate.DBField = Me.dbFields( _
                                    New GTemplate.DBField(DBName, dbTable.Name, sqlTable.rdoColumns("COLUMN_NAME").Value).GetKey _
                                    )
                        newKey.Fields.Add(currentField.GetKey, currentField)

                        sqlTable.MoveNext()
                    End While
                End If
                If sqlTable IsNot Nothing Then
                    sqlTable.Close()
                    sqlTable = Nothing
                End If

                ' Foreign key pass: each REFERENTIAL_CONSTRAINTS row is joined to the columns of
                ' the foreign key (KCU1) and of the referenced unique key (KCU2), paired by
                ' ORDINAL_POSITION; only the foreign key columns are stored below.
                strRequest = "SELECT KCU1.CONSTRAINT_NAME AS 'FK_CONSTRAINT_NAME'"
                strRequest += ", KCU1.TABLE_NAME AS 'FK_TABLE_NAME'"
                strRequest += ", KCU1.COLUMN_NAME AS 'FK_COLUMN_NAME'"
                strRequest += ", KCU2.TABLE_NAME AS 'UQ_TABLE_NAME'"
                strRequest += ", KCU2.COLUMN_NAME AS 'UQ_COLUMN_NAME'"
                strRequest += " FROM INFORMATION_SCHEMA.REFERENTIAL_CONSTRAINTS RC"
                strRequest += " JOIN INFORMATION_SCHEMA.KEY_COLUMN_USAGE KCU1"
                strRequest += " ON KCU1.CONSTRAINT_CATALOG = RC.CONSTRAINT_CATALOG " 'Non indispendable car une seule BDD mais peut être pour typage Fort
                strRequest += " AND KCU1.CONSTRAINT_SCHEMA = RC.CONSTRAINT_SCHEMA"
                strRequest += " AND KCU1.CONSTRAINT_NAME = RC.CONSTRAINT_NAME"
                strRequest += " JOIN INFORMATION_SCHEMA.KEY_COLUMN_USAGE KCU2"
                strRequest += " ON KCU2.CONSTRAINT_CATALOG = RC.UNIQUE_CONSTRAINT_CATALOG " '   Non indispendable car une seule BDD mais peut être pour typage Fort
                strRequest += " AND KCU2.CONSTRAINT_SCHEMA =RC.UNIQUE_CONSTRAINT_SCHEMA"
                strRequest += " AND KCU2.CONSTRAINT_NAME = RC.UNIQUE_CONSTRAINT_NAME"
                strRequest += " AND KCU2.ORDINAL_POSITION = KCU1.ORDINAL_POSITION"
                strRequest += String.Format(" WHERE KCU1.TABLE_NAME='{0}'", dbTable.Name.Replace("'", "''"))
                strRequest += " ORDER BY KCU1.CONSTRAINT_NAME ASC"

                If sqlDb.ExecuteQueryWithResultNoNbr(strRequest, sqlTable) = True Then

                    Dim previousKey As Object = ""
                    Dim newKey As GTemplate.DBKey = Nothing

                    While sqlTable.EOF = False

                        ' New key ?
                        If sqlTable.rdoColumns("FK_CONSTRAINT_NAME").Value <> previousKey Then
                            ' Same grouping as the primary key pass, keyed by FK_CONSTRAINT_NAME,
                            ' giving keys of type Foreign.
                            newKey = New GTemplate.DBKey
                            newKey.DBName = DBName
                            newKey.TableName = dbTable.Name
                            newKey.Name = sqlTable.rdoColumns("FK_CONSTRAINT_NAME").Value
                            newKey.Type = GTemplate.DBKey.KeyTypeEnum.Foreign

                            previousKey = newKey.Name

                            Me.dbKeys.Add(newKey.GetKey(), newKey)
                            dbTable.Keys.Add(newKey.GetKey(), newKey)
                        End If

                        Dim currentField As GTemplate.DBField = Me.dbFields( _
                                    New GTemplate.DBField(DBName, dbTable.Name, sqlTable.rdoColumns("FK_COLUMN_NAME").Value).GetKey _
                                    )
                        newKey.Fields.Add(currentField.GetKey, currentField)

                        sqlTable.MoveNext()
                    End While
                End If
                If sqlTable IsNot Nothing Then
                    sqlTable.Close()
                    sqlTable = Nothing
                End If
            Next

            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        Finally
            ' Result sets still open after an exception are closed here; those closed in the loops
            ' were set to Nothing and are skipped.
            If sqlFields IsNot Nothing Then
                sqlFields.Close()
            End If
            If sqlTable IsNot Nothing Then
                sqlTable.Close()
            End If
            ' Close db
            If sqlDb IsNot Nothing Then
                sqlDb.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Get fiel type from SQL Server
    ''' </summary>
    ''' <param name="tableName"></param>
    ''' <param name="result"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetSQLServerFieldType(ByVal DBName As String, ByVal tableName As String, ByVal result As GBasic.GMDBResultSet) As GTemplate.DBField

        ' Builds one DBField from the current row of the column query, which must supply name,
        ' typeName, length and isnullable.
        Dim dbField As New GTemplate.DBField(DBName, tableName, result.rdoColumns("name").Value)
        With dbField
            ' isnullable 1 means the column accepts NULL, so Required is its negation: 1 gives
            ' False, 0 gives True.
            .Required = Not CBool(result.rdoColumns("isnullable").Value)
            ' syscolumns.length is in bytes, so an nvarchar(10) column reports 20.
            .Size = result.rdoColumns("length").Value

            ' Type applicatif
            Dim cgType As String = result.rdoColumns("typeName").Value.ToString().ToUpper()
            Select Case cgType
                Case "BIT"
                    .Type = GTemplate.FieldTypeEnum.Boolean
                Case "CHAR", "VARCHAR", "NCHAR", "NVARCHAR", "TEXT", "NTEXT"
                    .Type = GTemplate.FieldTypeEnum.String
                Case "IMAGE"
                    ' IMAGE gets Size 0 in place of the catalog length.
                    .Size = 0
                    .Type = GTemplate.FieldTypeEnum.Binary
                Case "BINARY"
                    .Type = GTemplate.FieldTypeEnum.Binary
                Case "TINYINT"
                    .Type = GTemplate.FieldTypeEnum.Byte
                Case "SMALLINT"
                    .Type = GTemplate.FieldTypeEnum.Short
                Case "INT"
                    .Type = GTemplate.FieldTypeEnum.Integer
                Case "DATETIME"
                    .Type = GTemplate.FieldTypeEnum.Date
                Case "FLOAT"
                    .Type = GTemplate.FieldTypeEnum.Double
                Case Else
                    ' Any other type, for example DECIMAL, throws; LoadSQLDBFields catches it,
                    ' shows it and returns False, so one such column stops the whole load.
                    Throw New System.Exception("Type not found:" & result.rdoColumns("typeName").Value)
            End Select
        End With
        Return dbField

    End Function

#End Region

#Region " Compare database with script "

    ''' <summary>
    ''' Compare script with database
    ''' </summary>
    ''' <param name="dbPath"></param>
    ''' <remarks></remarks>
    Private Sub Compare(ByVal dbPath As String)

        ' Wait...
        Me.Cursor = Cursors.WaitCursor

        ' Each database gets its own titled section in the trace, written before any check.
        TraceSection(String.Format("DATABASE {0}", dbPath))

        Dim myscript As New GTemplate.GScript

        ' Nothing is compared when the file is missing or its script fails to load.
        If System.IO.File.Exists(dbPath) = True Then

            ' Load script
            If myscript.LoadScript(GetDBName(dbPath)) = True Then

                ' Load database structure
                If LoadDBFields(dbPath) = False Then
                    ' A failed load counts one error and writes MyGBasic.GB.Error.System to the
                    ' trace; the comparison is skipped because the dictionaries may be partly
                    ' filled.
                    nbError += 1
                    Trace(String.Format("ERROR {0}", MyGBasic.GB.Error.System))
                Else
                    ' Compare all tables
                    CompareAllTables(myscript)
                End If

            End If

        End If

        ' Wait...
        Me.Cursor = Cursors.Default

    End Sub


    ''' <summary>
    ''' Two-pass comparison by GetKey: each loaded table is looked up in the script and compared
    ''' when found, then each script table is checked against dbTables, so a table on only one side
    ''' counts exactly one error. Example: database tables A, B and script tables B, C give one
    ''' error for A and one for C, plus whatever CompareTables finds in B.
    ''' </summary>
    Private Sub CompareAllTables(ByVal script As GTemplate.GScript)

        For Each dbTable As GTemplate.DBTable In Me.dbTables.Values

            Dim scriptTable As Object = script.GetTable(dbTable.GetKey())

            If (scriptTable Is Nothing) Then
                ' Table not in script
                Trace("ERROR: Table not found in script: {0}", dbTable.ToString)
                nbError += 1
            Else
                CompareTables(dbTable, scriptTable)
            End If

        Next

        ' Loop on script table
        For Each scriptTable As GTemplate.DBTable In script.GetAllTables

            If Not Me.dbTables.ContainsKey(scriptTable.GetKey) Then
                ' Table not in database
                Trace("ERROR: Table not found in database: {0}", scriptTable.ToString)
                nbError += 1
            End If

        Next

    End Sub

    ''' <summary>
    ''' Keys are compared before fields; both write to the same trace and counter.
    ''' </summary>
    Private Sub CompareTables(ByVal dbTable As GTemplate.DBTable, ByVal scriptTable As GTemplate.DBTable)

        ' Compare keys
        CompareKeys(dbTable.Keys, scriptTable.Keys)

        ' Comapre fields
        CompareFields(dbTable.Fields, scriptTable.Fields)

    End Sub

    ''' <summary>
    ''' Compare two lists of keys
    ''' </summary>
    ''' <param name="dbKeys"></param>
    ''' <param name="scriptKeys"></param>
    ''' <remarks></remarks>
    Private Sub CompareKeys(ByVal dbKeys As Dictionary(Of String, GTemplate.DBKey), _
                            ByVal scriptKeys As Dictionary(Of String, GTemplate.DBKey))

        ' Same two-pass scheme as CompareAllTables: a key missing from either side counts one
        ' error, and a key on both sides that DBKey.Equals rejects counts one more. Example:
        ' database keys PK, IX1 and script keys PK, IX2, with PK differing, give three errors.
        Dim key As String

        ' Loop on keys of database
        For Each dbKey As GTemplate.DBKey In dbKeys.Values
            key = dbKey.GetKey
            If scriptKeys.ContainsKey(key) = False Then
                ' key not in script
                Trace("ERROR: Key not found in script: {0}", dbKey.ToString)
                nbError += 1
            Else
                ' compare keys properties
                If dbKey.Equals(scriptKeys(key)) = False Then
                    Trace("ERROR: Keys are different: DB= {0} <-> SCRIPT= {1}", dbKey.ToString, scriptKeys(key).ToString)
                    nbError += 1
                End If
            End If
        Next

        ' Loop on keys of script.
        For Each scriptKey As GTemplate.DBKey In scriptKeys.Values
            key = scriptKey.GetKey
            If dbKeys.ContainsKey(key) = False Then
                ' key not in database
                Trace("ERROR: Key not found in database: {0}", scriptKey.ToString)
                nbError += 1
            End If
        Next

    End Sub

    ''' <summary>
    ''' Compare a list of db field with a list of script field
    ''' </summary>
    ''' <param name="dbFields"></param>
    ''' <param name="scriptfields"></param>
    ''' <remarks></remarks>
    Private Sub CompareFields(ByVal dbFields As Dictionary(Of String, GTemplate.DBField), _
                              ByVal scriptFields As Dictionary(Of String, GTemplate.DBField))

        ' Field version of CompareKeys; DBField.Equals decides whether two fields with the same
        ' key differ, and both versions are written to the trace. Example: database fields A, B
        ' and script fields B, C, with B equal, give two errors.
        Dim dbKey As String

        ' Loop on field of db
        For Each dbField As GTemplate.DBField In dbFields.Values
            dbKey = dbField.GetKey

            If scriptFields.ContainsKey(dbKey) = False Then
                ' Field not found in script
                Trace("ERROR: Field not found in script: {0}", dbField.ToString)
                nbError += 1
            Else
                If dbField.Equals(scriptFields(dbKey)) = False Then
                    Trace("ERROR: Fields are different: DB= {0} <-> SCRIPT= {1}", dbField.ToString, scriptFields(dbKey).ToString)
                    nbError += 1
                End If
            End If
        Next

        ' Loop on field of script
        For Each scriptField As GTemplate.DBField In scriptFields.Values
            dbKey = scriptField.GetKey

            If dbFields.ContainsKey(dbKey) = False Then
                ' Field not found in database
                Trace("ERROR: Field not found in database: {0}", scriptField.ToString)
                nbError += 1
            End If
        Next

    End Sub


#End Region

#Region " Trace "

    ''' <summary>
    ''' Trace de controle des creation de bases
    ''' </summary>
    ''' <remarks></remarks>
    Private _trace As New GBasicCS.GTrace(GBasicCS.TraceSourceEnum.CreateDBTrace)

#Region "Fonctions d'écriture du trace"


    ''' <summary>
    ''' Deleting the trace file makes each run's log hold only that run; the next UpdateContext also
    ''' disables Display log until a file exists again.
    ''' </summary>
    Public Sub ResetTrace()
        _trace.DeleteTraceFile()
    End Sub

    ''' <summary>
    ''' Procedure de trace formatée
    ''' </summary>
    ''' <param name="msg"></param>
    ''' <param name="args"></param>
    ''' <remarks></remarks>
    Public Sub Trace(ByVal msg As String, ByVal ParamArray args() As Object)
        ' msg is a String.Format pattern here, so literal braces must be doubled; text already
        ' formatted goes through the single-argument overload.
        _trace.Print(GBasicCS.TraceLevel.Verbose, String.Format(msg, args))
    End Sub

    ''' <summary>
    ''' Procedure de trace formatée
    ''' </summary>
    ''' <param name="msg"></param>
    ''' <remarks></remarks>
    Public Sub Trace(ByVal msg As String)
        ' Called with one argument, the text is written as it is, so braces in paths or error
        ' messages need no escaping.
        _trace.Print(GBasicCS.TraceLevel.Verbose, msg)
    End Sub

    Public Overloads Sub TraceSection(ByVal title As String)
        ' Section banner of 80 '=' characters above and below the title; TraceTitle uses 50 '-'
        ' characters for sub-headings.
        Trace(New String("="c, 80))
        Trace(title)
        Trace(New String("="c, 80))
    End Sub

    Public Overloads Sub TraceTitle(ByVal title As String)
        Trace(New String("-"c, 50))
        Trace(title)
        Trace(New String("-"c, 50))
    End Sub

    Public Function GetTraceFilename() As String
        ' Path of the trace file, used to enable and open the log.
        Return _trace.TraceFilename
    End Function

#End Region

#End Region

    ''' <summary>
    ''' Compares every checked database with its script in list order, all into one trace and one
    ''' error count.
    ''' </summary>
    Private Sub cmdCompareAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCompareAll.Click

        Me.Cursor = Cursors.WaitCursor

        ' Nb d'erreur
        nbError = 0

        ' Mise à blanc du trace
        ResetTrace()

        ' Initialisation de la bar de progression
        Dim ToolStripStatusLabel As String
        Me.ToolStripProgressBar2.Minimum = 0
        Me.ToolStripProgressBar2.Maximum = Me.CheckedListBox1.CheckedItems.Count

        For Each chkbox As ListItem In Me.CheckedListBox1.CheckedItems

            ToolStripStatusLabel = chkbox.DisplayValue
            Me.ToolStripStatusLabel2.Text = ToolStripStatusLabel
            Me.StatusStrip1.Refresh()

            ' Compare DB with script
            Compare(chkbox.Value)
            ' Two empty lines separate one database's section from the next.
            Trace("")
            Trace("")

            ' process the next line
            ToolStripProgressBar2.PerformStep()
        Next

        Me.ToolStripProgressBar2.Value = 0
        Me.ToolStripStatusLabel1.Text = ""
        Me.ToolStripStatusLabel2.Text = ""
        Me.StatusStrip1.Refresh()

        ' Display message
        DisplayMessage()

        ' Init
        UpdateContext()

        ' Wait...
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub cmdDescrib_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDescription.Click
        Me.Cursor = Cursors.WaitCursor
        ' The first checked item is the only one, since UpdateContext enables cmdDescription only
        ' when exactly one database is checked.
        Describ(DirectCast(CheckedListBox1.CheckedItems(0), ListItem).Value)
        ' Init
        UpdateContext()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Writes a raw description of one Access database to a fresh trace: each non-system table with
    ''' its fields and indexes as DAO reports them, without touching the shared dictionaries or
    ''' nbError. Errors go to a message box.
    ''' </summary>
    Private Sub Describ(ByVal dbPath As String)

        ResetTrace()
        Dim db As GBasic.GMDBDAO = Nothing
        Try
            db = New GBasic.GMDBDAO

            db.Init(dbPath)

            TraceSection(String.Format("DESCRIPTION FOR {0}", dbPath))


            Me.ToolStripStatusLabel1.Text = "Make description"
            Me.ToolStripProgressBar1.Minimum = 0
            Me.ToolStripProgressBar1.Maximum = db.Base.TableDefs.Count
            ' Step 1 with Maximum equal to the TableDef count lets the bar reach its end after one
            ' step per table.
            Me.ToolStripProgressBar1.Step = 1
            Me.StatusStrip1.Refresh()

            '---------------------------------------------------
            ' TABLES
            '---------------------------------------------------
            For Each tabledef As DAO.TableDef In db.Base.TableDefs
                ' Tables whose names start with MSYS, in any case, are skipped as in LoadDBFields,
                ' though the progress bar still steps for them.
                If Not tabledef.Name.ToUpper.StartsWith("MSYS") Then

                    TraceTitle(String.Format("TABLE {0}", tabledef.Name))

                    '---------------------------------------------------
                    ' FIELD
                    '---------------------------------------------------
                    For Each field As DAO.Field In tabledef.Fields
                        ' Type is cast to FieldTypeEnum so the log shows an enum name where the
                        ' number matches a member.
                        Trace(" FIELD {0}, Size= {1}, Required= {2}, Type= {3}", field.Name, field.Size, field.Required, CType(field.Type, GTemplate.FieldTypeEnum))
                    Next

                    '---------------------------------------------------
                    ' KEY
                    '---------------------------------------------------
                    For Each index As DAO.Index In tabledef.Indexes

                        ' Column names of the index joined with commas, e.g. "Code,Line" for a
                        ' two-column index.
                        Dim fieldList As String = ""
                        For Each field As DAO.Field In index.Fields
                            If Not String.IsNullOrEmpty(fieldList) Then
                                fieldList &= ","
                            End If
                            fieldList &= field.Name
                        Next

                        With index
                            Trace(" INDEX {0}, Primary= {1}, Foreign= {2}, Unique= {3}, Clustered={4}, Required={5}, IgnoreNulls={6}, fields=({7})", _
                                  .Name, .Primary, .Foreign, .Unique, .Clustered, .Required, .IgnoreNulls, fieldList _
                                  )
                        End With
                    Next

                End If

                Me.ToolStripProgressBar1.PerformStep()
            Next

            Me.ToolStripProgressBar1.Value = 0
            Me.ToolStripStatusLabel1.Text = ""
            Me.StatusStrip1.Refresh()

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            If db IsNot Nothing Then
                db.Dispose()
            End If
        End Try

    End Sub

    Private Sub cmdCompareSQLServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCompareSQLServer.Click

        ' Wait
        Me.Cursor = Cursors.WaitCursor

        ' Nb d'erreur
        nbError = 0

        ' Mise à blanc du trace
        ResetTrace()

        ' Fixed name for the SQL Server comparison: the script file is "CGDTA.txt" in the script
        ' folder, and "GDTA" labels the loaded objects so their keys match the script's.
        Dim DBName As String = "GDTA"

        TraceSection(String.Format("DATABASE {0}", DBName))

        Dim myscript As New GTemplate.GScript
        ' This LoadScript overload takes the explicit script path plus two flags, unlike the
        ' name-only call used for Access databases.
        If myscript.LoadScript(DBName, System.IO.Path.Combine(Me.txtScriptPath.Text, "C" + DBName + ".txt"), False, True) = True Then

            ' Load database structure
            If LoadSQLDBFields(DBName) = False Then
                nbError += 1
                Trace(String.Format("ERROR {0}", MyGBasic.GB.Error.System))
            Else
                ' Compare all tables
                CompareAllTables(myscript)
            End If

        End If

        ' Display message
        DisplayMessage()

        ' Init
        UpdateContext()

        ' Wait
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub cmdDisplayLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDisplayLog.Click

        ' Shell starts Notepad on the trace file without waiting (Wait False), so the form stays
        ' usable while the log is open.
        Shell("notepad " & GetTraceFilename, AppWinStyle.MaximizedFocus, False, -1)

    End Sub

End Class
