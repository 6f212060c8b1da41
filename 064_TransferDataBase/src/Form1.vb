' Copies the data of an Access database into a fresh copy of a model database, one table at a
' time, in the order listed by a matching .G7 file. The source file name picks the .G7 list and
' the model .mdb, and each source row is rewritten as an INSERT statement on the copy. The form
' runs either from the path box or from a "check"/"batch" command line read in Shown. Check runs
' stop at the first error and delete the copy. _batchMode decides whether failures go to a message
' box or to the trace, and MyGbasic.GB, set up in Load, supplies the base paths and the last error
' text.
Imports DAO

Public Class Form1
    ''' <summary>
    ''' Set only by a "batch" command line. It makes ShowError and the success path write to the
    ''' trace and close the form instead of showing a dialog.
    ''' </summary>
    Private _batchMode As Boolean
    ''' <summary>
    ''' Its GB member supplies Init, the base folders, and the Error text that is read after any
    ''' failed database call.
    ''' </summary>
    Private MyGbasic As New GBasic.GBGlobal
    Public Sub New()
        InitializeComponent()
    End Sub

    '====================================
    ' LOG SECTION
    '====================================
    Private Delegate Sub DDisplayRaw(msg As String)
    ''' <summary>
    ''' Called from another thread, it re-enters itself through Invoke so that AppendText always
    ''' runs on the thread owning txtResult.
    ''' </summary>
    Public Sub DisplayRaw(msg As String)
        If (txtResult.InvokeRequired) Then
            txtResult.Invoke(New DDisplayRaw(AddressOf DisplayRaw), New Object() {msg})
        Else
            txtResult.AppendText(msg)
        End If
    End Sub
    Public Sub Display(msg As String)
        DisplayRaw(msg & vbCrLf)
    End Sub

    ''' <summary>
    ''' Formats before logging, e.g. Display("ModelDb    : {0}", p) logs "ModelDb    : " followed by
    ''' p.
    ''' </summary>
    Private Sub Display(format As String, ParamArray params() As Object)
        Display(String.Format(format, params))
    End Sub

    Private Sub ClearDisplay()
        txtResult.ResetText()
    End Sub

    ''' <summary>
    ''' Fetched again on each use. Only the batch-mode paths write to it.
    ''' </summary>
    Private ReadOnly Property _trace As GBasicCS.GTrace
        Get
            Return GBasicCS.GTrace.GetTrace
        End Get
    End Property


    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Stays disabled until txtPath holds text, since txtPath_TextChanged re-enables it.
        cmdTransferToNewDatabase.Enabled = False


        'GBAsic.init
        If Not MyGbasic.GB.Init(True) Then
            ' A failed Init is only reported, and the form still loads.
            MessageBox.Show("Error GBasic.Init")
        End If

    End Sub

    ''====================================
    '' SELECT DATABASE
    ''====================================
    Private Sub cmdSelectDatabase_Click(sender As System.Object, e As System.EventArgs) Handles cmdSelectDatabase.Click
        Dim myFD As New OpenFileDialog
        myFD.Filter = "Base Flexible|*.mdb"
        myFD.InitialDirectory = IO.Path.Combine(MyGbasic.GB.GCurrentPath, "DB")
        myFD.Multiselect = False
        If myFD.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtPath.Text = myFD.FileName
        End If
    End Sub

    ''====================================
    '' READ TABLE ORDER SECTION
    ''====================================
    Private Function ReadOrder(filePath As String) As List(Of String)
        Dim res As New List(Of String)

        Dim myStream As New IO.StreamReader(filePath)
        Dim line As String = myStream.ReadLine

        While (line IsNot Nothing)
            If (line.StartsWith("TABLE")) Then
                Dim temp() As String
                temp = line.Split("="c)
                If (temp.Length = 2) Then
                    res.Add(temp(1))
                End If
            End If
            line = myStream.ReadLine
        End While
        myStream.Close()
        Return res
    End Function

    ''====================================
    '' TRANSFER BY TABLE
    ''====================================


    Private Function transferTable(ByVal NewMdb As GBasic.GMDBDAO, ByVal tableName As String, ByVal nbLine As Integer, ByVal res As Recordset, ByVal haltOnError As Boolean) As Boolean
        Display("[" & tableName & "]")
        progData.Maximum = nbLine
        progData.Value = 0
        progData.Step = 1
        Dim resPar As Boolean
        Dim hasErr As Boolean = False
        While Not res.EOF
            Dim insertQuery As String
            Dim val As Object
            ' Brackets let Access accept table and column names containing spaces or reserved
            ' words.
            insertQuery = "INSERT INTO [" & tableName & "] ("
            Dim bVirg As Boolean = False
            For Each fld As Field In res.Fields
                If bVirg Then
                    insertQuery &= ","
                Else
                    bVirg = True
                End If
                insertQuery &= "[" & fld.Name & "]"
            Next
            insertQuery &= ") VALUES ("
            ' values
            bVirg = False
            For Each fld As Field In res.Fields
                If bVirg Then
                    insertQuery &= ","
                Else
                    bVirg = True
                End If
                Try
                    ' Reading a value can throw. The comma has already been appended, so writing
                    ' NULL and continuing keeps the value list aligned with the columns.
                    val = fld.Value
                Catch ex As Exception
                    Display("[" & tableName & "] " & ex.ToString())
                    hasErr = True
                    If haltOnError Then
                        Return False
                    Else
                        insertQuery &= "NULL"
                        Continue For
                    End If

                End Try
                ' A DBNull value becomes NULL whatever the column type, before any type-specific
                ' conversion.
                If (IsDBNull(val)) Then
                    insertQuery &= "NULL"
                Else
                    Select Case CType(fld.Type, DataTypeEnum)
                        Case DataTypeEnum.dbText, DataTypeEnum.dbChar, DataTypeEnum.dbMemo
                            Dim tempStr As New GBasic.GBString
                            tempStr.SQLToVB(val)
                            insertQuery &= tempStr.VBtoSQL

                        Case DataTypeEnum.dbByte, DataTypeEnum.dbInteger, DataTypeEnum.dbLong, _
                            DataTypeEnum.dbBigInt, DataTypeEnum.dbNumeric, DataTypeEnum.dbDecimal, DataTypeEnum.dbCurrency

                            ' Invariant culture keeps "." as the decimal separator on any machine
                            ' locale, so a decimal 12.5 is written as 12.5 and never as 12,5.
                            insertQuery &= Convert.ToString(val, Globalization.CultureInfo.InvariantCulture)

                        Case DataTypeEnum.dbFloat, DataTypeEnum.dbDouble, DataTypeEnum.dbSingle
                            Dim tempNum As New GBasic.GBDouble
                            tempNum.SQLToVB(val)
                            insertQuery &= tempNum.VBtoSQL

                        Case DataTypeEnum.dbBoolean
                            Dim tempLogic As New GBasic.GBBoolean
                            tempLogic.SQLToVB(val, GBasic.GDeclaration.EDBDriverType.EAccess)
                            insertQuery &= tempLogic.VBtoSQL(GBasic.GDeclaration.EDBDriverType.EAccess)

                        Case DataTypeEnum.dbDate, DataTypeEnum.dbTime, DataTypeEnum.dbTimeStamp
                            Dim tempDate As New GBasic.GBDate
                            tempDate.SQLToVB(val)
                            ' Picks a date-only literal when the value carries no time part, and a
                            ' date-time literal otherwise.
                            If tempDate.TimeIsNull Then
                                insertQuery &= tempDate.DateVBtoSQL(GBasic.GDeclaration.EDBDriverType.EAccess)
                            Else
                                insertQuery &= tempDate.DateTimeVBtoSQL(GBasic.GDeclaration.EDBDriverType.EAccess)
                            End If

                        Case DataTypeEnum.dbGUID
                            ' The "B" format gives the braced form
                            ' {xxxxxxxx-xxxx-xxxx-xxxx-xxxxxxxxxxxx} inside single quotes.
                            insertQuery &= "'" & CType(val, Guid).ToString("B") & "'"

                        Case Else
                            ' No SQL literal carries this type (binary): the value is reported, not lost unseen.
                            Display("[" & tableName & "] " & fld.Name & " : " & CType(fld.Type, DataTypeEnum).ToString & " not transferred")
                            hasErr = True
                            If haltOnError Then
                                Return False
                            End If
                            insertQuery &= "NULL"
                    End Select
                End If
            Next
            insertQuery &= ")"

            'insert query into db
            progData.PerformStep()
            resPar = NewMdb.ExecuteQuery(insertQuery)
            If Not resPar Then
                ' The error text comes from MyGbasic.GB, not from NewMdb.
                Display("[" & tableName & "] " & MyGbasic.GB.Error.ToString)
                hasErr = True
                If haltOnError Then
                    Return False
                End If
            End If
            ' Not reached after a halting return. The caller still closes the recordset.
            res.MoveNext()
        End While
        Return Not hasErr
    End Function

    Private Sub cmdTransfer_Click(sender As System.Object, e As System.EventArgs) Handles cmdTransferToNewDatabase.Click
        ' Surrounding quotes are stripped, as left by a pasted path. haltOnError is False here, so
        ' an interactive transfer keeps going past bad rows.
        TransferDatabase(txtPath.Text.Trim.Trim(""""c), False)
    End Sub

    ''' <summary>
    ''' Runs req on srcDb and hands the recordset and its row count to the row-level overload. A
    ''' failed query returns False whatever haltOnError says. Zero rows skip the insert pass and
    ''' count as success, and the recordset is closed either way.
    ''' </summary>
    Private Function transferTable(ByVal srcDb As GBasic.GMDBDAO, ByVal dstDb As GBasic.GMDBDAO, ByVal tableName As String, ByVal haltOnError As Boolean, ByVal req As String) As Boolean
        Dim res As Recordset = Nothing
        Dim nbLine As Integer
        If Not srcDb.ExecuteQueryWithResult(req, res, nbLine) Then
            Display("[" & tableName & "] " & MyGbasic.GB.Error.ToString)
            Return False
        Else
            Dim rVal As Boolean = True
            If (nbLine > 0) Then
                rVal = transferTable(dstDb, tableName, nbLine, res, haltOnError)
            End If
            res.Close()
            Return rVal
        End If
    End Function

    ''====================================
    '' MAIN TRANSFER METHOD
    ''====================================
    Private Sub ShowError(ByVal msg As String)
        ' Callers still Exit Sub right after this returns, in both modes.
        If _batchMode Then
            _trace.Print(GBasicCS.TraceLevel.Failure, txtPath.Text & " " & msg)
            Me.Close()
        Else
            MessageBox.Show(msg)
        End If
    End Sub
    ''' <summary>
    ''' Derives every path from the source file name. For example, D:\x\gdata.mdb uses
    ''' G7Path\ModelDB\Cgdata.G7 as the table list and G7Path\ModelDB\gdata.mdb as the model, and it
    ''' writes to D:\x\gdata.new.mdb.
    ''' </summary>
    Private Sub TransferDatabase(ByVal srcPath As String, ByVal checkOnly As Boolean)
        Dim srcDatabaseName As String = IO.Path.GetFileNameWithoutExtension(srcPath)


        '' READ G7
        Dim g7Path As String
        g7Path = IO.Path.Combine(MyGbasic.GB.G7Path, "ModelDB\C" & srcDatabaseName & ".G7")
        If Not IO.File.Exists(g7Path) Then
            ShowError("Cannot proceed. File <" & g7Path & "> is missing")
            Exit Sub
        End If


        Dim tableOrder As List(Of String)
        tableOrder = ReadOrder(g7Path)
        If tableOrder.Count = 0 Then
            ShowError("Cannot proceed. File <" & g7Path & "> is invalid")
            Exit Sub
        End If

        '' CONNECT OLD DB
        Dim dbOld As New GBasic.GMDBDAO
        If Not dbOld.Init(srcPath) Then
            ShowError("Cannot open source database <" & txtPath.Text & "> : " & MyGbasic.GB.Error.ToString)
            Exit Sub
        End If


        '' REG MODEL BD
        Dim modelDbPath As String
        modelDbPath = IO.Path.Combine(MyGbasic.GB.G7Path, "ModelDB\" & srcDatabaseName & ".mdb")

        Display("Table List : {0}", g7Path)
        Display("ModelDb    : {0}", modelDbPath)

        ' CHECK TABLES
        For Each obj As TableDef In dbOld.Base.TableDefs
            ' Only reports tables the list leaves out; it does not affect the transfer. Names
            ' starting with "MS" are excluded, which covers Access system tables. A listed table
            ' missing from the source fails later at its SELECT.
            If Not tableOrder.Contains(obj.Name) AndAlso Not obj.Name.StartsWith("MS") Then
                Display("[" & obj.Name & "] Skipped")
            End If
        Next

        '' COPY MODEL DB
        Dim newDbPath As String
        ' ChangeExtension replaces ".mdb", so gdata.mdb becomes gdata.new.mdb beside the source.
        newDbPath = IO.Path.ChangeExtension(srcPath, ".new.mdb")
        Try
            ' An existing copy is overwritten. A copy failure closes the source and then
            ' propagates the exception.
            IO.File.Copy(modelDbPath, newDbPath, True)
        Catch
            dbOld.Dispose()
            Throw
        End Try

        Dim dbNew As New GBasic.GMDBDAO
        If Not dbNew.Init(newDbPath) Then
            dbOld.Dispose()
            ShowError("Cannot open destination database <" & newDbPath & "> : " & MyGbasic.GB.Error.ToString)
            Exit Sub
        End If

        '' MAIN LOOP BY TABLE
        '' GO
        Me.Cursor = Cursors.WaitCursor

        Dim hasErrors As Boolean = False
        For Each tbl As String In tableOrder
            ' Each of the two passes logs the table name again and restarts the progress bar. Rows
            ' with a null code are inserted before the others.
            If srcDatabaseName.ToLower = "gdata" AndAlso tbl.ToLower = "pricegroup" Then
                ' test 2 times, first on bpricegroup_code is null, second on bpricegroup_coue is not null
                If Not transferTable(dbOld, dbNew, tbl, checkOnly, "SELECT * FROM [" & tbl & "] WHERE BPriceGroup_Code IS NULL") Then
                    hasErrors = True
                    ' Check mode stops at the first failing table. A normal transfer carries on
                    ' through the list and only records that errors occurred.
                    If checkOnly Then
                        Exit For
                    End If
                End If
                If Not transferTable(dbOld, dbNew, tbl, checkOnly, "SELECT * FROM [" & tbl & "] WHERE BPriceGroup_Code IS NOT NULL") Then
                    hasErrors = True
                    If checkOnly Then
                        Exit For
                    End If
                End If
            Else
                If Not transferTable(dbOld, dbNew, tbl, checkOnly, "SELECT * FROM [" & tbl & "]") Then
                    hasErrors = True
                    If checkOnly Then
                        Exit For
                    End If
                End If
            End If
        Next

        ' dispose
        dbOld.Dispose()
        ' Both databases are closed before the copy is deleted in check mode.
        dbNew.Dispose()

        Display("")
        If checkOnly Then
            ' try delete dest databae
            Try
                ' Check mode never keeps the copy. A delete failure is ignored and leaves the file
                ' in place.
                IO.File.Delete(newDbPath)
            Catch ex As Exception

            End Try

            If (hasErrors) Then
                ' In batch mode this also logs a failure and closes the form.
                ShowError("Database has some errors")

            ElseIf _batchMode Then
                _trace.Print(GBasicCS.TraceLevel.Success, "Database is OK : " & txtPath.Text)
                Me.Close()
            Else
                MsgBox("Database is OK")
            End If
        Else
            If (hasErrors) Then
                Display("Done with errors --> " & newDbPath)
            Else
                Display("Transfer complete --> " & newDbPath)
            End If
        End If

        ' Reached only after the main loop. The earlier exits return before the wait cursor is
        ' set.
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub txtPath_TextChanged(sender As Object, e As System.EventArgs) Handles txtPath.TextChanged
        cmdTransferToNewDatabase.Enabled = txtPath.Text.Length > 0
    End Sub

    Private Sub ShowErrorInCommandLine()
        ' Command() returns the raw arguments, which are echoed back in the message.
        ShowError("Invalid parameter in command line: <" & Command() & ">" & vbCrLf &
                  "Usage:" & vbCrLf &
                  vbTab & "TransferDatabase check gdata" & vbCrLf &
                  vbTab & "TransferDatabase batch gdata     : batch mode for scheduled task")
    End Sub

    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' An empty command line leaves the form for interactive use. Otherwise exactly two
        ' single-space-separated words are required, so "batch  gdata" with two spaces splits into
        ' three parts and is rejected.
        If Not String.IsNullOrEmpty(Command) Then
            Dim commands() As String = Command.Split(" "c)
            If commands.Length <> 2 Then
                ShowErrorInCommandLine()
                Exit Sub
            End If
            Select Case commands(0).ToLower
                ' "check" and "batch" both run the transfer in check mode. Batch only adds trace
                ' output and closing of the form.
                Case "check"
                Case "batch"
                    _batchMode = True
                Case Else
                    ShowErrorInCommandLine()
                    Exit Sub
            End Select

            Dim dbName As String = commands(1)
            ' A bare name gets the extension, so "gdata" becomes "gdata.mdb".
            If Not dbName.EndsWith(".mdb", StringComparison.OrdinalIgnoreCase) Then
                dbName &= ".mdb"
            End If

            ' Only a name without a directory separator is placed under GPath\DB, and a full path
            ' is kept as given.
            If Not dbName.Contains(IO.Path.DirectorySeparatorChar) Then
                dbName = IO.Path.Combine(MyGbasic.GB.GPath, "DB\" & dbName)
            End If
            ' Filling the box also enables the button, and the box's text is reused in the error
            ' and trace messages.
            txtPath.Text = dbName

            TransferDatabase(dbName, True)
        End If

    End Sub
End Class
