' Shows the current company's card groups for the global card type and lot type in a grid, and
' lets the user search, sort, open, create, copy, delete and print them. MakeReq builds a SQL
' UNION from the client and card-number criteria and the sort state in colOrder and descOrder, and
' stores it in MyList.Req. RefreshList then reloads the grid and returns to the bookmark kept in
' CurRow. Load must run InitGrid before LoadMessage, because the captions and the title read TL
' and CardLabel, which InitGrid sets. Open, new, copy and a successful delete end with
' RefreshList, and UpdateContext then enables the buttons from the user's right and the number of
' visible rows.
Imports GData.GDeclaration
Imports GCard.GDeclaration
Imports Microsoft.VisualBasic.Compatibility.VB6

Friend Class frmCardGroupList
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Load sets its Frm to this form so that CenterScreen can place it.
    ''' </summary>
    Private MyForm As New GUI.GForm
    ''' <summary>
    ''' Wraps TDBGrid1 and holds the query text (Req), the row count and the refresh of the grid.
    ''' </summary>
    Private MyList As New GUI.GTDBGrid
    ''' <summary>
    ''' Points at the same grid as MyList.List and is assigned in InitGrid. Any method that reads TL
    ''' needs InitGrid to have run first.
    ''' </summary>
    Private TL As C1.Win.C1TrueDBGrid.C1TrueDBGrid

    ''' <summary>
    ''' Message numbers in domain EUIDDCMQList. Only the first two values are explicit and the rest
    ''' count up, so EColFisrtNumber is 2 and ELClose is 8. Inserting a member in the middle shifts
    ''' every later number and so every caption that uses it.
    ''' </summary>
    Private Enum ELabel
        ETitleLot = 0
        EColOwnerCompany = 1
        EColFisrtNumber
        EColLabel
        ELOpen
        ELNew
        ELDelete
        ELPrint
        ELClose
        ETitleList
        EColLastNumber
        ETitlePrivative
        ETitleTempo
        ETitleLotInter
        EColNum
        ECmdNewCopy
        EfraCriteria
        ElblClient
        EcmdList
        EcmdClear
        ElblCardNumber
        EColCardSystem
    End Enum

    ''' <summary>
    ''' Message numbers in domain EUIDDReportCardGroupList, counted from 0. printList also uses
    ''' ERTitle as formula index 0.
    ''' </summary>
    Private Enum EReport
        ERTitle = 0
        EREdit
        EFHPOwnerCompany
        EFHPCardNumber
        EFHPFirst
        EFHPEnd
        EFHPLibelle
        EFHPCalendar
        EFHPManagementModel
        EFHPSecretCode
    End Enum
    ''' <summary>
    ''' The message numbers printCardGroup reads from domain EUIDDReportCardGroup.
    ''' </summary>
    Private Enum EReportCardGroup
        ' Content Formula message  ------------
        EFHIdentification = 1
        EFHParam = 2
        EFHNumbering = 3
        EFHLimit = 4
        EFHOwner = 5
        ''' <summary>
        ''' Numbers 6 and 8 are skipped, so the members from here on need their explicit values.
        ''' </summary>
        EFHManagementModel = 7
        EFHCalendar = 9
        EFHClient = 10
        EFHFirstNumber = 11
        EFHLastNumber = 12
        EFHQuantity = 13
        ' Sub-report Cash Desk in Card Group context
        EFHLimitCashDesk = 14
        ' Sub-report Cash Desk model  in Card Group context
        EFHLimitCashDeskModel = 15
    End Enum

    ' -- Request     Order by
    Const CIREF As Short = 0
    ''' <summary>
    ''' Each constant is a grid column index. InitGrid binds each index to a data field, and
    ''' MakeQueryOrderBy's cases 1 to 6 use the same numbers, so renumbering a column means changing
    ''' both places.
    ''' </summary>
    Const COWNERCOMPANY As Short = 1
    Const CLABEL As Short = 2
    Const CFIRSTNUMBER As Short = 3
    Const CLASTNUMBER As Short = 4
    Const CNUM As Short = 5
    Const CCARDSYSTEM As Short = 6
    ' --- Nbr max of criteria
    Const CNBCOL As Short = 7

    ''' <summary>
    ''' This field and the next four are passed to CardComponent.ScreenTop in InitGrid. Afterwards
    ''' Pass decides whether the number columns are hidden, and CardLabel is appended to the form
    ''' and report titles.
    ''' </summary>
    Private tcurrency As Boolean
    Private Pass As Boolean
    Private Family As Boolean
    Private CardLabel As String

    Private TopNew As Boolean
    ' -- Current Row --
    Private CurRow As String
    ' -- Report Sort --
    Private ReportSort As String

    ' -- Column order in the selection --
    Private colOrder As Short
    ' -- order is descending --
    Private descOrder As Boolean

    ''' <summary>
    ''' Shared by printCardGroup and printList. Both call Reset first and then fill formulas,
    ''' parameters and the connection anew.
    ''' </summary>
    Private CR1 As New GUI.GReportDoc

    ''' <summary>
    ''' Enables the action buttons. A user without the "SElectronicPay" right can never create,
    ''' delete or print, and can open only while rows are visible. In that branch cmdNewCopy is left
    ''' as it was. With the right, open, print and copy follow whether any row is visible.
    ''' </summary>
    Private Sub UpdateContext()
        Dim bCashier As Boolean
        ' if the right is fixed in scenario(no modification)
        bCashier = GGlobal.UI.Cashier.Allow("SElectronicPay")
        ' if the user has no sufficient right(create, modification, deletion)
        If bCashier = False Then
            cmdDelete.Enabled = False
            cmdNew.Enabled = False
            ' VisibleRows counts rows shown in the grid, so zero means nothing is selectable and
            ' open would have no row to read.
            If TL.VisibleRows <= 0 Then
                cmdOpen.Enabled = False
                cmdPrint.Enabled = False
            Else
                cmdOpen.Enabled = True
                cmdPrint.Enabled = False
            End If
            Exit Sub
        End If

        ' With rows visible, delete depends on the IsOpen check; with none, every row action is
        ' turned off.
        If TL.VisibleRows > 0 Then
            cmdOpen.Enabled = True
            cmdPrint.Enabled = True
            cmdNewCopy.Enabled = True
            If (IsOpen() Is Nothing) Then cmdDelete.Enabled = True Else cmdDelete.Enabled = False
        Else
            cmdDelete.Enabled = False
            cmdOpen.Enabled = False
            cmdPrint.Enabled = False
            cmdNewCopy.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Clears both criteria and reruns the search, so the grid goes back to all groups allowed by
    ''' the card-system filter.
    ''' </summary>
    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
        mskClient.Text = ""
        txtCardNumber.Text = ""

        cmdList_Click(cmdList, New System.EventArgs())
    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Deletes the selected group after a Yes in the message box. The group is reloaded from its
    ''' internal ref, then deleted. On any failure the error is shown and the list is left as it
    ''' was.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
        Dim oCardGroup As New GCard.GCardGroup
        Dim bStat As Boolean
        Dim vValue As GUI.GDeclaration.ETypeMessageBox

        bStat = True
        ' -- Confirmation

        If GUI.GMessageBox.Display(vValue) = MsgBoxResult.Yes Then

            ' -- Searching for card group --

            Me.Cursor = Cursors.WaitCursor
            ' The id comes from the hidden CIREF column of the current row. CDbl needs numeric
            ' text there, which is why UpdateContext disables delete when no rows are visible.
            oCardGroup.InternalRef.Value = CDbl(TL.Columns(CIREF).Text)
            ' FindCardGroup fills oCardGroup with the stored record, so Delete works on the full
            ' object. If it returns False, Delete is skipped and the error branch runs.
            bStat = UpgradeSupport.GCardGCGlobal_definst.GC.FindCardGroup(GGlobal.UI.Company.Code, oCardGroup.InternalRef, oCardGroup)

            If bStat Then bStat = oCardGroup.Delete()

            If bStat = False Then

                ' -- Error message --

                GUI.GErrorMessage.Display((UpgradeSupport.GCardGCGlobal_definst.GC.Error), True)
            Else

                ' --- Refreshing the list ---
                GGlobal.ChangeCurRows(GDeclaration.EUIDataDomain.EUIDDCMQList, CStr(TL.Bookmark))

                ' The bookmark is handed to ChangeCurRows before RefreshList, so the saved
                ' position for the list domain is updated before the grid reloads.
                RefreshList()
                UpdateContext()

            End If

            ' -- End if confirmation

            Me.Cursor = Cursors.Default
        End If


    End Sub

    ''' <summary>
    ''' Runs the search with the current criteria. MakeReq does not read its argument; the order
    ''' comes from the colOrder field, so the grid keeps the last sort chosen by a header click.
    ''' Afterwards cmdOpen is made the default and the grid gets focus, so the next key press acts
    ''' on the rows.
    ''' </summary>
    Private Sub cmdList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdList.Click

        Me.Cursor = Cursors.WaitCursor

        ' (Updating the request and) Refreshing list
        MyList.Req = MakeReq(3)
        RefreshList()

        UpdateContext()
        Me.Cursor = Cursors.Default

        ' Set the Select option when click on Lister option
        SetDefault(cmdOpen, True)
        TDBGrid1.Focus()

    End Sub

    ''' <summary>
    ''' Creates a card group only after ChooseCardSystem returns True and supplies a card system.
    ''' When either condition fails, nothing is shown and the list is not refreshed.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNew.Click
        Dim oCardGroup As New GCard.GCardGroup
        Dim oCardSystem As GGCardSystem.GCardSystem = Nothing
        Dim oTypeCard As New GBasic.GBInteger

        Me.Cursor = Cursors.WaitCursor

        oTypeCard.Value = GGlobal.TypeCard

        'to obtain a cardsystem
        If UpgradeSupport.ValteDorGWGCSGlobal_definst.GWGCS.ChooseCardSystem(oTypeCard, , , oCardSystem) And (oCardSystem Is Nothing = False) Then
            ' Defaults for a new group: valid, no secret-code input, card and lot type from the
            ' globals, and both owner and company set to the user's company.
            oCardGroup.CardSystem_Code = oCardSystem.Code
            oCardGroup.Valid.Value = True
            oCardGroup.InputSecretCode.Value = False
            oCardGroup.CardType = GGlobal.TypeCard
            oCardGroup.CardGroupType = GGlobal.TypeLot
            ' A null internal ref marks the object as not yet stored.
            oCardGroup.InternalRef.SetNull()
            oCardGroup.OwnerCompanyCode.Value = GGlobal.UI.Company.Code.Value
            oCardGroup.CompanyCode.Value = GGlobal.UI.Company.Code.Value

            ' -- Displaying form --
            Dim vTop As Single
            vTop = MyBase.Top
            ' The list form is moved far above the screen while ShowCardGroup runs, and its saved
            ' Top is put back afterwards.
            MyBase.Top = -800000
            UpgradeSupport.GardeDexGWGCDGlobal_definst.GWGCD.ShowCardGroup(oCardGroup)
            MyBase.Top = vTop

            ' -- Refreshing the list --
            RefreshList()
            ' The list is refreshed even if the user left the card group form without saving.
            Me.Refresh()

            ' -- Updating the right menu's context --
            UpdateContext()
        End If
        ' -- End of condition (Choosing cardsystem) --

        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Opens a copy of the selected group as a new one. The stored group is loaded, its internal
    ''' ref is nulled so it is treated as new, and the original ref is passed as a second argument.
    ''' The list is refreshed whether or not the group was found.
    ''' </summary>
    Private Sub cmdNewCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNewCopy.Click
        ' -- Creating object --
        Dim oCardGroup As New GCard.GCardGroup
        Dim oInternalRef As New GBasic.GBDouble

        ' -- Start cursor animation --
        Me.Cursor = Cursors.WaitCursor

        ' -- Getting internal ref --
        oInternalRef.Value = CDbl(TL.Columns(CIREF).Text)

        ' -- Searching for card group --
        If UpgradeSupport.GCardGCGlobal_definst.GC.FindCardGroup(GGlobal.UI.Company.Code, oInternalRef, oCardGroup) Then
            ' Nulling the ref is what separates a copy from the open path in cmdOpen_Click, which
            ' passes the object with its ref intact.
            oCardGroup.InternalRef.SetNull()
            ' -- Displaying form --
            Dim vTop As Single
            vTop = MyBase.Top
            MyBase.Top = -800000
            ' The same off-screen trick as in CmdNew_Click hides the list while the card group
            ' form is up.
            UpgradeSupport.GardeDexGWGCDGlobal_definst.GWGCD.ShowCardGroup(oCardGroup, oInternalRef)
            MyBase.Top = vTop

        End If

        ' -- Refresh the list --
        RefreshList()
        ' The refresh and context update run even when FindCardGroup failed, so the buttons stay
        ' consistent with the grid.
        Me.Refresh()

        ' -- Updating the right menu's context --
        UpdateContext()

        ' -- get back to normal --
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Loads the selected group by its hidden internal ref and shows it for editing. The list is
    ''' refreshed only when the group was found, and UpdateContext is not called here.
    ''' </summary>
    Private Sub cmdOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOpen.Click
        Dim oCardGroup As New GCard.GCardGroup
        Me.Cursor = Cursors.WaitCursor
        ' Like delete, this reads the CIREF text of the current row. The double-click handler
        ' reaches here only while cmdOpen is enabled.
        oCardGroup.InternalRef.Value = CDbl(TL.Columns(CIREF).Text)

        If UpgradeSupport.GCardGCGlobal_definst.GC.FindCardGroup(GGlobal.UI.Company.Code, oCardGroup.InternalRef, oCardGroup) Then

            ' -- Displaying form --
            Dim vTop As Single
            vTop = Me.Top
            Me.Top = -800000
            UpgradeSupport.GardeDexGWGCDGlobal_definst.GWGCD.ShowCardGroup(oCardGroup)
            Me.Top = vTop

            ' --- Refreshing list --- 
            RefreshList()
            Me.Refresh()

        End If

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Lets the user choose between the detail report of the selected group and the report of the
    ''' whole list. ShowPrintList fills the destination and the choice from the messages of domain
    ''' EUIDDPrintCardGroupList.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrint.Click
        Dim oMessages As New GBasic.GCollectionGMessage
        Dim sSetting As String = String.Empty
        Dim oDest As GUI.GReportViewer.DestinationEnum

        ' -- Print Dialog Box  --
        GGlobal.MMessage.GetList(GDeclaration.EUIDataDomain.EUIDDPrintCardGroupList, oMessages) ' Load all the messages. 

        Call UpgradeSupport.GUIGUIGlobal_definst.GU.ShowPrintList(oMessages, oDest, sSetting)

        ' The choice comes back as text: "1" prints the selected group and "0" prints the list.
        ' Any other value prints nothing.
        Select Case sSetting
            Case CStr(1) ' Print CardGroup info 
                Call printCardGroup(oDest)

            Case CStr(0) ' Print the list
                Call printList(oDest)

        End Select
        ' -- End Print Dialog division  --
    End Sub


    ''' <summary>
    ''' Prints the detail report of the current row's group. Captions come from domain
    ''' EUIDDReportCardGroup, the company code and internal ref are passed as report parameters, and
    ''' the report file name is read from the configuration key Report/CardGroup under the G7Path
    ''' folder.
    ''' </summary>
    Private Sub printCardGroup(ByRef dest As GUI.GReportViewer.DestinationEnum)
        Dim sConfigString As String = String.Empty
        Me.Cursor = Cursors.WaitCursor
        ' -- Reset report --
        CR1.Reset()
        ' -- Report title --
        Dim Str As String = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCMQList, CInt(IIf((GGlobal.TypeLot = ECardGroupType.ECGTAllowed), ELabel.ETitleLot, ELabel.ETitleLotInter)))

        ' -- Appending the lot's label --
        Str = Str & " - " & CardLabel & " - " & TL.Columns(CLABEL).Text

        ' Same title logic as the form: ETitleLot for allowed lots, ETitleLotInter otherwise, then
        ' CardLabel and the label of the selected row.
        CR1.WindowTitle = Str
        CR1.ReportTitle = Str

        ' Each formula is the name, an equals sign and the message text between single quotes.
        ' Only some texts go through VBtoCR first.
        CR1.Formulas(0) = "FHIdentification='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDReportCardGroup, EReportCardGroup.EFHIdentification)) & "'"

        ' Header formula --
        CR1.Formulas(1) = "FHParam='" & GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDReportCardGroup, EReportCardGroup.EFHParam) & "'"
        CR1.Formulas(2) = "FHNumbering='" & GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDReportCardGroup, EReportCardGroup.EFHNumbering) & "'"
        CR1.Formulas(3) = "FHLimit='" & GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDReportCardGroup, EReportCardGroup.EFHLimit) & "'"
        CR1.Formulas(4) = "FHOwner='" & GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDReportCardGroup, EReportCardGroup.EFHOwner) & "'"

        ' Formula Computed Label (Model management if exit + ":")
        CR1.Formulas(5) = "FHLabel='" & UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ELabel) & " :") & "'"

        CR1.Formulas(6) = "FHManagementModel='" & GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDReportCardGroup, EReportCardGroup.EFHManagementModel) & "'"

        CR1.Formulas(7) = "FHCalendar='" & GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDReportCardGroup, EReportCardGroup.EFHCalendar) & "'"
        CR1.Formulas(8) = "FHClient='" & GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDReportCardGroup, EReportCardGroup.EFHClient) & "'"
        CR1.Formulas(9) = "FHFirstNumber='" & GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDReportCardGroup, EReportCardGroup.EFHFirstNumber) & "'"
        CR1.Formulas(10) = "FHLastNumber='" & GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDReportCardGroup, EReportCardGroup.EFHLastNumber) & "'"
        CR1.Formulas(11) = "FHQuantity='" & GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDReportCardGroup, EReportCardGroup.EFHQuantity) & "'"
        ' --- End Header Formula --

        'Formulas Company code and name in '() => one field
        CR1.Formulas(12) = "FHRCompany='" & GGlobal.UI.Company.Name.VBtoCR & " (" & GGlobal.UI.Company.Code.VBtoCR & ")'"

        '-- Adding parameter fields
        CR1.ParameterFields(0) = ("PCompanyCode;" + GGlobal.UI.Company.Code.Value + ";TRUE")
        ' The internal ref parameter is the CIREF text of the current row, so the report prints
        ' only the selected group.
        CR1.ParameterFields(1) = ("PInternalRef;" + TL.Columns(CIREF).Text + ";TRUE")

        GGlobal.Config.ReadString("Report", "CardGroup", "", sConfigString, False)
        ' sConfigString is filled by ReadString with an empty default, so a missing key leaves
        ' only the folder and a backslash.
        CR1.ReportFileName = (UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path + "\" + sConfigString)

        ' --- Sub-report Cash Desk : Formula Limitation--
        CR1.SubreportToChange = "CASHDESK"
        CR1.Formulas(12) = "FHLimitCashDesk='" & GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDReportCardGroup, EReportCardGroup.EFHLimitCashDesk) & "'"

        ' --- Sub-report Cash Desk Model: Formula Limitation --
        CR1.SubreportToChange = "CASHDESKMODEL"
        CR1.Formulas(13) = "FHLimitCashDeskModel='" & GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDReportCardGroup, EReportCardGroup.EFHLimitCashDeskModel) & "'"

        ' -- Displaying report --
        CR1.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CR1.Destination = dest

        ' -- Print --
        ' -- Connecting main report --
        CR1.SubreportToChange = String.Empty
        ' SubreportToChange is set back to empty first, so this connection string applies to the
        ' main report and not to the last subreport named above.
        CR1.Connect = "DSN=" + UpgradeSupport.GCardGCGlobal_definst.GC.DSN + ";UID=" + UpgradeSupport.GBasicGBGlobal_definst.GB.UserName + ";PWD=" + UpgradeSupport.GBasicGBGlobal_definst.GB.Password + ";"

        ' -- Running report --
        CR1.Action = 1

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Prints the whole list. It uses captions from domain EUIDDReportCardGroupList, parameters for
    ''' card type and company, a selection formula that repeats the client criterion, and the sort
    ''' kept in ReportSort by the last MakeQueryOrderBy call.
    ''' </summary>
    Private Sub printList(ByRef dest As GUI.GReportViewer.DestinationEnum)
        Dim ls_rpt As String, sConfigString As String = String.Empty
        ' -- initialization --
        Me.Cursor = Cursors.WaitCursor

        CR1.Reset()

        ' The same title message is used for the window and the report.
        CR1.WindowTitle = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDReportCardGroupList, EReport.ERTitle)
        CR1.ReportTitle = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDReportCardGroupList, EReport.ERTitle)

        ' Paper header infos
        CR1.Formulas(CShort(EReport.ERTitle)) = "FRHNow='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDReportCardGroupList, EReport.EREdit)) & " " & Now & "'"

        'Paper header formulas
        CR1.Formulas(1) = "FHPOwnerCompany='" & GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDReportCardGroupList, EReport.EFHPOwnerCompany) & "'"
        CR1.Formulas(2) = "FHPCardNumber='" & GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDReportCardGroupList, EReport.EFHPCardNumber) & "'"
        CR1.Formulas(3) = "FHPFirst='" & GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDReportCardGroupList, EReport.EFHPFirst) & "'"
        CR1.Formulas(4) = "FHPEnd='" & GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDReportCardGroupList, EReport.EFHPEnd) & "'"
        CR1.Formulas(5) = "FHPLibelle='" & GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDReportCardGroupList, EReport.EFHPLibelle) & "'"
        CR1.Formulas(6) = "FHPCalendar='" & GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDReportCardGroupList, EReport.EFHPCalendar) & "'"
        CR1.Formulas(7) = "FHPManagementModel='" & GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDReportCardGroupList, EReport.EFHPManagementModel) & "'"
        CR1.Formulas(8) = "FHPSecretCode='" & GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDReportCardGroupList, EReport.EFHPSecretCode) & "'"

        ' -- Adding parameter fields
        CR1.ParameterFields(0) = ("PCardType;" + CStr(GGlobal.TypeCard) + ";TRUE")
        ' These parameters carry the same card type and company that the grid query filters on.
        CR1.ParameterFields(1) = ("PCompanyCode;" + GGlobal.UI.Company.Code.Value + ";TRUE")

        ' -- Adding selection formula --

        ls_rpt = "{CardGroup.CompanyCode}" + GGlobal.UI.Company.ConfigCodeToSQLEgal(True)
        ' The record filter has company, card type and lot type joined by AND. The card-number
        ' criterion of the grid is not part of it.
        ls_rpt = ls_rpt + " AND {CardGroup.CardType}=" & CStr(GGlobal.TypeCard)
        ls_rpt = ls_rpt + " AND {CardGroup.CardGroupType}=" & CInt(GGlobal.TypeLot)

        If mskClient.Text <> "" Then
            ' Single quotes in the client code are doubled, so a client typed as AB'C becomes
            ' {CardGroup.ClientCode}='AB''C'. Unlike the grid, this compares with equality and not
            ' through CreateSQLLimitation.
            ls_rpt = ls_rpt & " AND {CardGroup.ClientCode}='" & Replace(mskClient.Text, "'", "''") & "'"
        End If

        CR1.SelectionFormula = ls_rpt

        GGlobal.Config.ReadString("Report", "CardGroupList", "", sConfigString, False)

        ' The file name comes from configuration key Report/CardGroupList, next to the one used by
        ' printCardGroup.
        CR1.ReportFileName = (UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path + "\" + sConfigString)

        'Set selected sort order in report
        CR1.SortFields(0) = ReportSort


        ' -- Displaying report --
        CR1.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CR1.Destination = dest

        ' Sub-report Companie--
        CR1.SubreportToChange = "Company"
        ' The Company subreport connects through the GD DSN, while the main report below uses the
        ' GC DSN.
        CR1.Connect = "DSN=" + UpgradeSupport.GDataGDGlobal_definst.GD.DSN + ";UID=" + UpgradeSupport.GBasicGBGlobal_definst.GB.UserName + ";PWD=" + UpgradeSupport.GBasicGBGlobal_definst.GB.Password + ";"

        ' -- Connecting report --
        CR1.SubreportToChange = String.Empty
        ' The main report is connected last, after clearing SubreportToChange. Action = 1 then
        ' runs the report with everything set above.
        CR1.Connect = "DSN=" + UpgradeSupport.GCardGCGlobal_definst.GC.DSN + ";UID=" + UpgradeSupport.GBasicGBGlobal_definst.GB.UserName + ";PWD=" + UpgradeSupport.GBasicGBGlobal_definst.GB.Password + ";"

        ' -- Running report --
        CR1.Action = 1

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Reloads the grid from MyList.Req. CountReq runs only when the list's row count is -1;
    ''' otherwise the existing count is kept. On Error Resume Next covers the refresh and the move
    ''' below, so a failure leaves the grid as it is without stopping the caller.
    ''' </summary>
    Private Sub RefreshList()
        ' -- If the value in this Form is -1 --
        If (MyList.RowCount = -1) Then
            ' --- we calculating the nbr of the list ---
            MyList.RowCount = CountReq()
        End If

        ' -- Refreshing list --
        On Error Resume Next
        ' MyList.Req must already hold the query, which InitGrid and cmdList_Click set before this
        ' is called.
        MyList.Refresh()
        ' -- go the first row --
        If TL.VisibleRows = 1 Then
            ' With exactly one visible row the grid goes to the first row. Otherwise it moves to
            ' bookmark CurRow, which is empty right after Load and is updated in the RowColChange
            ' handler.
            TDBGrid1.MoveFirst()
        Else
            TDBGrid1.MoveRelative(0, CurRow)
        End If

    End Sub
    ''' <summary>
    ''' The order of these steps is required: InitGrid sets TL, the request and CardLabel,
    ''' LoadMessage then uses them for captions, and RefreshList loads the rows.
    ''' </summary>
    Private Sub frmCardGroupList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        MyForm.Frm = Me
        MyForm.CenterScreen()
        Me.Cursor = Cursors.WaitCursor

        ' -- Initializing order by clause --
        colOrder = CFIRSTNUMBER
        ' The first display sorts by the first card number, ascending; MakeReq reads this state
        ' when InitGrid builds the request.
        descOrder = False

        ' -- Initializing grid --
        InitGrid()
        ' --- Loading instructions and titles values from message booklet --
        LoadMessage()

        ' -- Refreshing the list --
        CurRow = ""
        ' CurRow is cleared so RefreshList does not reposition to a bookmark from before this
        ' load.
        RefreshList()

        ' -- If it's a forbidden lot --
        If (GGlobal.TypeLot = ECardGroupType.ECGTForbidden) Then
            ' For forbidden lots the form icon is taken from the picForbidden image.
            Me.Icon = GUI.GGUI.ConvertImageToIcon(picForbidden.Image)
        End If

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Binds the grid, builds the first request, sets up the columns and reads the card component's
    ''' screen flags. MyList.Req is set before MyList.Init, and TL must be set before any column is
    ''' touched.
    ''' </summary>
    Private Sub InitGrid()
        ' -- Creating collection --
        Dim oList As New GGCardSystem.GCollectionGCardSystem
        Dim oCardSystem As GGCardSystem.GCardSystem
        Dim oValue As C1.Win.C1TrueDBGrid.ValueItem
        Dim oTypeCard As New GBasic.GBInteger

        ' -- Initializing list control --
        MyList.List = Me.TDBGrid1
        ' TL is taken from MyList.List right after assigning it, so both refer to TDBGrid1.
        TL = MyList.List
        MyList.MultipleSelect = False

        ' -- Initializing request --
        MyList.Req = MakeReq(colOrder)

        ' -- Initializing columns --
        MyList.Init(UpgradeSupport.GCardGCGlobal_definst.GC.DSN, CNBCOL, 0.197)

        'To see if user has chosen a card system ,if not , the lot won't be available anytime
        oTypeCard.Value = GGlobal.TypeCard
        ' The same filtered card-system list that MakeReq uses for its IN clause. With more than
        ' one system the card system column is shown and the label column is narrowed.
        UpgradeSupport.GGCardSystemGCSGlobal_definst.GGCS.MakeCardSystemFilteredList((GGlobal.UI.Company.Code), oTypeCard, , , oList)

        'To see if card system's column is visible (visible if have more than one card system)
        TL.Splits(0).DisplayColumns(CCARDSYSTEM).Visible = (oList.Count > 1)


        ' -- Loading cardsystems in combo box --

        With TL.Columns(CCARDSYSTEM)

            ' With Translate on, the grid shows each card system's label in place of the stored
            ' code, because every system in oList becomes a ValueItem from code to label.
            .ValueItems.Translate = True
            For Each oCardSystem In oList

                oValue = New C1.Win.C1TrueDBGrid.ValueItem()
                oValue.Value = CStr(oCardSystem.Code)

                oValue.DisplayValue = oCardSystem.Label.Value
                .ValueItems.Values.Add(oValue)
            Next
        End With
        ' -- End for each ---

        ' -- Setting columns data fields --
        TL.Columns(CIREF).DataField = "InternalRef"
        ' These field names must match the column aliases in MakeReq's SELECT lists, because the
        ' grid binds by name.
        TL.Columns(COWNERCOMPANY).DataField = "OwnerCompanyCode"
        TL.Columns(CFIRSTNUMBER).DataField = "FirstCardNumber"
        TL.Columns(CLASTNUMBER).DataField = "LastCardNumber"
        TL.Columns(CLABEL).DataField = "Label"
        TL.Columns(CNUM).DataField = "Num"
        TL.Columns(CCARDSYSTEM).DataField = "CardSystem_Code"

        '--- Set cols alignment ----
        TL.Splits(0).DisplayColumns(COWNERCOMPANY).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Near
        TL.Splits(0).DisplayColumns(CLABEL).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Near
        TL.Splits(0).DisplayColumns(CFIRSTNUMBER).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
        TL.Splits(0).DisplayColumns(CLASTNUMBER).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
        TL.Splits(0).DisplayColumns(CNUM).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
        TL.Splits(0).DisplayColumns(CCARDSYSTEM).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Near

        ' -- Setting columns width --
        TL.Splits(0).DisplayColumns(COWNERCOMPANY).Width = 100
        ' The label column is 153 wide when the card system column is visible and 287 when it is
        ' hidden, so the row keeps roughly the same total width.
        TL.Splits(0).DisplayColumns(CLABEL).Width = IIf(oList.Count > 1, 153, 287)
        TL.Splits(0).DisplayColumns(CLASTNUMBER).Width = 107
        TL.Splits(0).DisplayColumns(CFIRSTNUMBER).Width = 120
        TL.Splits(0).DisplayColumns(CNUM).Width = 67

        ' -- Setting allowing sizing for CCARDSYSTEM --
        TL.Splits(0).DisplayColumns(CCARDSYSTEM).AllowSizing = False

        ' -- Hiding the internal ref column --
        TL.Splits(0).DisplayColumns(CIREF).Visible = False

        ' -- Hiding columns if the parameter is activated --
        ' -- Initializing card component --
        GGlobal.CardComponent = UpgradeSupport.GCardGCGlobal_definst.GC.GetCardComponent(CType(GGlobal.TypeCard, GData.GDeclaration.ECardType))
        ' -- Initializing titular value --
        GGlobal.CardComponent.ScreenTop(Pass, Family, CardLabel, TopNew, tcurrency)

        ' When ScreenTop sets Pass, the last-number and quantity columns are hidden.
        If (Pass) Then
            TL.Splits(0).DisplayColumns(CLASTNUMBER).Visible = False
            TL.Splits(0).DisplayColumns(CNUM).Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Fills the criteria frame, button texts, column captions and window title from domain
    ''' EUIDDCMQList. It reads TL and CardLabel, so it must run after InitGrid.
    ''' </summary>
    Private Sub LoadMessage()
        fraCriteria.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCMQList, ELabel.EfraCriteria)
        lblClient.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCMQList, ELabel.ElblClient)
        lblCardNumber.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCMQList, ELabel.ElblCardNumber)
        cmdList.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCMQList, ELabel.EcmdList)
        cmdClear.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCMQList, ELabel.EcmdClear)
        ' -- Legend at column header --
        TL.Columns(COWNERCOMPANY).Caption = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCMQList, ELabel.EColOwnerCompany)
        TL.Columns(CFIRSTNUMBER).Caption = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCMQList, ELabel.EColFisrtNumber)
        TL.Columns(CLASTNUMBER).Caption = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCMQList, ELabel.EColLastNumber)
        TL.Columns(CLABEL).Caption = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCMQList, ELabel.EColLabel)
        TL.Columns(CNUM).Caption = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCMQList, ELabel.EColNum)
        TL.Columns(CCARDSYSTEM).Caption = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCMQList, ELabel.EColCardSystem)

        ' -- Form title --

        Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCMQList, CInt(IIf((GGlobal.TypeLot = ECardGroupType.ECGTAllowed), ELabel.ETitleLot, ELabel.ETitleLotInter))) & " - " & CardLabel
        ' The title is the lot title, " - ", CardLabel, and then the ETitleList message appended
        ' directly with no separator.
        Text = Text & GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCMQList, ELabel.ETitleList)
        ' -- Right menu options --
        cmdOpen.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCMQList, ELabel.ELOpen)
        cmdNew.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCMQList, ELabel.ELNew)
        cmdDelete.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCMQList, ELabel.ELDelete)
        cmdPrint.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCMQList, ELabel.ELPrint)
        cmdClose.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCMQList, ELabel.ELClose)
        cmdNewCopy.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCMQList, ELabel.ECmdNewCopy)

    End Sub

    ''' <summary>
    ''' Builds the grid query as up to three parenthesized SELECTs joined by UNION. The first is
    ''' interval groups, the second is enumerated groups with their card numbers counted, and the
    ''' third is enumerated groups that have no numbers. If the card-system list fails or is empty,
    ''' the query stays empty, and an error is shown only when the list call failed.
    ''' </summary>
    Private Function MakeReq(ByRef colOrder As Short) As String

        Dim s As String = "", sOrder As String = ""

        ' -- Creating collection --
        Dim oList As New GGCardSystem.GCollectionGCardSystem
        Dim bStat As Boolean
        Dim oTypeCard As New GBasic.GBInteger
        Dim i As Short
        Dim sCardSystems As String = ""
        Dim nLimit As New GBasic.GBString
        Dim flagCardNumber As Boolean

        oTypeCard.Value = GGlobal.TypeCard
        ' Only groups of card systems returned for this company and card type are listed, so a
        ' card type with no system shows no rows.
        bStat = UpgradeSupport.GGCardSystemGCSGlobal_definst.GGCS.MakeCardSystemFilteredList((GGlobal.UI.Company.Code), oTypeCard, , , oList)
        'To add all card systems chosen in request 
        If bStat And oList.Count > 0 Then
            For i = 1 To oList.Count
                ' Codes are joined with commas and no quotes, for example 3 and 7 give "3,7" for
                ' the IN clause.
                sCardSystems = sCardSystems & IIf(sCardSystems = "", "", ",") & oList.Item(i).Code
            Next
            ' Interval groups store only a first and last number, so the quantity is computed:
            ' first 100 and last 149 give Num 50.
            s = "(SELECT CardSystem_Code,InternalRef,OwnerCompanyCode, FirstCardNumber,LastCardNumber"
            s = s & ",Label,(LastCardNumber - FirstCardNumber + 1) AS Num"
            s = s & " FROM CardGroup"
            s = s & " WHERE CompanyCode" & (GGlobal.UI.Company.Code.VBtoSQLEgal)
            s = s & " AND CardGroupType=" & CInt(GGlobal.TypeLot)
            s = s & " AND NumberingType=" & CInt(GGCardSystem.GDeclaration.ENumberingType.ENTInterval)
            s = s & " AND CardType=" & GGlobal.TypeCard
            s = s & " AND CardSystem_Code IN (" & sCardSystems & ")"
            ' MakeQueryLimit is added to each part, so the client criterion applies to every row
            ' of the union.
            s = s & MakeQueryLimit()

            If Trim(txtCardNumber.Text) <> "" Then
                If IsCardNumberNumeric(Trim(txtCardNumber.Text)) = False Then
                    ' A non-numeric card number cannot fall inside an interval, so "1=2" removes
                    ' every interval group while the enumerated part can still match.
                    s = s & " AND 1=2"
                Else
                    flagCardNumber = True
                    nLimit.Value = Trim(txtCardNumber.Text)
                    ' A numeric entry keeps the intervals that contain it: entering 120 keeps a
                    ' group from 100 to 149.
                    s = s & " AND FirstCardNumber<=" & nLimit.Value
                    s = s & " AND LastCardNumber>=" & nLimit.Value
                End If
            End If
            s = s & ")"

            s = s & " UNION "

            ' Enumerated groups are joined to their card numbers and grouped, so Num is the number
            ' of matching numbers. NULL fills the first and last columns so the column list
            ' matches the first SELECT.
            s = s & "(SELECT CardSystem_Code,CG.InternalRef,CG.OwnerCompanyCode, NULL AS  FirstCardNumber"
            s = s & ", NULL AS LastCardNumber,CG.Label,Count(CGCN.CardGroup_InternalRef)  as Num"
            s = s & " FROM CardGroup AS CG, CardGroupCardNumber AS CGCN"
            s = s & " WHERE CG.CompanyCode" & (GGlobal.UI.Company.Code.VBtoSQLEgal)
            s = s & " AND CardGroupType=" & CInt(GGlobal.TypeLot)
            s = s & " AND NumberingType=" & CInt(GGCardSystem.GDeclaration.ENumberingType.ENTEnumeration)
            s = s & " AND CardType=" & GGlobal.TypeCard
            s = s & " AND CGCN.CompanyCode=CG.CompanyCode"
            s = s & " AND CGCN.CardGroup_InternalRef=CG.InternalRef"
            s = s & " AND CG.CardSystem_Code IN (" & sCardSystems & ")"
            s = s & MakeQueryLimit()

            If Trim(txtCardNumber.Text) <> "" Then
                nLimit.Value = Trim(txtCardNumber.Text)
                ' Here the card number goes through TranslateLikeCriteria and CreateSQLLimitation
                ' on CGCN.CardNumber, so the enumerated part does not need the numeric check.
                s = s & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "CGCN.CardNumber", nLimit.TranslateLikeCriteria(False), False)
                flagCardNumber = True
            End If
            ' The GROUP BY includes every non-aggregated column of this SELECT, as Count requires.
            s = s & " GROUP BY CardSystem_Code,CG.InternalRef,CG.OwnerCompanyCode,CG.Label,CG.CompanyCode"
            s = s & ")"

            ' Enumerated groups with no card numbers would vanish from the join above, so this
            ' third part adds them with Num 0. It is left out while a card-number filter is
            ' active, since such groups cannot match it.
            If flagCardNumber = False Then  ' use to hide cardgroups in serial without cardnumbers when filter equal false

                s = s & " UNION "

                s = s & "(SELECT CardSystem_Code,CG.InternalRef,CG.OwnerCompanyCode, NULL AS FirstCardNumber"
                s = s & ", NULL AS LastCardNumber,CG.Label,0 AS Num"
                s = s & " FROM CardGroup AS CG"
                s = s & " WHERE CG.CompanyCode" & (GGlobal.UI.Company.Code.VBtoSQLEgal)
                s = s & " AND CardGroupType=" & CInt(GGlobal.TypeLot)
                s = s & " AND NumberingType=" & CInt(GGCardSystem.GDeclaration.ENumberingType.ENTEnumeration)
                s = s & " AND CardType=" & GGlobal.TypeCard
                s = s & " AND CG.CardSystem_Code IN (" & sCardSystems & ")"
                s = s & MakeQueryLimit()
                ' NOT EXISTS keeps only groups with no row in CardGroupCardNumber, so no group
                ' appears in both enumerated parts.
                s = s & " AND NOT EXISTS"
                s = s & " (SELECT CGCN.CardGroup_InternalRef"
                s = s & "  FROM CardGroupCardNumber AS CGCN"
                s = s & "  WHERE CGCN.CompanyCode=CG.CompanyCode"
                s = s & "  AND CGCN.CardGroup_InternalRef=CG.InternalRef"
                s = s & " )"
                s = s & " GROUP BY CardSystem_Code,CG.InternalRef,CG.OwnerCompanyCode,CG.Label,CG.CompanyCode"
                s = s & ")"
            End If

            ' The ORDER BY comes after the last part, so it sorts the whole union and uses the
            ' column names of the first SELECT.
            s = s & MakeQueryOrderBy()

        End If

        ' A failed card-system lookup shows the GC error but still returns the empty string.
        If (bStat = False) Then
            GUI.GErrorMessage.Display((UpgradeSupport.GCardGCGlobal_definst.GC.Error), True)
        End If
        MakeReq = s
    End Function

    ''' <summary>
    ''' Returns True only when every character is a digit. "1234" gives True, "12A4" stops at A with
    ''' False, and an empty string gives False because the loop never runs.
    ''' </summary>
    Private Function IsCardNumberNumeric(ByRef CardNumber As String) As Boolean
        Dim i As Short
        IsCardNumberNumeric = False
        For i = 1 To Len(CardNumber)
            ' Each character is tested on its own, so signs and separators fail as well.
            If IsNumeric(Mid(CardNumber, i, 1)) = False Then
                IsCardNumberNumeric = False
                Exit For
            Else
                IsCardNumberNumeric = True
            End If
        Next i
    End Function

    ''' <summary>
    ''' Returns " AND " and a ClientCode condition built by CreateSQLLimitation from the trimmed
    ''' client text, or an empty string when that text is blank.
    ''' </summary>
    Private Function MakeQueryLimit() As String
        MakeQueryLimit = String.Empty
        Dim sLimit As New GBasic.GBString

        If Trim(mskClient.Text) <> "" Then
            sLimit.Value = Trim(mskClient.Text)
            MakeQueryLimit = " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "ClientCode", sLimit.TranslateLikeCriteria(True), False)
        End If

    End Function

    ''' <summary>
    ''' Maps colOrder to the SQL ORDER BY and sets ReportSort for printList as a side effect. For
    ''' example, colOrder 4 with descOrder True gives " ORDER BY LastCardNumber DESC" and
    ''' "-{CardGroup.LastCardNumber}".
    ''' </summary>
    Private Function MakeQueryOrderBy() As String

        Dim s As String = ""

        ' -- Preparing order --
        Select Case colOrder
            Case 1
                s = " ORDER BY " & "OwnerCompanyCode"
                ReportSort = "{CardGroup.OwnerCompanyCode}"
            Case 3
                s = " ORDER BY " & "FirstCardNumber"
                ReportSort = "{CardGroup.FirstCardNumber}"
            Case 4
                s = " ORDER BY " & "LastCardNumber"
                ReportSort = "{CardGroup.LastCardNumber}"
            Case 2
                s = " ORDER BY " & "Label"
                ReportSort = "{CardGroup.Label}"
            Case 5
                ' Num is computed in the query and has no report field, so it gets no order in
                ' either place.
                s = ""
                ReportSort = ""
            Case 6
                s = " ORDER BY " & "CardSystem_Code"
                ReportSort = "{CardGroup.CardSystem_Code}"
        End Select

        If s <> "" Then
            ' ASC or DESC is added only when an order was chosen.
            s = s & IIf(descOrder, " DESC", " ASC")
        End If

        ' The report sort field takes "+" for ascending and "-" for descending in front of the
        ' field name.
        ReportSort = IIf(descOrder, "-", "+") & ReportSort 'Add sort descending time
        ' The prefix added above is removed again for the Num column, so the report is not sorted.
        If colOrder = 5 Then ReportSort = "" ' No orderby on Num column
        MakeQueryOrderBy = s

    End Function

    ''' <summary>
    ''' Counts all groups for the company, lot type and card type. The card-system and criteria
    ''' filters of MakeReq are not applied, and a failed query returns 0.
    ''' </summary>
    Private Function CountReq() As Integer

        Dim sStr As String, vLastValue As Integer

        ' -- creating recordset object --
        Dim oRdo As GBasic.GMDBResultSet = Nothing
        Dim bStatus As Boolean

        sStr = "SELECT count(*) as Nbr"

        sStr = sStr & " FROM CardGroup "
        sStr = sStr & " WHERE CompanyCode " & (GGlobal.UI.Company.Code.VBtoSQLEgal)
        sStr = sStr & " AND CardGroupType = " & CInt(GGlobal.TypeLot)
        sStr = sStr & " AND CardType = " & GGlobal.TypeCard

        ' -- Executing query and getting result --
        bStatus = UpgradeSupport.GCardGCGlobal_definst.GC.ExecuteQueryWithResult(sStr, oRdo, vLastValue)

        If bStatus Then
            ' The single row of the result carries the count under the alias Nbr.
            CountReq = oRdo.rdoColumns("Nbr").Value
        Else
            CountReq = 0
        End If

    End Function

    ''' <summary>
    ''' The row count and bookmark are stored under the list's domain (EUIDDCMQList) for the next opening.
    ''' </summary>
    Private Sub frmCardGroupList_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        ' -- Memorizing the current row --
        GGlobal.SaveCurRows(GDeclaration.EUIDataDomain.EUIDDCMQList, CShort(MyList.RowCount), CStr(TL.Bookmark))

    End Sub

    ''' <summary>
    ''' Any edit of the client criterion makes cmdList the default, and cmdList_Click hands that
    ''' back to cmdOpen after searching.
    ''' </summary>
    Private Sub mskClient_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskClient.Change
        ' -- Setting the default value --
        SetDefault(cmdList, True)
    End Sub
    ''' <summary>
    ''' Same as the client field: a new card number makes cmdList the default until the next search.
    ''' </summary>
    Private Sub txtCardNumber_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCardNumber.TextChanged
        ' -- Setting the default value --
        SetDefault(cmdList, True)
    End Sub
    ''' <summary>
    ''' Double-click opens the row only while cmdOpen is enabled, so it follows UpdateContext's
    ''' rules.
    ''' </summary>
    Private Sub TDBGrid1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TDBGrid1.DoubleClick
        If cmdOpen.Enabled = True Then
            cmdOpen_Click(cmdOpen, New System.EventArgs())
        End If
    End Sub

    Private Function IsOpen()
    End Function

    ''' <summary>
    ''' Clicking the header of the column already sorted flips the direction; clicking another
    ''' column sorts it ascending. Clicking LastCardNumber twice gives ASC and then DESC.
    ''' MyList.Refresh is called directly, so the grid is not repositioned and UpdateContext is not
    ''' run.
    ''' </summary>
    Private Sub TDBGrid1_HeadClick(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.ColEventArgs) Handles TDBGrid1.HeadClick
        ' -- Reversing the descending order variable --
        If eventArgs.ColIndex = colOrder Then
            ' colOrder still holds the previous column here, which is what the toggle compares
            ' with.
            descOrder = Not descOrder
        Else
            descOrder = False
        End If
        ' -- Getting the column order --
        colOrder = eventArgs.ColIndex
        ' -- Refreshing the list --
        MyList.Req = MakeReq(CShort(eventArgs.ColIndex))
        ' The field colOrder was updated above, and MakeQueryOrderBy reads that field.
        MyList.Refresh()

    End Sub

    ''' <summary>
    ''' Updates the button states and remembers the current bookmark each time the current row
    ''' changes.
    ''' </summary>
    Private Sub TDBGrid1_RowColChange(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles TDBGrid1.RowColChange
        ' -- Updating the context --
        UpdateContext()
        ' -- Setting the current row --
        If TDBGrid1.VisibleRows > 0 Then
            ' The bookmark is stored only when rows are visible, so an empty grid keeps the last
            ' valid position for RefreshList.
            CurRow = TDBGrid1.Bookmark
        End If
    End Sub
End Class
