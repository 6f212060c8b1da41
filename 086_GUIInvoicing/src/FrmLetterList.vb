''' <summary>
''' Dunning-letter list dialog over the Letter table, with a customer, level and printed-state
''' filter. Load checks the Word version, binds the grid to a query that MakeReq builds from the
''' filter controls, and reads up to six letter templates through LoadConfig: three levels in a base
''' set and in a "_LG2_" set. Generate deletes the unprinted letters and rebuilds them. Print sorts
''' the selected letters into one group per template and merges each group through Word. It then
''' marks those letters printed in one transaction per group. Word is closed when the form closes.
''' </summary>
Friend Class FrmLetterList
    Inherits GGlobal.GAbstractFormList
    Private Const ROOTDIR As String = "LetterTemplate"


    Private filterapply As Boolean = False
    'List 
    Private MyList As New GUI.GTDBGrid


    ''' <summary>
    ''' Grid column indices, used for both TL.Columns and Splits(0).DisplayColumns. NBCOL is the
    ''' column count passed to MyList.Init, so it must stay one above the last index.
    ''' </summary>
    Private Const CREF As Short = 0
    Private Const CB2BCODE As Short = 1
    Private Const CB2BNAME As Short = 2
    Private Const CDDATE As Short = 3
    Private Const CLEVEL As Short = 4
    Private Const CAMOUNT As Short = 5
    Private Const CPRINTED As Short = 6
    Private Const NBCOL As Short = 7

    Private Enum ELabel
        ETitle
        EcmdGenerate
        EErrData
        EErrConfig
        ElblB2B
        ElblLevel
        ErrWordVersion
        EcmdPrint
        EColCode
        EColName
        EColDate
        EColLevel
        EColAmount
        EColPrinted
        EchkLevel1
        EchkLevel2
        EchkLevel3
        ElblPrinted
        EPrinted
        ENotPrinted
        EBothPrintedOrNot
        EFrameSelection
    End Enum
    ''' <summary>
    ''' Base templates by letter level. Template1 is required; the others are Nothing when their
    ''' config or file is missing, and cmdPrint then sends those letters to a lower level.
    ''' </summary>
    Private Template1 As GInvoicing.GletterConfig
    Private Template2 As GInvoicing.GletterConfig
    Private Template3 As GInvoicing.GletterConfig

    ''' <summary>
    ''' "_LG2_" template variants, used only for customers whose nationality is a key in Langs.
    ''' </summary>
    Private Template1bis As GInvoicing.GletterConfig
    Private Template2bis As GInvoicing.GletterConfig
    Private Template3bis As GInvoicing.GletterConfig

    ''' <summary>
    ''' Languages of the current company. It is filled only when Template1bis exists on disk and is
    ''' Nothing when that lookup returns no entries, which turns off all bis printing.
    ''' </summary>
    Private Langs As Dictionary(Of String, GInvoicing.GLanguage)

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub
    Private Sub cmdGenerate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGenerate.Click
        ' Unprinted letters are deleted before regeneration, so printed letters survive and
        ' unprinted ones are rebuilt from current data. The list is refreshed only when generation
        ' succeeds.
        Cursor = Windows.Forms.Cursors.WaitCursor
        GInvoicingGIGlobal_definst.GI.DeleteUnprintLetter(True)
        If Not GGlobal.UI.GenerateLetterData() Then
            GUI.GErrorMessage.DisplaySingleMessage(GGlobal.MMessage.FindMessage(60, ELabel.EErrData))
        Else
            RefreshList()
        End If
        Cursor = Windows.Forms.Cursors.Default
    End Sub

    Private Sub FrmLetterList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        GGlobal.UI.CloseWord()
    End Sub
    Private Sub FrmLetterList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' Word versions below 11 are rejected before any template is read.
        If GGlobal.UI.GetWinWordVersion() < 11 Then
            GUI.GErrorMessage.DisplaySingleMessage(GGlobal.MMessage.FindMessage(60, ELabel.ErrWordVersion))
            Close()
        End If

        ' All three levels start checked, so MakeFilter adds no level condition until the user
        ' unchecks one.
        chkLevel1.Checked = True
        chkLevel2.Checked = True
        chkLevel3.Checked = True

        'Init List
        InitGrid()
        LoadMessage()
        If LoadConfig() = False Then
            GUI.GErrorMessage.DisplaySingleMessage(GGlobal.MMessage.FindMessage(60, ELabel.EErrConfig))
            Close()
        End If
        LoadCombo()
        'Update Context
        UpdateContext()
    End Sub
    ''' <summary>
    ''' Returns False only when the level-1 base template has no config or no file. Every other gap
    ''' is absorbed by setting templates to Nothing. Level 3 is looked up only when level 2 exists,
    ''' and the bis set is looked up only after that chain, so a missing Template2 also leaves all
    ''' bis templates Nothing.
    ''' </summary>
    Private Function LoadConfig() As Boolean
        Langs = Nothing
        Template1 = New GInvoicing.GletterConfig
        Dim Result = Template1.Find(1, New GBasic.GBString(""))
        If Result = False Then Return False
        If System.IO.File.Exists(Template1.TemplatePath.Value) = False Then Return False
        Template2 = New GInvoicing.GletterConfig
        Result = Template2.Find(2, New GBasic.GBString(""))
        If Result = True Then
            If System.IO.File.Exists(Template2.TemplatePath.Value) = False Then
                Template2 = Nothing
                Template3 = Nothing
                Return True
            End If

        Else
            Template2 = Nothing
            Template3 = Nothing
            Return True
        End If
        ' Reached only when Template2 was found and its file exists.
        Template3 = New GInvoicing.GletterConfig
        Result = Template3.Find(3, New GBasic.GBString(""))
        If Result = False Then
            Template3 = Nothing
        Else
            If System.IO.File.Exists(Template3.TemplatePath.Value) = False Then
                Template3 = Nothing
            End If
        End If

        Template1bis = New GInvoicing.GletterConfig
        ' The bis chain stops at the first missing config. A missing file only drops that one
        ' template, so Template2bis can exist while Template1bis is Nothing. HasBothLangLetters
        ' then stays False and no bis list is printed.
        Result = Template1bis.Find(1, New GBasic.GBString("_LG2_"))
        If Result = False Then
            Template1bis = Nothing
            Template2bis = Nothing
            Template3bis = Nothing
            Return True
        End If
        ' In this single-line If, the statements after Else run only when the file exists, so
        ' Langs is loaded solely for a usable Template1bis.
        If System.IO.File.Exists(Template1bis.TemplatePath.Value) = False Then Template1bis = Nothing Else Langs = GInvoicingGIGlobal_definst.GI.GetAllLanguage(GGlobal.UI.Company.Code) : If Langs.Count = 0 Then Langs = Nothing
        Template2bis = New GInvoicing.GletterConfig
        Result = Template2bis.Find(2, New GBasic.GBString("_LG2_"))
        If Result = False Then
            Template2bis = Nothing
            Template3bis = Nothing
            Return True
        End If
        If System.IO.File.Exists(Template2bis.TemplatePath.Value) = False Then Template2bis = Nothing
        Template3bis = New GInvoicing.GletterConfig
        Result = Template3bis.Find(3, New GBasic.GBString("_LG2_"))
        If Result = False Then
            Template3bis = Nothing
            Return True
        End If
        If System.IO.File.Exists(Template3bis.TemplatePath.Value) = False Then Template3bis = Nothing
        Return True
    End Function
    Private Sub UpdateContext()
        ' Print and Delete act on the selection, so both stay disabled while the grid shows no
        ' rows.
        cmdDelete.Enabled = TL.VisibleRows > 0
        cmdPrint.Enabled = TL.VisibleRows > 0
    End Sub

    Private Sub LoadMessage()
        Text = GGlobal.MMessage.FindMessage(60, ELabel.ETitle)
        Cancel_Button.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)
        OK_Button.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
        cmdGenerate.Text = GGlobal.MMessage.FindMessage(60, ELabel.EcmdGenerate)
        cmdPrint.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EPrint)
        cmdDelete.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EDelete)
        cmdList.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ListButtonCaption)
        cmdReset.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ResetButtonCaption)
        lblCust.Text = GGlobal.MMessage.FindMessage(60, ELabel.ElblB2B)
        lblLevel.Text = GGlobal.MMessage.FindMessage(60, ELabel.ElblLevel)
        chkLevel1.Text = GGlobal.MMessage.FindMessage(60, ELabel.EchkLevel1)
        chkLevel2.Text = GGlobal.MMessage.FindMessage(60, ELabel.EchkLevel2)
        chkLevel3.Text = GGlobal.MMessage.FindMessage(60, ELabel.EchkLevel3)
        lblPrinted.Text = GGlobal.MMessage.FindMessage(60, ELabel.ElblPrinted)


        TL.Columns(CB2BCODE).Caption = GGlobal.MMessage.FindMessage(60, ELabel.EColCode)
        TL.Columns(CB2BNAME).Caption = GGlobal.MMessage.FindMessage(60, ELabel.EColName)
        TL.Columns(CAMOUNT).Caption = GGlobal.MMessage.FindMessage(60, ELabel.EColAmount)
        TL.Columns(CDDATE).Caption = GGlobal.MMessage.FindMessage(60, ELabel.EColDate)
        TL.Columns(CLEVEL).Caption = GGlobal.MMessage.FindMessage(60, ELabel.EColLevel)
        TL.Columns(CPRINTED).Caption = GGlobal.MMessage.FindMessage(60, ELabel.EColPrinted)

        GroupBox1.Text = GGlobal.MMessage.FindMessage(60, ELabel.EFrameSelection)

    End Sub

    Private Sub InitGrid()
        MyList.List = TDBGrid1
        TL = MyList.List
        MyList.MultipleSelect = True
        ' The query reflects the filter controls as they are at load. cmdList rebuilds it later.
        MyList.Req = GInvoicingGIGlobal_definst.GI.MakeQueryUnicode(MakeReq())
        MyList.Init(GInvoicingGIGlobal_definst.GI.DSN, NBCOL, 0.18)

        ' CREF holds the internal reference and is hidden. Print and Delete still read it to load
        ' each selected letter.
        TL.Columns(CREF).DataField = "InternalRef"
        TL.Splits(0).DisplayColumns(CREF).Visible = False
        TL.Columns(CB2BCODE).DataField = "B2BCode"
        TL.Splits(0).DisplayColumns(CB2BCODE).Width = 40
        TL.Columns(CB2BNAME).DataField = "B2BName"
        TL.Splits(0).DisplayColumns(CB2BNAME).Width = 250
        TL.Splits(0).DisplayColumns(CB2BNAME).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Near
        TL.Columns(CDDATE).DataField = "LetterDate"
        TL.Splits(0).DisplayColumns(CDDATE).Width = 100
        ' This NumberFormat value hands display of the date and amount cells to
        ' TDBGrid1_FormatText.
        TL.Columns(CDDATE).NumberFormat = "FormatText Event"
        TL.Splits(0).DisplayColumns(CDDATE).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Center

        TL.Columns(CLEVEL).DataField = "LetterLevel"
        TL.Splits(0).DisplayColumns(CLEVEL).Width = 45

        TL.Columns(CAMOUNT).DataField = "B2BBalance"
        TL.Splits(0).DisplayColumns(CAMOUNT).Width = 120
        TL.Columns(CAMOUNT).NumberFormat = "FormatText Event"
        TL.Splits(0).DisplayColumns(CAMOUNT).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far

        TL.Columns(CPRINTED).DataField = "LetterPrinted"

        TL.ColumnFooters = False
    End Sub
    Private Function MakeReq() As String
        MakeReq = "SELECT InternalRef,B2BCode,B2BName,LetterDate,LetterLevel,B2BBalance,LetterPrinted FROM Letter"
        ' The company condition is always present. MakeFilter's clauses therefore all begin with "
        ' AND ".
        MakeReq = MakeReq & " WHERE B2BCompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
        MakeReq = MakeReq & MakeFilter()
        MakeReq = MakeReq & " ORDER BY LetterDate DESC"
    End Function
    ''' <summary>
    ''' Returns an empty string when no filter applies. Otherwise it returns " AND ..." clauses for
    ''' MakeReq.
    ''' </summary>
    Private Function MakeFilter() As String
        Dim MyString As New GBasic.GBString
        MakeFilter = String.Empty
        If Trim(GComboCC.Text) <> "" Then
            MyString.Value = GComboCC.Text
            MakeFilter = MakeFilter & " AND " & GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "B2BCode", MyString.TranslateLikeCriteria(False), False)
        End If
        ' A level clause is added only when at least one box is unchecked. For example, with
        ' levels 1 and 3 checked, "1" is followed by "," because level 3 is checked, level 2 is
        ' skipped, and "3" gives IN(1,3).
        If Not chkLevel1.Checked Or Not chkLevel2.Checked Or Not chkLevel3.Checked Then
            Dim Vals As String = String.Empty
            If chkLevel1.Checked Then
                Vals = Vals & "1"
                If chkLevel2.Checked Or chkLevel3.Checked Then Vals = Vals & ","
            End If
            If chkLevel2.Checked Then
                Vals = Vals & "2"
                If chkLevel3.Checked Then Vals = Vals & ","
            End If
            If chkLevel3.Checked Then
                Vals = Vals & "3"
            End If

            ' With every box unchecked, 1=0 makes the query return no rows, rather than producing
            ' an empty IN().
            If Vals = String.Empty Then
                MakeFilter = MakeFilter & " AND 1=0"
            Else
                MakeFilter = MakeFilter & " AND LetterLevel IN(" & Vals & ")"
            End If
        End If

        ' The indices follow the item order added in LoadCombo: 0 means both, 1 not printed, 2
        ' printed. An index of -1 after reset also adds no clause.
        If cmbPrinted.SelectedIndex > 0 Then
            If cmbPrinted.SelectedIndex = 1 Then
                MakeFilter = MakeFilter & " AND LetterPrinted=" & New GBasic.GBBoolean(False).VBtoSQL(GInvoicingGIGlobal_definst.GI.BaseType)
            Else
                MakeFilter = MakeFilter & " AND LetterPrinted=" & New GBasic.GBBoolean(True).VBtoSQL(GInvoicingGIGlobal_definst.GI.BaseType)
            End If
        End If

    End Function

    Private Sub TDBGrid1_FormatText(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.FormatTextEventArgs) Handles TDBGrid1.FormatText
        ' Only the amount and date columns use the FormatText event, so Case Else in practice
        ' covers the date column. A cell starting with the shown sentinel date is displayed blank.
        Select Case (e.ColIndex)
            Case CAMOUNT
                e.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(e.Value, True)
            Case Else
                If e.Value.StartsWith("01/01/1900") Then
                    e.Value = ""
                End If
        End Select
    End Sub


    Private Sub RefreshList()
        MyList.Refresh()
        UpdateContext()
    End Sub

    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        ' A letter goes to a bis list only when its nationality is non-empty, Template1bis and
        ' Langs both exist, and Langs contains that nationality.
        Dim HasBothLangLetters As Boolean = Template1bis IsNot Nothing And Langs IsNot Nothing
        Dim Lts1 As New List(Of GInvoicing.GLetter)
        Dim Lts2 As New List(Of GInvoicing.GLetter)
        Dim Lts3 As New List(Of GInvoicing.GLetter)
        Dim Lts1bis As New List(Of GInvoicing.GLetter)
        Dim Lts2bis As New List(Of GInvoicing.GLetter)
        Dim Lts3bis As New List(Of GInvoicing.GLetter)

        ' Selected rows whose reference no longer finds a letter are skipped silently.
        For Each V In MyList.SelBookmarks
            Dim Nref As New GBasic.GBDouble
            Nref.Value = TL.Columns(CREF).CellText(V)

            Dim lt As New GInvoicing.GLetter
            If lt.Find(Nref) Then

                If lt.LetterLevel = 1 Then
                    If Not String.IsNullOrEmpty(lt.B2BNationality.Value) AndAlso HasBothLangLetters AndAlso Langs.ContainsKey(lt.B2BNationality.Value) Then
                        Lts1bis.Add(lt)
                    Else
                        Lts1.Add(lt)
                    End If
                ElseIf lt.LetterLevel = 2 Then
                    If Not String.IsNullOrEmpty(lt.B2BNationality.Value) AndAlso HasBothLangLetters AndAlso Langs.ContainsKey(lt.B2BNationality.Value) Then
                        If Template2bis IsNot Nothing Then
                            Lts2bis.Add(lt)
                        Else
                            Lts1bis.Add(lt)
                        End If
                    Else
                        If Template2 IsNot Nothing Then
                            Lts2.Add(lt)
                        Else
                            Lts1.Add(lt)
                        End If
                    End If
                Else
                    If Not String.IsNullOrEmpty(lt.B2BNationality.Value) AndAlso HasBothLangLetters AndAlso Langs.ContainsKey(lt.B2BNationality.Value) Then
                        If Template3bis IsNot Nothing Then
                            Lts3bis.Add(lt)
                        ElseIf Template2bis IsNot Nothing Then
                            Lts2bis.Add(lt)
                        Else
                            Lts1bis.Add(lt)
                        End If
                    Else
                        If Template3 IsNot Nothing Then
                            Lts3.Add(lt)
                        ElseIf Template2 IsNot Nothing Then
                            Lts2.Add(lt)
                        Else
                            Lts1.Add(lt)
                        End If
                    End If

                End If
            End If
        Next
        Try

            ' Groups are printed in a fixed order. An exception stops the remaining groups and
            ' skips the refresh, while groups already processed have already been marked printed.
            MakeLetterByLevel(Lts1, Template1.TemplatePath.Value)
            If Template2 IsNot Nothing Then MakeLetterByLevel(Lts2, Template2.TemplatePath.Value)
            If Template3 IsNot Nothing Then MakeLetterByLevel(Lts3, Template3.TemplatePath.Value)
            If Template1bis IsNot Nothing Then MakeLetterByLevel(Lts1bis, Template1bis.TemplatePath.Value)
            If Template2bis IsNot Nothing Then MakeLetterByLevel(Lts2bis, Template2bis.TemplatePath.Value)
            If Template3bis IsNot Nothing Then MakeLetterByLevel(Lts3bis, Template3bis.TemplatePath.Value)

        Catch ex As Exception
            GUI.GErrorMessage.DisplaySingleMessage(ex.Message)
            Exit Sub
        End Try

        RefreshList()

    End Sub
    ''' <summary>
    ''' All letters in a group are updated inside one transaction. A letter that is already printed
    ''' is left as is. For the others, printed is set to True and LetterDate to the current time.
    ''' The loop stops at the first failed Update, and EndTransaction receives that result. When
    ''' BeginTransaction fails, EndTransaction is still called with False.
    ''' </summary>
    Private Sub updateLetterAfterPrint(ByVal lts As List(Of GInvoicing.GLetter))

        If lts Is Nothing OrElse lts.Count = 0 Then Exit Sub
        Dim ok As Boolean = GInvoicingGIGlobal_definst.GI.BeginTransaction()
        If ok Then
            For Each lt In lts
                If Not lt.LetterPrinted.Value Then lt.LetterPrinted.Value = True : lt.LetterDate.Value = Now() : ok = lt.Update(False)
                If Not ok Then Exit For
            Next
        End If

        GInvoicingGIGlobal_definst.GI.EndTransaction(ok)
    End Sub


    Private Sub MakeLetterByLevel(ByVal lts As List(Of GInvoicing.GLetter), ByVal TemplateFile As String)
        ' An empty group returns before Word is touched. For this reason, cmdPrint can call this
        ' for every existing template without checking the list.
        If lts Is Nothing OrElse lts.Count = 0 Then Exit Sub
        GGlobal.UI.MakeLetter(lts)
        ' The data file and the temporary document have fixed paths. Each group reuses them in
        ' turn, so groups must be processed one after another.
        Dim DataFile As String = IO.Path.Combine(GBasicGBGlobal_definst.GB.G7Path, "workdb\InvoiceLetter.csv")

        Dim tmpdocfile As String = IO.Path.Combine(IO.Path.GetTempPath, "lettre.doc")
        GGlobal.UI.ProduceWordDocument(DataFile, TemplateFile, tmpdocfile)
        If IO.File.Exists(tmpdocfile) Then
            ' Printing happens only when the merged document exists and a dunning printer is
            ' configured. The letters are marked printed in either case.
            If Not String.IsNullOrEmpty(GInvoicingGIGlobal_definst.GI.IConfig.DunningPrinter.Value) Then
                Dim aPrinterName As String = GInvoicingGIGlobal_definst.GI.IConfig.DunningPrinter.Value
                GGlobal.UI.PrintDocument(tmpdocfile, aPrinterName, 1)
            End If
        End If
        updateLetterAfterPrint(lts)
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        ' Each selected row is reloaded by its hidden reference before Delete. Rows that are not
        ' found are skipped. The grid is refreshed once, after the loop.
        For Each V In MyList.SelBookmarks
            Dim Nref As New GBasic.GBDouble
            Nref.Value = TL.Columns(CREF).CellText(V)

            Dim lt As New GInvoicing.GLetter
            If lt.Find(Nref) Then lt.Delete(True)

        Next
        RefreshList()
    End Sub

    Private Sub cmdList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdList.Click
        Cursor = Windows.Forms.Cursors.WaitCursor
        ' The grid query is rebuilt here, so filter changes take effect only when this button is
        ' pressed.
        MyList.Req = GInvoicingGIGlobal_definst.GI.MakeQueryUnicode(MakeReq())
        RefreshList()
        UpdateContext()
        filterapply = True
        Cursor = Windows.Forms.Cursors.Default
    End Sub

    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        GComboCC.BoundText = ""

        chkLevel1.Checked = True
        chkLevel2.Checked = True
        chkLevel3.Checked = True

        ' An index of -1 selects no item. MakeFilter treats this the same as "both".
        cmbPrinted.SelectedIndex = -1

        ' Reset then reruns the list, so the grid matches the cleared filters at once.
        cmdList.PerformClick()
    End Sub
    Private Sub LoadCombo()

        ' The customer combo binds on the trimmed code and displays the code followed by the name.
        ' Its sort order follows the company's B2BOrderBy setting.
        Dim SQL As String = " SELECT LTRIM(rtrim(Code)) AS CCode,LTRIM(rtrim(Code))+' '+LTRIM(rtrim(Name)) AS CodeLabel"
        SQL = SQL & " FROM ContractCustomer "
        SQL = SQL & " WHERE CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
        SQL = SQL & " ORDER BY"
        If GGlobal.UI.Company.B2BOrderBy = GData.GDeclaration.EOrderContractCustomer.EOCCCode Then
            SQL = SQL & " Code"
        Else
            SQL = SQL & " Name"
        End If
        GComboCC.DSN = GDataGDGlobal_definst.GD.DSN
        GComboCC.SQL = SQL
        GComboCC.BoundColumn = "CCode"
        GComboCC.ListField = "CodeLabel"

        ' The order in which these items are added defines the SelectedIndex values tested in
        ' MakeFilter, so the two must change together.
        cmbPrinted.Items.Add(GGlobal.MMessage.FindMessage(60, ELabel.EBothPrintedOrNot))
        cmbPrinted.Items.Add(GGlobal.MMessage.FindMessage(60, ELabel.ENotPrinted))
        cmbPrinted.Items.Add(GGlobal.MMessage.FindMessage(60, ELabel.EPrinted))

    End Sub

End Class
