' Produces the contingent book report. Make reads Capacity rows joined to their Contingent from
' the stock database and copies them into the ContingentBook table of the work database. It first
' empties that table in a transaction, then inserts one row per result, each carrying the group
' values and labels for Level1 and Level2. Edit sets the numbered report formulas, the report file
' and the criteria filter from the same GReport, then fires the report.
Imports VB = Microsoft.VisualBasic' Compatibility with Visual Basic 6
Imports GUIStock.GGlobal

Imports GBasic.GFMB
Imports GBasic.GCollection
Imports GBasic.GCollectionGBString
Imports GBasic.GBasic
Imports GBasic
Imports GStock
Imports GStock.GStock
Imports GStock.GDeclaration

Module MReportContingent

    ''' <summary>
    ''' Returns False as soon as the query, the table reset or any insert fails. Rows inserted
    ''' before a failed insert stay in ContingentBook, because the inserts run after Reset's
    ''' transaction has already ended.
    ''' </summary>
    Public Function Make(ByVal Report As GStock.GReport) As Boolean

        Dim rs As GMDBResultSet = Nothing
        ' One Qty instance is reused for every row; InitWithResult sets each of its fields, NULL
        ' ones included, so no row keeps the previous row's value.
        Dim Qty As RQuantity = New RQuantity
        Dim Req As String
        Dim Col As GCollectionGBString = New GCollectionGBString

        Req = MakeQuery(Report)
        Make = GStock.GGStock.ExecuteQueryWithResultNoNbr(Req, rs)
        If Make Then
            ' Reset(True) empties the table before the first insert, so a query that returns no
            ' rows still leaves ContingentBook empty rather than stale.
            Make = Reset(True)

            ' Both level headings go into the same Col, Level1 first, and every row's InitCol call
            ' is given that Col.
            GGlobal.MakeColLabel(Report.Level1, Col)
            GGlobal.MakeColLabel(Report.Level2, Col)

            ' The loop ends at EOF or on the first failed insert, and any remaining rows are left
            ' unread.
            Do While Make AndAlso Not rs.EOF
                InitWithResult(rs, Qty)

                ' obligatoire sinon ils sont vide dans la base de travail
                GGlobal.InitCol(Report.Level1, rs, Col, Qty.Level1, Qty.Label1)
                GGlobal.InitCol(Report.Level2, rs, Col, Qty.Level2, Qty.Label2)

                Make = AddNewFlow(Qty)

                rs.MoveNext()
            Loop
        End If

    End Function
    ''' <summary>
    ''' Formulas 1 to 10 are always set. With detail, 11 to 16 add the quantity, company, cash desk,
    ''' model, user and max quantity headings, and the detailed report file is used; without detail,
    ''' only 11 and 12 are set. For example, Level1 = EFlowDate and Level2 = ENone give FNbGrp=1,
    ''' FIsDate1='1' and FIsDate2='0'.
    ''' </summary>
    Public Sub Edit(ByVal cr As GUI.GReportDoc, ByVal report As GStock.GReport)


        cr.Reset()
        cr.ReportTitle = GetReportTitle(report)
        cr.WindowTitle = cr.ReportTitle
        cr.WindowState = FormWindowState.Maximized
        cr.Destination = GUI.GReportViewer.DestinationEnum.crptToWindow

        ' Each formula is a name=value string. Text values are wrapped in single quotes, and the
        ' company, season and total texts go through VBtoCR first.
        cr.FFormulas(1) = "FRHEditComp='" & GGlobal.UI.Company.Name.VBtoCR & " (" & GGlobal.UI.Company.Code.VBtoCR & ")" & "'"
        cr.FFormulas(2) = "FRHNow='" & _
                GGlobal.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ESeason)) & " " & Now & " - " & GGlobal.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.GBasicGBGlobal_definst.GB.ActiveSeasonLabel) & "'"
        cr.FFormulas(3) = "FNbGrp=" & IIf(report.Level2 = EReportLevel.ENone, 1, 2)
        cr.FFormulas(4) = "FWithDetail='" & IIf(report.WithDetail.Value, "1", "0") & "'"
        cr.FFormulas(5) = "FIsDate1='" & IIf(report.Level1 = EReportLevel.EFlowDate, "1", "0") & "'"
        cr.FFormulas(6) = "FIsDate2='" & IIf(report.Level2 = EReportLevel.EFlowDate, "1", "0") & "'"
        cr.FFormulas(7) = "FLTotal='" & GGlobal.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.UI.GetGlobalMessage(GDeclaration.EGlobalMessage.ETotal)) & "'"
        cr.FFormulas(8) = "FLNone='" & _
                GetMessage(EContingentBook.ENone) & "'"
        With GGlobal.GUIGUIGlobal_definst.GU.Translator
            cr.FFormulas(9) = "FRHStartDate='" & GGlobal.GBasicGBGlobal_definst.GB.Tabul(.GetCleanMessage(.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EStartDate)), 27) & ": " & report.startDate.DateFormatString & "'"
            cr.FFormulas(10) = "FRHEndDate='" & .GetCleanMessage(.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EEndDate)) & " :  " & report.endDate.DateFormatString & "'"
        End With

        If report.WithDetail.Value Then
            cr.FFormulas(11) = "FRHQuantity='" & GGlobal.UI.GetGlobalMessage(GDeclaration.EGlobalMessage.EQuantity) & "'"
            cr.FFormulas(12) = "FRHCompany='" & GetMessage(EContingentBook.EFRHCompany) & "'"
            cr.FFormulas(13) = "FRHCashDesk='" & GetMessage(EContingentBook.EFRHCashDesk) & "'"
            cr.FFormulas(14) = "FRHCashDeskModel='" & GetMessage(EContingentBook.EFRHCashDeskModel) & "'"
            cr.FFormulas(15) = "FRHUser='" & GetMessage(EContingentBook.EFRHUser) & "'"
            cr.FFormulas(16) = "FHMaxQTY='" & GetMessage(EContingentBook.EFHMaxQTY) & "'"

            cr.ReportFileName = GGlobal.UI.Config.Report_DetailContingentBook
        Else
            cr.FFormulas(11) = "FRHQuantity='" & GGlobal.UI.GetGlobalMessage(GDeclaration.EGlobalMessage.EQuantity) & "'"
            cr.FFormulas(12) = "FHMaxQTY='" & GetMessage(EContingentBook.EFHMaxQTY) & "'"

            cr.ReportFileName = GGlobal.UI.Config.Report_ContingentBookPath

        End If

        ' The filter is cleared before the nine MakeReportFilter calls. Each call gets a label
        ' from FindMessage(9, criterion) run through Tabul(..., 27), followed by ": ", and the
        ' criterion it describes.
        GGlobal.ClearReportFilter()

        GGlobal.MakeReportFilter(GGlobal.GBasicGBGlobal_definst.GB.Tabul(GStock.GGStock.MMessage.FindMessage(9, _
                                 GStock.GDeclaration.EReportCriteriaType.EContingent), 27) & ": ", _
                                 EReportCriteriaType.EContingent, report)
        GGlobal.MakeReportFilter(GGlobal.GBasicGBGlobal_definst.GB.Tabul(GStock.GGStock.MMessage.FindMessage(9, _
                                 GStock.GDeclaration.EReportCriteriaType.EInsertCashDeskCode), 27) & ": ", _
                                 EReportCriteriaType.EInsertCashDeskCode, report)
        GGlobal.MakeReportFilter(GGlobal.GBasicGBGlobal_definst.GB.Tabul(GStock.GGStock.MMessage.FindMessage(9, _
                                 GStock.GDeclaration.EReportCriteriaType.EInsertCashDeskModelCode), 27) & ": ", _
                                 EReportCriteriaType.EInsertCashDeskModelCode, report)
        GGlobal.MakeReportFilter(GGlobal.GBasicGBGlobal_definst.GB.Tabul(GStock.GGStock.MMessage.FindMessage(9, _
                                 GStock.GDeclaration.EReportCriteriaType.EInsertUserCode), 27) & ": ", _
                                 EReportCriteriaType.EInsertUserCode, report)
        GGlobal.MakeReportFilter(GGlobal.GBasicGBGlobal_definst.GB.Tabul(GStock.GGStock.MMessage.FindMessage(9, _
                                 GStock.GDeclaration.EReportCriteriaType.EInsertCompanyCode), 27) & ": ", _
                                 EReportCriteriaType.EInsertCompanyCode, report)
        GGlobal.MakeReportFilter(GGlobal.GBasicGBGlobal_definst.GB.Tabul(GStock.GGStock.MMessage.FindMessage(9, _
                        GStock.GDeclaration.EReportCriteriaType.EB2B), 27) & ": ", _
                        EReportCriteriaType.EB2B, report)
        GGlobal.MakeReportFilter(GGlobal.GBasicGBGlobal_definst.GB.Tabul(GStock.GGStock.MMessage.FindMessage(9, _
                        GStock.GDeclaration.EReportCriteriaType.ECalendar), 27) & ": ", _
                        EReportCriteriaType.ECalendar, report)
        GGlobal.MakeReportFilter(GGlobal.GBasicGBGlobal_definst.GB.Tabul(GStock.GGStock.MMessage.FindMessage(9, _
                        GStock.GDeclaration.EReportCriteriaType.EGroup), 27) & ": ", _
                        EReportCriteriaType.EGroup, report)
        GGlobal.MakeReportFilter(GGlobal.GBasicGBGlobal_definst.GB.Tabul(GStock.GGStock.MMessage.FindMessage(9, _
                        GStock.GDeclaration.EReportCriteriaType.EPriceCat), 27) & ": ", _
                        EReportCriteriaType.EPriceCat, report)
        ' connectCR and Action = 1 come last, after every formula, the report file name and the
        ' filter have been set.
        GGlobal.connectCR(cr)
        cr.Action = 1

    End Sub

    ''' <summary>
    ''' Casts the EContingentBook code to Short and looks it up in the GUI's EContingentBook message
    ''' domain.
    ''' </summary>
    Private Function GetMessage(ByVal code As EContingentBook) As String
        Return GGlobal.MMessage.FindMessage(GDeclaration.EGUIStockDomain.EContingentBook, CShort(code))
    End Function
    ''' <summary>
    ''' The numbers are the message codes GetMessage looks up, so changing one changes which text a
    ''' heading or the none label shows.
    ''' </summary>
    Private Enum EContingentBook
        EFRHCompany = 1
        EFRHUser = 2
        EFRHCashDesk = 3
        EFRHCashDeskModel = 4
        ENone = 5
        EFHMaxQTY = 6
    End Enum
    ''' <summary>
    ''' A non-empty user label wins. Otherwise the title is the single contingent book name plus the
    ''' lowercased level names from FindMessage(8, level). For example, levels named "Date" and
    ''' "Company" give "&lt;name&gt; date/ company"; with Level2 = ENone only the first level is
    ''' added.
    ''' </summary>
    Private Function GetReportTitle(ByVal report As GReport) As String
        If report.Label.Value <> "" Then
            GetReportTitle = report.Label.Value
        Else
            Dim Title As String

            Title = GGlobal.UI.GetSingleObjectTypeName(GDeclaration.EObjectType.EContingentBook)
            Title = Title & " " & VB.LCase(GStock.GGStock.MMessage.FindMessage(8, CShort(report.Level1)))
            If report.Level2 <> EReportLevel.ENone Then
                Title = Title & "/ " & VB.LCase(GStock.GGStock.MMessage.FindMessage(8, CShort(report.Level2)))
            End If

            GetReportTitle = Title
        End If
    End Function
    ''' <summary>
    ''' Joins each Capacity row C to its Contingent D on code and company. It keeps the current
    ''' company's contingents whose C.InsertDate lies between the report's start and end dates, with
    ''' both bounds included. The range is on InsertDate, not FlowDate.
    ''' </summary>
    Private Function MakeQuery(ByVal Report As GStock.GReport) As String

        ' The MakeQueryLimitWithNull fragments are appended straight after the date condition with
        ' no connector added here, so each one must bring its own leading space and AND, or be
        ' empty.
        MakeQuery = "SELECT C.CompanyCode, C.ContingentCompanyCode, C.ContingentCode, C.FlowDate," & _
                " C.Quantity, C.InsertUserCode, C.InsertCashDeskCode, C.InsertCashDeskModelCode," & _
                " C.InsertCompanyCode, D.PriceCategoryCode, D.B2BCode, D.GroupCode," & _
                " D.CalendarCode, D.CalendarType, D.PeriodTypeCode, D.Quantity AS MaxQTY, C.InsertDate" & _
                " FROM Contingent AS D INNER JOIN" & _
                " Capacity AS C ON (D.Code = C.ContingentCode)" & _
                " AND (D.CompanyCode = C.ContingentCompanyCode)" & _
                " WHERE D.CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal & _
                " AND C.InsertDate >= " & Report.startDate.DateTimeVBtoSQL(GStock.GGStock.BaseType) & _
                " AND C.InsertDate <= " & Report.endDate.DateTimeVBtoSQL(GStock.GGStock.BaseType) & MakeQueryLimitWithNull(Report, EReportCriteriaType.EContingent, "D.Code") & _
                MakeQueryLimitWithNull(Report, EReportCriteriaType.EInsertCashDeskCode, "C.InsertCashDeskCode") & _
                MakeQueryLimitWithNull(Report, EReportCriteriaType.EInsertCashDeskModelCode, "C.InsertCashDeskModelCode") & _
                MakeQueryLimitWithNull(Report, EReportCriteriaType.EInsertUserCode, "C.InsertUserCode") & _
                MakeQueryLimitWithNull(Report, EReportCriteriaType.EInsertCompanyCode, "C.InsertCompanyCode") & _
                MakeQueryLimitWithNull(Report, EReportCriteriaType.EB2B, "D.B2BCode") & _
                MakeQueryLimitWithNull(Report, EReportCriteriaType.ECalendar, "D.CalendarCode") & _
                MakeQueryLimitWithNull(Report, EReportCriteriaType.EGroup, "D.GroupCode") & _
                MakeQueryLimitWithNull(Report, EReportCriteriaType.EPriceCat, "D.PriceCategoryCode")

    End Function
    ''' <summary>
    ''' With GCommit False, the DELETE runs on its own. With True, it runs only if BeginTransaction
    ''' succeeded, and EndTransaction is then called with the result, so a failed begin or delete
    ''' comes back as False.
    ''' </summary>
    Private Function Reset(ByVal GCommit As Boolean) As Boolean
        Reset = True

        If GCommit Then
            Reset = GGlobal.WMDB.BeginTransaction
        End If

        If Reset Then
            Dim req As String

            req = "DELETE FROM ContingentBook"
            Reset = GGlobal.WMDB.ExecuteQuery(req)
        End If

        If GCommit Then
            GGlobal.WMDB.EndTransaction(Reset)
        End If

    End Function
    ''' <summary>
    ''' Column names must match the aliases in MakeQuery. The integer and enum fields are set to
    ''' zero when NULL.
    ''' </summary>
    Private Sub InitWithResult(ByVal Res As GMDBResultSet, ByRef Qty As RQuantity)
        Qty.B2BCode.SQLToVB(Res.rdoColumns("B2BCode").Value)
        Qty.CalendarCode.SQLToVB(Res.rdoColumns("CalendarCode").Value)

        ' CalendarType and the two integers are checked with IsDBNull before assignment, while the
        ' GBString and GBDate fields take the raw value through SQLToVB.
        If Not IsDBNull(Res.rdoColumns("CalendarType").Value) Then
            Qty.CalendarType = Res.rdoColumns("CalendarType").Value
        Else
            Qty.CalendarType = Nothing
        End If
        Qty.CompanyCode.SQLToVB(Res.rdoColumns("CompanyCode").Value)
        Qty.ContingentCode.SQLToVB(Res.rdoColumns("ContingentCode").Value)
        Qty.ContingentCompanyCode.SQLToVB(Res.rdoColumns("ContingentCompanyCode").Value)
        Qty.FlowDate.SQLToVB(Res.rdoColumns("FlowDate").Value)
        Qty.GroupCode.SQLToVB(Res.rdoColumns("GroupCode").Value)

        Qty.InsertCashDeskCode.SQLToVB(Res.rdoColumns("InsertCashDeskCode").Value)
        Qty.InsertCashDeskModelCode.SQLToVB(Res.rdoColumns("InsertCashDeskModelCode").Value)
        Qty.InsertCompanyCode.SQLToVB(Res.rdoColumns("InsertCompanyCode").Value)
        Qty.InsertDate.SQLToVB(Res.rdoColumns("InsertDate").Value)
        Qty.InsertUserCode.SQLToVB(Res.rdoColumns("InsertUserCode").Value)

        If Not IsDBNull(Res.rdoColumns("MaxQTY").Value) Then
            Qty.MaxQTY = Res.rdoColumns("MaxQTY").Value
        Else
            Qty.MaxQTY = 0
        End If

        Qty.PeriodTypeCode.SQLToVB(Res.rdoColumns("PeriodTypeCode").Value)
        Qty.PriceCategoryCode.SQLToVB(Res.rdoColumns("PriceCategoryCode").Value)

        ' This Quantity is C.Quantity, because the query renames D.Quantity to MaxQTY.
        If Not IsDBNull(Res.rdoColumns("Quantity").Value) Then
            Qty.Quantity = Res.rdoColumns("Quantity").Value
        Else
            Qty.Quantity = 0
        End If

    End Sub
    ''' <summary>
    ''' Builds one INSERT whose column list and value list run in the same order, twenty each.
    ''' Strings go through VBtoSQL, dates through DateTimeVBtoSQL, and Quantity, CalendarType and
    ''' MaxQTY through CStr. Dates here use WMDB.BaseType, while MakeQuery uses GGStock.BaseType,
    ''' because the two statements run on different connections.
    ''' </summary>
    Private Function AddNewFlow(ByVal Rqty As RQuantity) As Boolean
        Dim req As String

        With Rqty
            req = "INSERT INTO ContingentBook(Level1,Level2,Label1,Label2,CompanyCode,ContingentCompanyCode" _
                                & ",ContingentCode,FlowDate,Quantity,InsertUserCode,InsertCashDeskCode,InsertCashDeskModelCode" _
                                & ",InsertCompanyCode,PriceCategoryCode,B2BCode,CalendarCode,CalendarType,PeriodTypeCode,MaxQTY," _
                                & "InsertDate) VALUES (" _
                    & .Level1.VBtoSQL _
                    & "," & .Level2.VBtoSQL _
                    & "," & .Label1.VBtoSQL _
                    & "," & .Label2.VBtoSQL _
                    & "," & .CompanyCode.VBtoSQL _
                    & "," & .ContingentCompanyCode.VBtoSQL _
                    & "," & .ContingentCode.VBtoSQL _
                    & "," & .FlowDate.DateTimeVBtoSQL(GGlobal.WMDB.BaseType) _
                    & "," & CStr(.Quantity) _
                    & "," & .InsertUserCode.VBtoSQL _
                    & "," & .InsertCashDeskCode.VBtoSQL _
                    & "," & .InsertCashDeskModelCode.VBtoSQL _
                    & "," & .InsertCompanyCode.VBtoSQL _
                    & "," & .PriceCategoryCode.VBtoSQL _
                    & "," & .B2BCode.VBtoSQL _
                    & "," & .CalendarCode.VBtoSQL _
                    & "," & CStr(.CalendarType) _
                    & "," & .PeriodTypeCode.VBtoSQL _
                    & "," & CStr(.MaxQTY) _
                    & "," & .InsertDate.DateTimeVBtoSQL(GGlobal.WMDB.BaseType) _
                    & ")"
        End With
        AddNewFlow = GGlobal.WMDB.ExecuteQuery(req)
    End Function

    ''' <summary>
    ''' Holds one ContingentBook row. Level1, Level2, Label1 and Label2 are filled by InitCol and
    ''' the rest by InitWithResult. The object fields are created with the instance, so SQLToVB and
    ''' VBtoSQL always have an object to work on.
    ''' </summary>
    Private Class RQuantity
        Public Level1 As GBString = New GBString
        Public Level2 As GBString = New GBString
        Public Label1 As GBString = New GBString
        Public Label2 As GBString = New GBString
        Public CompanyCode As GBString = New GBString
        Public ContingentCompanyCode As GBString = New GBString
        Public ContingentCode As GBString = New GBString
        Public FlowDate As GBDate = New GBDate
        Public Quantity As Integer
        Public InsertUserCode As GBString = New GBString
        Public InsertCashDeskCode As GBString = New GBString
        Public InsertCashDeskModelCode As GBString = New GBString
        Public InsertCompanyCode As GBString = New GBString
        Public PriceCategoryCode As GBString = New GBString
        Public B2BCode As GBString = New GBString
        Public GroupCode As GBString = New GBString
        Public CalendarCode As GBString = New GBString
        Public CalendarType As GData.GDeclaration.ECalendarType
        Public PeriodTypeCode As GBString = New GBString
        Public MaxQTY As Integer
        Public InsertDate As GBDate = New GBDate
    End Class

End Module
