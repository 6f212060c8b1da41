' Builds an Excel report of company 17 ticket sales for a date range, split by customer origin
' (department, region or country) and by three configured sectors. Clicking Report calls Make,
' which loads three lookup tables (origins, reference units, sectors) and then reads the grouped
' sales. Make adds up quantity and days for each origin-sector pair into Stats, keeping it ordered
' by origin. fillReport reads Stats to fill a template workbook, so Make must succeed first.
' Sector codes and the last used dates are read from the configuration on load, and the dates are
' written back on close.
Imports System.IO

Friend Class frmOrigine

	Private myForm As New GUI.GForm

    ''' <summary>
    ''' Both dates are first set from the configuration, then set again from the masked text boxes
    ''' each time Make runs.
    ''' </summary>
    Private DateDeb As New GBasic.GBDate
    Private DateEnd As New GBasic.GBDate

    ''' <summary>
    ''' Aggregated rows keyed "origin-sector", kept in ascending origin order by insertOrigine so
    ''' that fillReport can start a new sheet row whenever the origin changes.
    ''' </summary>
    Private Stats As GCollectionGOrigine
    ''' <summary>
    ''' Maps a unit code to its number of reference units. It holds only units whose RefUnit column
    ''' is 5.
    ''' </summary>
    Private RefUnits As Dictionary(Of String, Double)
    ''' <summary>
    ''' Keyed by trimmed ticket code followed by trimmed minimum unit. The value is the uppercased
    ''' sector group code.
    ''' </summary>
    Private Sectors As GBasic.GCollectionGBString
    ''' <summary>
    ''' Keyed by origin code, with the display label as the value. The source table depends on the
    ''' chosen grouping.
    ''' </summary>
    Private Origines As GBasic.GCollectionGBString
    ''' <summary>
    ''' These four values are loaded from the configuration. The last three also pick the report
    ''' columns a sector's figures go to.
    ''' </summary>
    Private SectorType As New GBasic.GBString
    Private SectorVT As New GBasic.GBString
    Private Sector3V As New GBasic.GBString
    Private SectorBE As New GBasic.GBString

    ''' <summary>
    ''' The selected list index is passed straight in as this enum, so the order of the lstGrp items
    ''' must match: department, region, country.
    ''' </summary>
    Private Enum Egrp
        EDEP
        EREG
        EPAY
    End Enum


	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub


	Private Sub cmdReport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReport.Click
        Dim i As Boolean
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        i = Make(lstGrp.SelectedIndex)
        ' The sheet is filled only when Make returns True. Make returns False whenever a lookup or
        ' the sales query fails.
        If i Then fillReport(lstGrp.SelectedIndex)
		Me.Cursor = System.Windows.Forms.Cursors.Default
        mdiMainForm.MyStatusBar.State(1, "")
	End Sub

	Private Sub frmOrigine_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Loads the configuration first, so the masked date boxes hold values before the form is
        ' shown.
        loadConfig()
		myForm.Frm = Me
        myForm.CenterScreen()
        lstGrp.SelectedIndex = 0

	End Sub


    ''' <summary>
    ''' Returns False (the default) if any query fails. On success, Stats holds one entry per origin
    ''' label and sector, and every skipped row is written to the log file, which is cleared at the
    ''' start of each run.
    ''' </summary>
    Private Function Make(ByRef grp As Egrp) As Boolean
        Dim cmdTmp As String
        Dim myGMDBRS As GBasic.GMDBResultSet = Nothing
        Dim MyDate As New GBasic.GBDate
        Dim myStats As GOrigine
        Dim mySector As New GBasic.GBString
        Dim myOrigine As New GBasic.GBString
        Dim myOrigineTmp As GOrigine
        Dim TicketCode As New GBasic.GBString
        Dim myLog As New GBasic.GLogFile
        Dim nb As Integer
        Dim bOK As Boolean


        myLog.Init("GReport17.log")
        myLog.Reset()

        mdiMainForm.MyStatusBar.State(1, "Consultation de la base de comptabilité...")
        DateDeb.Value = mskDateDeb.Text
        DateEnd.Value = mskDateEnd.Text
        ' Moves the end bound to the last second of the end day, so that the <= test covers the
        ' whole day. For example, 31/01 becomes 01/02 00:00:00, then 31/01 23:59:59.
        DateEnd.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 1, DateEnd.Value)
        DateEnd.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Second, -1, DateEnd.Value)
        Stats = New GCollectionGOrigine
        ' The three lookups must be loaded before the loop below reads them. Stats is reset first,
        ' so a failed run leaves it empty.
        If Not MakeOrigine(grp) Then Exit Function
        If Not MakeRefUnit() Then Exit Function
        If Not MakeSector() Then Exit Function

        ' Sums the NAT extra-info quantities per ticket code, usage, minimum unit and origin. The
        ' join to CashState is only there to filter by accounting date.
        cmdTmp = "SELECT SO.TicketCode, SO.TicketUsage, SO.TicketMinUnit"
        cmdTmp = cmdTmp & ", Sum(NAT.Quantity) AS Quantity, NAT.Info as Origine"
        cmdTmp = cmdTmp & " FROM SaleOperation AS SO, CashState AS CS"
        cmdTmp = cmdTmp & ", SaleMoreInfo AS NAT"
        cmdTmp = cmdTmp & " WHERE SO.TicketCompanyCode = '17'"
        cmdTmp = cmdTmp & " AND CS.AccountingDate>=" & DateDeb.DateTimeVBtoSQL(GA.BaseType)
        cmdTmp = cmdTmp & " AND CS.AccountingDate<=" & DateEnd.DateTimeVBtoSQL(GA.BaseType)
        cmdTmp = cmdTmp & " AND CS.CompanyCode=SO.CompanyCode"
        cmdTmp = cmdTmp & " AND CS.InternalRef=SO.CashState_InternalRef"
        cmdTmp = cmdTmp & " AND SO.CompanyCode = NAT.SaleOperation_CompanyCode"
        cmdTmp = cmdTmp & " AND SO.CashState_InternalRef = NAT.SaleOperation_cashStateRef"
        cmdTmp = cmdTmp & " AND SO.InternalRef = NAT.SaleOperation_InternalRef"
        cmdTmp = cmdTmp & " AND NAT.MoreInfoCode='NAT'"

        cmdTmp = cmdTmp & " GROUP BY SO.TicketCode, SO.TicketUsage, SO.TicketMinUnit, NAT.info"
        If Not GA.ExecuteQueryWithResult(cmdTmp, myGMDBRS, nb) Then Exit Function
        mdiMainForm.MyStatusBar.State(1, "Mise en forme des données...")
        While Not myGMDBRS.EOF
            ' For department and region, a row is kept only if its origin starts with a digit or
            ' equals NR; for country, every row is kept. For example, origin "75" is kept by
            ' department, while "GB" is dropped and logged.
            bOK = (((grp = Egrp.EDEP) Or (grp = Egrp.EREG)) And IsNumeric(Strings.Left(Trim(myGMDBRS.rdoColumns("Origine").Value), 1))) _
            Or (grp = Egrp.EPAY _
            Or UCase(Trim(myGMDBRS.rdoColumns("Origine").Value)) = "NR")

            If Not bOK Then
                myLog.Log(myGMDBRS.rdoColumns("TicketCode").Value & myGMDBRS.rdoColumns("TicketUsage").Value & "-" & myGMDBRS.rdoColumns("Origine").Value & "  ticketOK=False")
            End If

            If bOK Then
                ' If an origin code has no label, the trimmed code itself becomes the origin, so
                ' it still shows up as its own row.
                myOrigine = Origines.FindItem(Trim(myGMDBRS.rdoColumns("Origine").Value))
                If (myOrigine Is Nothing) Then
                    myOrigine = New GBasic.GBString(Trim(myGMDBRS.rdoColumns("Origine").Value))
                End If

                ' The key is built the same way as in MakeSector. A ticket outside the three
                ' configured sectors gets no sector and is logged.
                mySector = Sectors.FindItem(Trim(myGMDBRS.rdoColumns("TicketCode").Value) _
                    & Trim(myGMDBRS.rdoColumns("TicketMinUnit").Value))
                If (mySector Is Nothing) Then
                    myLog.Log(myGMDBRS.rdoColumns("TicketCode").Value & myGMDBRS.rdoColumns("TicketUsage").Value & "-" & myGMDBRS.rdoColumns("Origine").Value & "  sector not found")
                End If

                TicketCode.SQLToVB(myGMDBRS.rdoColumns("TicketCode").Value)
                ' The ticket is fetched only to get its unit code, which must be in RefUnits.
                Dim myTicket As GData.GTicket = GData.GDataProxy.GetTicket(New GBasic.GBString("17"), TicketCode, myGMDBRS.rdoColumns("TicketUsage").Value)
                If myTicket Is Nothing Then
                    myLog.Log(myGMDBRS.rdoColumns("TicketCode").Value & myGMDBRS.rdoColumns("TicketUsage").Value & "  ticket not found")
                End If

                If mySector IsNot Nothing AndAlso myTicket IsNot Nothing Then
                    If RefUnits.ContainsKey(myTicket.Unit_Code.Value) Then
                        myStats = New GOrigine
                        myStats.Quantity = myGMDBRS.rdoColumns("Quantity").Value
                        myStats.Sector.Value = mySector.Value
                        myStats.Origine.Value = myOrigine.Value
                        ' Days are usage times quantity times reference units. For example, usage
                        ' 2, quantity 3 and 1.5 reference units give 9.
                        myStats.NbDays = CShort(myGMDBRS.rdoColumns("TicketUsage").Value) * myStats.Quantity * RefUnits(myTicket.Unit_Code.Value)
                        ' The merge key uses the label, not the code. So different codes with the
                        ' same label, such as every numeric code mapped to FRANCE in the country
                        ' grouping, add up into one entry.
                        myOrigineTmp = Stats.FindItem(myStats.Origine.Value & "-" & myStats.Sector.Value)
                        If myOrigineTmp Is Nothing Then
                            insertOrigine(myStats)
                        Else
                            myOrigineTmp.NbDays = myOrigineTmp.NbDays + myStats.NbDays
                            myOrigineTmp.Quantity = myOrigineTmp.Quantity + myStats.Quantity
                        End If
                    Else
                        myLog.Log(myGMDBRS.rdoColumns("TicketCode").Value & myGMDBRS.rdoColumns("TicketUsage").Value & "-" & myGMDBRS.rdoColumns("Origine").Value & "  nbj not found")
                    End If
                End If

            End If
            myGMDBRS.MoveNext()
        End While

        myLog.CloseLog()
        Make = True
    End Function

    ''' <summary>
    ''' Inserts G before the first entry whose origin is greater than or equal to G's, or at the
    ''' end. For example, adding B to A, C gives A, B, C. Entries with the same origin therefore
    ''' stay next to each other.
    ''' </summary>
    Private Sub insertOrigine(ByRef G As GOrigine)
        Dim i As Short

        If Stats.Count = 0 Then
            Stats.Add(G, G.Origine.Value & "-" & G.Sector.Value)
            Exit Sub
        End If

        ' The front case is handled separately because inserting "after item i - 1" would need
        ' position 0 here.
        If G.Origine.Value <= Stats.Item(1).Origine.Value Then
            Stats.Add(G, G.Origine.Value & "-" & G.Sector.Value, 1)
            Exit Sub
        End If

        i = 1
        Do While G.Origine.Value > Stats.Item(i).Origine.Value
            i = i + 1
            ' Exiting once i passes Count keeps the loop condition from reading an item beyond the
            ' end.
            If i > Stats.Count Then Exit Do
        Loop
        Stats.Add(G, G.Origine.Value & "-" & G.Sector.Value, , i - 1)

    End Sub

    ''' <summary>
    ''' Fills Origines for the chosen grouping and returns the query's success. For country, codes
    ''' starting with a digit (departments) all get the label FRANCE.
    ''' </summary>
    Private Function MakeOrigine(ByRef grp As Egrp) As Boolean
        Dim cmdTmp As String
        Dim myGMDBRS As GBasic.GMDBResultSet = Nothing

        Origines = New GBasic.GCollectionGBString
        Select Case grp
            Case Egrp.EDEP, Egrp.EPAY
                cmdTmp = "SELECT Code, Label"
                cmdTmp = cmdTmp & " FROM InfoListItem"
                cmdTmp = cmdTmp & " WHERE CompanyCode='17'"
                cmdTmp = cmdTmp & " AND InfoList_Code='NAT'"
                MakeOrigine = GD.ExecuteQueryWithResultNoNbr(cmdTmp, myGMDBRS)
                If Not MakeOrigine Then Exit Function
                While Not myGMDBRS.EOF
                    Dim myString As New GBasic.GBString
                    If grp = Egrp.EPAY And IsNumeric(Strings.Left(Trim(myGMDBRS.rdoColumns("Code").Value), 1)) Then
                        myString.Value = "FRANCE"
                    Else
                        myString.Value = UCase(Trim(myGMDBRS.rdoColumns("Label").Value))
                    End If
                    Origines.Add(myString, Trim(myGMDBRS.rdoColumns("Code").Value))
                    myGMDBRS.MoveNext()
                End While
            ' Regions come from a different connection (MDB) and map a department number to its
            ' region name, so the department-style origin codes from the sales resolve to regions.
            Case Egrp.EREG
                cmdTmp = "SELECT numDep, nomRegion"
                cmdTmp = cmdTmp & " FROM Regions"
                MakeOrigine = MDB.ExecuteQueryWithResultNoNbr(cmdTmp, myGMDBRS)
                If Not MakeOrigine Then Exit Function
                While Not myGMDBRS.EOF
                    Dim myString As New GBasic.GBString
                    myString.Value = UCase(Trim(myGMDBRS.rdoColumns("nomRegion").Value))
                    Origines.Add(myString, Trim(myGMDBRS.rdoColumns("numDep").Value))
                    myGMDBRS.MoveNext()
                End While
        End Select
    End Function

    ''' <summary>
    ''' Builds the ticket-to-sector map from GroupTicket rows of the configured group type that
    ''' belong to one of the three configured sector codes.
    ''' </summary>
    Private Function MakeSector() As Boolean
        Dim cmdTmp As String
        Dim myGMDBRS As GBasic.GMDBResultSet = Nothing

        Sectors = New GBasic.GCollectionGBString
        cmdTmp = "SELECT Group_Code, Ticket_Code, Ticket_MinUnit"
        cmdTmp = cmdTmp & " FROM GroupTicket"
        cmdTmp = cmdTmp & " WHERE companyCode='17'"
        cmdTmp = cmdTmp & " AND Group_Type=" & SectorType.VBtoSQL
        cmdTmp = cmdTmp & " AND (Group_Code=" & SectorVT.VBtoSQL
        cmdTmp = cmdTmp & " OR Group_Code=" & Sector3V.VBtoSQL
        cmdTmp = cmdTmp & " OR Group_Code=" & SectorBE.VBtoSQL
        cmdTmp = cmdTmp & ")"
        MakeSector = GD.ExecuteQueryWithResultNoNbr(cmdTmp, myGMDBRS)
        If Not MakeSector Then Exit Function
        While Not myGMDBRS.EOF
            Dim myString As New GBasic.GBString
            myString.Value = UCase(Trim(myGMDBRS.rdoColumns("Group_Code").Value))
            Sectors.Add(myString, Trim(myGMDBRS.rdoColumns("Ticket_Code").Value) & Trim(myGMDBRS.rdoColumns("Ticket_MinUnit").Value))
            myGMDBRS.MoveNext()
        End While

    End Function

    ''' <summary>
    ''' Only units with RefUnit 5 are loaded. A sale in any other unit is logged as "nbj not found"
    ''' and left out of the totals. A repeated unit code would make Dictionary.Add throw.
    ''' </summary>
    Private Function MakeRefUnit() As Boolean
        Dim cmdTmp As String
        Dim myGMDBRS As GBasic.GMDBResultSet = Nothing
        Dim myUnit As New GBasic.GBString

        RefUnits = New Dictionary(Of String, Double)
        cmdTmp = "SELECT Code, NumberOfRefUnit"
        cmdTmp = cmdTmp & " FROM Unit"
        cmdTmp = cmdTmp & " WHERE CompanyCode='17'"
        cmdTmp = cmdTmp & " AND RefUnit=5"

        MakeRefUnit = GD.ExecuteQueryWithResultNoNbr(cmdTmp, myGMDBRS)
        If Not MakeRefUnit Then Exit Function
        While Not myGMDBRS.EOF
            RefUnits.Add(Trim(myGMDBRS.rdoColumns("Code").Value), myGMDBRS.rdoColumns("NumberOfRefUnit").Value)
            myGMDBRS.MoveNext()
        End While
    End Function


	''' <summary>
	''' Needs the template 17_Origine.xls in RPath, with the named ranges Title, StartDate, EndDate,
	''' firstRow and lastRow. The result is saved as Origine.xls in the same folder.
	''' </summary>
	Private Function fillReport(ByRef grp As Egrp) As Boolean
		
        Dim myExcel As Excel.Application
        Dim myWB As Excel.Workbook
        Dim WsSaleThis As Excel.Worksheet
        Dim myRange As Excel.Range
        Dim i As Short
        Dim myLine As GOrigine
        Dim previousOrigine As String

        previousOrigine = String.Empty

        mdiMainForm.MyStatusBar.State(1, "Remplissage de l'état...")

        myExcel = CreateObject("Excel.application")
        myExcel.Application.Workbooks.Open(RPath & "\17_Origine.xls")
        myWB = myExcel.Application.ActiveWorkbook

        WsSaleThis = myWB.Worksheets.Item(1)
        With WsSaleThis
            Select Case grp

                Case Egrp.EDEP : .Range("Title").Value = "Etat des origines par département"
                Case Egrp.EREG : .Range("Title").Value = "Etat des origines par région"
                Case Egrp.EPAY : .Range("Title").Value = "Etat des origines par pays"
            End Select
            .Range("StartDate").Value = mskDateDeb.Text
            .Range("EndDate").Value = mskDateEnd.Text
        End With

        With WsSaleThis
            ' Because Stats is ordered by origin, one sheet row is inserted per distinct origin,
            ' and all its sectors add into that row.
            For i = 1 To Stats.Count
                myLine = Stats.Item(i)
                myRange = .Range("lastRow")

                If myLine.Origine.Value <> previousOrigine Then
                    ' The template row lastRow is copied and inserted above itself. The new row
                    ' sits at offset -1, and lastRow moves down for the next origin.
                    myRange.Copy()
                    myRange.Insert(Excel.XlDirection.xlDown)
                    myRange.Offset(-1, 0).Cells(1).Value = myLine.Origine.Value

                    ' Rows for unknown or domestic origins get fill colour index 36.
                    If myLine.Origine.Value = "NR" Or myLine.Origine.Value = "NON RENSEIGNE" Or myLine.Origine.Value = "FRANCE" Then
                        myRange.Offset(-1, 0).Interior.ColorIndex = 36
                    End If

                    previousOrigine = myLine.Origine.Value
                End If

                ' Each sector has its own column pair for quantity and days: 2/4, 6/8 or 10/12. A
                ' sector matching none of the three configured codes is not written.
                Select Case myLine.Sector.Value
                    Case SectorVT.Value
                        myRange.Offset(-1, 0).Cells(2).Value += myLine.Quantity
                        myRange.Offset(-1, 0).Cells(4).Value += myLine.NbDays
                    Case Sector3V.Value
                        myRange.Offset(-1, 0).Cells(6).Value += myLine.Quantity
                        myRange.Offset(-1, 0).Cells(8).Value += myLine.NbDays
                    Case SectorBE.Value
                        myRange.Offset(-1, 0).Cells(10).Value += myLine.Quantity
                        myRange.Offset(-1, 0).Cells(12).Value += myLine.NbDays
                End Select

            Next

            ' Both template rows are removed once the data rows are in place.
            .Range("lastRow").EntireRow.Delete()
            .Range("firstRow").EntireRow.Delete()
            myWB.Parent.Windows(myWB.Name).Visible = True
            ' The old output is deleted before SaveAs. If it is locked, the error message is shown
            ' and the workbook is left visible without being saved.
            Try
                File.Delete(RPath & "\Origine.xls")
            Catch ex As IOException
                MsgBox(ex.Message)
                myWB.Application.Visible = True
                Exit Function
            End Try
            myWB.SaveAs(RPath & "\Origine.xls")
            myWB.Application.Visible = True
            myWB.Application.ActiveWindow.WindowState = Excel.XlWindowState.xlMaximized
        End With

    End Function


    ''' <summary>
    ''' Defaults apply when a key is missing. An empty start date falls back to the GD configuration
    ''' start date, and an empty end date falls back to today.
    ''' </summary>
    Private Sub loadConfig()
        Dim wsTmp As String = String.Empty

        UI.Config.ReadString("Origines", "Type", "TYPE", wsTmp)
        SectorType.Value = Trim(wsTmp)
        UI.Config.ReadString("Origines", "SectorVT", "VALT", wsTmp)
        SectorVT.Value = Trim(wsTmp)
        UI.Config.ReadString("Origines", "Sector3V", "3VAL", wsTmp)
        Sector3V.Value = Trim(wsTmp)
        UI.Config.ReadString("Origines", "SectorBE", "VBEL", wsTmp)
        SectorBE.Value = Trim(wsTmp)

        UI.Config.ReadString("Dates", "StartDate", "", wsTmp)
        DateDeb.Value = IIf(wsTmp = "", GD.GDConfig.StartDate.Value, wsTmp)
        mskDateDeb.Text = DateDeb.DateFormatString()
        UI.Config.ReadString("Dates", "EndDate", "", wsTmp)
        DateEnd.Value = IIf(wsTmp = "", Now, wsTmp)
        mskDateEnd.Text = DateEnd.DateFormatString()

    End Sub


    ''' <summary>
    ''' The dates are saved exactly as typed, so the next load shows them again.
    ''' </summary>
    Private Sub frmOrigine_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
        UI.Config.WriteString("Dates", "StartDate", mskDateDeb.Text)
        UI.Config.WriteString("Dates", "EndDate", mskDateEnd.Text)
    End Sub

End Class
