' Lets a user view and edit, per ticket and per calendar period, the miles and more-miles values
' of a contract price group, and writes them back into its MilesCollection on OK. ShowMe stores
' the caller's inputs and works out ownership. The Load handler then finds the company, the linked
' price group and its calendar. LoadList queries tickets and periods and builds a grid whose first
' five columns describe the ticket and whose other columns come in miles/more-miles pairs per
' period, filled through LoadMiles. Edits are checked in BeforeColUpdate, copied into the CURRX
' array in AfterColUpdate, and set the Modify flag, which decides whether OK rebuilds the
' collection and whether Cancel asks before discarding.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports C1.Win.C1TrueDBGrid
Friend Class frmMilesDefinition
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Message numbers passed with group 4 to GGlobal.MMessage.FindMessage for captions, tooltips and
  ''' the clear confirmation; the members count up from ETitle, while the first member and the two
  ''' confirmation entries have fixed values.
  ''' </summary>
  Private Enum ELabel
    EColUTicket = 0
    ETitle = 1
    EcmdCalcul = ETitle + 1
    EcmdSearchTicket = EcmdCalcul + 1
    ELchkexclusive = EcmdSearchTicket + 1
    ELchkMorePrice = ELchkexclusive + 1
    ELlblGroup = ELchkMorePrice + 1
    ELlblCalendar = ELlblGroup + 1
    ELblCmdClear = ELlblCalendar + 1
    ElblcboReserved = ELblCmdClear + 1
    ElblcboReservedToB2B = ElblcboReserved + 1
    ElblcboReservedToLoyalty = ElblcboReservedToB2B + 1
    ELblConfirmation = 18
    ELblConfirmationTitle = 19
  End Enum

  '//// Uptime frame
  Const CPARTIAL_KEY As Short = 0
  ''' <summary>
  ''' Column indices shared by the grid and CURRX: 0 holds the row key CompanyCode-Code-MinUnit, 1
  ''' to 3 hold the ticket's company, code and minimum unit, and 4 holds the display label; from 5
  ''' on, columns alternate miles and more-miles for each period.
  ''' </summary>
  Const CTICKET_CC As Short = CPARTIAL_KEY + 1
  Const CTICKET_C As Short = CTICKET_CC + 1
  Const CTICKET_U As Short = CTICKET_C + 1
  Const CTICKET_LABEL As Short = CTICKET_U + 1
  Const CFIRST_VALUE As Short = CTICKET_LABEL + 1
  Const CFIRST_MOREVALUE As Short = CFIRST_VALUE + 1
  ''' <summary>
  ''' Separator placed between the ticket's unit range and its label in the label column.
  ''' </summary>
  Const LABELSEP As String = "   "

  ''' <summary>
  ''' Total grid columns, 5 plus 2 per period; it stays 0 when no tickets or periods were found,
  ''' which leaves the column loops elsewhere empty.
  ''' </summary>
  Private NbrCol As Integer
  ''' <summary>
  ''' Period code for each value column, indexed by grid column from 5 upward, so both columns of a
  ''' pair hold the same code.
  ''' </summary>
  Private Period() As GBasic.GBString
  Private NbrPeriod As Integer
  Private NbrTicket As Integer
  ''' <summary>
  ''' Period type code of the linked calendar; column headings with this code are drawn blue and
  ''' bold.
  ''' </summary>
  Private DefaultPer As String
  ''' <summary>
  ''' Set by any grid edit, by the exclusive box or by Clear; only when it is set does OK rebuild
  ''' the collection and Cancel ask about discarding.
  ''' </summary>
  Private Modify As Boolean
  ''' <summary>
  ''' Backing array for the grid, with one row per ticket and NbrCol columns; it stays Nothing when
  ''' LoadList built no grid, which cmdOk and Clear check.
  ''' </summary>
  Private CURRX As GUI.GXArray
  ''' <summary>
  ''' Once Clear is confirmed, LoadMiles ignores the stored collection and blanks every cell.
  ''' </summary>
  Private ClearWasDone As Boolean = False

  ''' <summary>
  ''' True when the price group belongs to the cashier's company or the cashier is an administrator;
  ''' together with AllowUpd it decides whether editing, OK and Clear are possible.
  ''' </summary>
  Private IsOwner As Boolean
  Private AllowUpd As Boolean
  Private IsOtherConfigSuppliers As Boolean

  ''' <summary>
  ''' Price group fetched with the contract's company and code; it supplies the calendar, the ticket
  ''' group and the flags used to build the grid and the new GMiles entries.
  ''' </summary>
  Private LinkedPriceGroup As GData.GPriceGroup

  Private MyCompanyCode As GBasic.GBString
  Private MyContractPriceGroup As GContractPriceGroup
  Private MyContractPriceGroupIsBasicPG As Boolean
  Private MyCreate As Boolean

  Public Sub New()
    MyBase.New()
    'This call is required by the Windows Form Designer.
    InitializeComponent()
  End Sub

  ''' <summary>
  ''' Stores the values that the Load handler and the other events read later, so it must run before
  ''' the form loads; the company code is trimmed so that it matches the trimmed codes it is
  ''' compared with. cmdOk_Click sets the result to OK and cmdCancel_Click sets it to Cancel.
  ''' </summary>
  Public Function ShowMe(ByVal CashierCompanyCode As GBasic.GBString, ByVal contractPriceGroup As GContractPriceGroup, ByVal PGIsActualBasicPG As Boolean, ByVal bCreate As Boolean, ByVal AllowUpdate As Boolean, ByVal CashierIsAdmin As Boolean) As System.Windows.Forms.DialogResult

    MyCompanyCode = New GBasic.GBString(Trim(CashierCompanyCode.Value))
    MyContractPriceGroup = contractPriceGroup
    MyContractPriceGroupIsBasicPG = PGIsActualBasicPG
    MyCreate = bCreate
    AllowUpd = AllowUpdate
    ' Belonging to the cashier's company is enough on its own; otherwise ownership falls back to
    ' the admin flag.
    IsOwner = If(Trim(MyContractPriceGroup.CompanyCode.Value) = MyCompanyCode.Value, True, CashierIsAdmin)

    ShowMe = Me.ShowDialog()

  End Function

  Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Close()

  End Sub

  Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click

    Dim iX As Integer
    Dim iY As Integer
    Dim iK As Integer
    Dim NewMilesRefundConf As GMiles
    Dim MilesValue As Integer
    Dim MoreMilesValue As Integer
    Dim AnyEntry As Boolean

    ' Without edits the collection is left untouched, and the dialog still returns OK.
    If Modify Then

      With MyContractPriceGroup

        If Not MyContractPriceGroupIsBasicPG Then
          ' The checkbox shows the inverse of Exclusive, as set in the Load handler, so it is
          ' negated back here.
          .Exclusive.Value = Not chkExclusive.Checked
        End If

        'Vider la collection
        .MilesCollection.Clear()

        ' Commits any cell still being edited so its value reaches CURRX through the column update
        ' events before the loop reads the array; because the collection was just emptied, it is
        ' rebuilt only from the grid, so cleared cells simply drop out.
        List.Update()

        If Not CURRX Is Nothing Then
        For iX = CURRX.LowerBound(1) To CURRX.UpperBound(1)

          ' Visits each period pair: iY is the miles column and iY + 1 the more-miles column.
          For iY = 5 To NbrCol - 1 Step 2

            AnyEntry = False
            ' -1 marks a missing value; a cell counts only if it is numeric and not negative.
            MilesValue = -1
            MoreMilesValue = -1

            If IsNumeric(CURRX.Value(iX, iY)) Then
              If CInt(CURRX.Value(iX, iY)) >= 0 Then
                AnyEntry = True
                MilesValue = CInt(CURRX.Value(iX, iY))
              End If
            End If

            If IsNumeric(CURRX.Value(iX, iY + 1)) Then
              If CInt(CURRX.Value(iX, iY + 1)) >= 0 Then
                AnyEntry = True
                MoreMilesValue = CInt(CURRX.Value(iX, iY + 1))
              End If
            End If

            'Recherche des miles
            If AnyEntry Then

              ' An entry is kept when at least one of the two values was given: miles '250' with a
              ' blank more-miles gives Miles 250 and MoreMiles -1, while two blanks add nothing.
              NewMilesRefundConf = New GMiles()

              NewMilesRefundConf.Calendar_CompanyCode.Value = LinkedPriceGroup.Calendar_CompanyCode.Value
              NewMilesRefundConf.Calendar_Type = LinkedPriceGroup.Calendar_Type
              NewMilesRefundConf.Calendar_Code.Value = LinkedPriceGroup.Calendar_Code.Value
              NewMilesRefundConf.Calendar_PeriodCode.Value = Trim(Period(iY).Value)
              NewMilesRefundConf.Ticket_CompanyCode.Value = Trim(CURRX.Value(iX, CTICKET_CC))
              NewMilesRefundConf.Ticket_Code.Value = Trim(CURRX.Value(iX, CTICKET_C))
              NewMilesRefundConf.Ticket_MinUnit = CShort(CURRX.Value(iX, CTICKET_U))
              NewMilesRefundConf.Miles = MilesValue
              NewMilesRefundConf.MoreMiles = MoreMilesValue

              ' The key has the form CompanyCode-Code-MinUnit-PeriodCode, the same form LoadMiles
              ' looks up, so saved entries are shown again the next time the form opens.
              .MilesCollection.Add(NewMilesRefundConf, CStr(CURRX.Value(iX, CPARTIAL_KEY)) & "-" & Trim(Period(iY).Value))

            End If

          Next iY

        Next iX
        End If

      End With

    End If

    Me.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.Close()

  End Sub

  Private Sub frmMilesDefinition_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated

    Me.cmdOk.Focus()

  End Sub

  Private Sub frmMilesDefinition_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

    Dim bSuccess As Boolean
    Dim MyCompany As GData.GCompany
    Dim CalendarData As GData.GCalendar
    Dim I As Integer

    bSuccess = True

    GUI.GTDBGrid.SetFlatStyle(List)

    'Recherche des données utiles

    MyCompany = New GData.GCompany()
    ' Each lookup runs only if the previous one succeeded; a failure skips the identification
    ' labels below, but the ticket grid is still loaded.
    bSuccess = UpgradeSupport.GDataGDGlobal_definst.GD.FindCompany(Me.MyCompanyCode, MyCompany)

    If bSuccess Then
      IsOtherConfigSuppliers = MyCompany.IsOtherConfigSuppliers()
    End If

    'Get the base PriceGroup linked
    LinkedPriceGroup = New GData.GPriceGroup()

    If bSuccess Then
      bSuccess = UpgradeSupport.GDataGDGlobal_definst.GD.FindPriceGroup(Me.MyContractPriceGroup.CompanyCode, Me.MyContractPriceGroup.Code, LinkedPriceGroup)
    End If

    CalendarData = New GData.GCalendar()

    If bSuccess Then
      bSuccess = UpgradeSupport.GDataGDGlobal_definst.GD.FindCalendar(LinkedPriceGroup.Calendar_CompanyCode, LinkedPriceGroup.Calendar_Code, LinkedPriceGroup.Calendar_Type, CalendarData)
    End If

    ' DefaultPer must be set before LoadList, which compares each period code with it.
    If bSuccess Then DefaultPer = CalendarData.PeriodType_Code.Value

    'Charger la liste de tickets et leur date de début
    LoadList()

    'Charger les informations individuelles du paquet
    If bSuccess Then

      Me.lblCodeValue.Text = LinkedPriceGroup.Code.Value
      Me.lblLabelValue.Text = LinkedPriceGroup.Label.Value

      If Not MyContractPriceGroupIsBasicPG Then
        Me.chkExclusive.Checked = Not MyContractPriceGroup.Exclusive.Value
      Else
        Me.chkExclusive.Visible = False
      End If

      ' The company code is shown only for another company's price group, and in that case Clear
      ' and the exclusive box are locked.
      If IsOwner Then
        Me.lblCompany.Visible = False
        Me.lblCompanyCode.Visible = False
      Else
        Me.lblCompanyCode.Text = MyContractPriceGroup.CompanyCode.Value
        Me.cmdClear.Enabled = False
        Me.chkExclusive.Enabled = False
      End If

      ' Loyalty takes precedence: a price group that is flagged for loyalty and also not for sale
      ' shows the loyalty note.
      If LinkedPriceGroup.Loyalty.Value Then
        Me.lblcboReservedValue.Text = GGlobal.MMessage.FindMessage(4, ELabel.ElblcboReservedToLoyalty)

      ElseIf LinkedPriceGroup.Sale.Value = False Then
        Me.lblcboReservedValue.Text = GGlobal.MMessage.FindMessage(4, ELabel.ElblcboReservedToB2B)

      Else
        Me.lblcboReserved.Visible = False
        Me.lblcboReservedValue.Visible = False

      End If

      Me.lblCalvalue.Text = LinkedPriceGroup.Calendar_Code.Value

      If Not String.IsNullOrEmpty(LinkedPriceGroup.Group_Code.Value) Then
        Me.lblGroupValue.Text = LinkedPriceGroup.Group_Code.Value
      Else
        Me.lblGroup.Visible = False
        Me.lblGroupValue.Visible = False
      End If

    End If

    mskSearchTicket.BackColor = UpgradeSupport.GUIGUIGlobal_definst.GU.GGrey

    ' The more-miles columns (the even ones from 6) start hidden with a light tint and appear only
    ' through chkMoreMiles.
    If NbrPeriod > 0 And NbrTicket > 0 Then
      chkMoreMiles.Checked = False
      For I = 6 To NbrCol - 1 Step 2
        List.Splits(1).DisplayColumns(I).Visible = False
        List.Splits(1).DisplayColumns(I).Style.BackColor = Color.FromArgb(230, 255, 255)
      Next I
      List.Refresh()
    End If

    Call LoadMessage()
    ' UpdateContext runs after the owner branch above and sets the enabled state of cmdClear again
    ' from IsOwner and AllowUpd.
    Call UpdateContext()

    ' Setting chkExclusive.Checked during load raises CheckedChanged, which sets Modify; resetting
    ' it here keeps the initial values from counting as an edit.
    Modify = False

  End Sub

  Private Sub frmMilesDefinition_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

    ' Cancel covers both the Cancel button and closing the window any other way, because OK sets
    ' the result to OK first; answering No keeps the form open with its edits.
    If Modify AndAlso AllowUpd AndAlso Me.DialogResult = System.Windows.Forms.DialogResult.Cancel Then
      If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.QuestionDiscardChanges) = MsgBoxResult.No Then e.Cancel = True
    End If

  End Sub

  Private Sub frmMilesDefinition_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress

    Dim KeyChar As Integer

    ' Key shortcuts apply only to the owner; Enter runs the OK handler directly when updates are
    ' allowed.
    If IsOwner Then

      KeyChar = Asc(eventArgs.KeyChar)

      'RETURN
      If KeyChar = System.Windows.Forms.Keys.Enter AndAlso AllowUpd Then Call cmdOk_Click(cmdOk, New System.EventArgs())

      'Touches no character
      If KeyChar = 0 Then eventArgs.Handled = True

    End If

  End Sub

  Private Sub LoadMessage()


    ' The read-only suffix is added whenever the user cannot save, the same condition that
    ' disables OK in UpdateContext.
    Me.Text = GGlobal.MMessage.FindMessage(4, ELabel.ETitle) & " " & MyContractPriceGroup.Code.Value
    If Not IsOwner Or Not AllowUpd Then
      Me.Text += " " & UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EReadOnly)
    End If

    'Détail
    Me.fraId.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EIdentification)
    Me.lblCode.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECode)
    Me.lblCalendar.Text = GGlobal.MMessage.FindMessage(4, ELabel.ELlblCalendar)
    Me.lblGroup.Text = GGlobal.MMessage.FindMessage(4, ELabel.ELlblGroup)
    Me.lblCompany.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECompanyCode)
    Me.lblLabel.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ELabel)
    Me.lblcboReserved.Text = GGlobal.MMessage.FindMessage(4, ELabel.ElblcboReserved)

    Me.chkMoreMiles.Text = GGlobal.MMessage.FindMessage(4, ELabel.ELchkMorePrice)
    Me.chkExclusive.Text = GGlobal.MMessage.FindMessage(4, ELabel.ELchkexclusive)

    ' Column captions are set only when both counts are positive, since only then did LoadList
    ' create the grid columns.
    If NbrPeriod > 0 And NbrTicket > 0 Then
      List.Columns(CTICKET_LABEL).Caption = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ELblFilterTitle)
      List.Columns(CTICKET_U).Caption = GGlobal.MMessage.FindMessage(4, ELabel.EColUTicket)
    End If

    UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ELblFilterTitle)
    GGlobal.MMessage.FindMessage(4, ELabel.EColUTicket)

    Me.cmdOk.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
    Me.cmdCancel.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)
    Me.cmdClear.Text = GGlobal.MMessage.FindMessage(4, ELabel.ELblCmdClear)

    ToolTip1.SetToolTip(Me.cmdCalcul, GGlobal.MMessage.FindMessage(4, ELabel.EcmdCalcul))
    ToolTip1.SetToolTip(Me.cmdSearchTicket, GGlobal.MMessage.FindMessage(4, ELabel.EcmdSearchTicket))

  End Sub

  Private Sub UpdateContext()

    ' OK and Clear follow the same rule: only an owner with update rights can save or clear.
    Me.cmdClear.Enabled = IsOwner And AllowUpd
    Me.cmdOk.Enabled = CBool(AllowUpd And IsOwner)

  End Sub

  ''' <summary>
  ''' Builds the grid from two queries. The first returns the tickets of the cashier's company,
  ''' limited to the linked price group's ticket group when it has one, matched on company, code and
  ''' minimum unit. The second returns the period types of the linked calendar. Both counts must be
  ''' positive to build any columns; otherwise the result sets are closed and CURRX stays Nothing.
  ''' </summary>
  Private Sub LoadList()

    Dim StrSQL As String
    Dim TicketResultSet As GBasic.GMDBResultSet
    Dim PeriodeResultSet As GBasic.GMDBResultSet
    Dim TempGBString As GBasic.GBString
    Dim OneCol As C1.Win.C1TrueDBGrid.C1DataColumn
    Dim Style132Cols As C1.Win.C1TrueDBGrid.Split
    Dim Style12And5678Cols As C1.Win.C1TrueDBGrid.Split
    Dim Tmp As String
    Dim iX As Integer
    Dim iY As Integer
    Dim iK As Integer


    If String.IsNullOrEmpty(LinkedPriceGroup.Group_Code.Value) Then
      'ComboReserved
      StrSQL = "SELECT Code,MinUnit,MaxUnit,CompanyCode,Label"
      StrSQL = StrSQL & " FROM Ticket"
      'Recherche complète
      StrSQL = StrSQL & " WHERE CompanyCode " & MyCompanyCode.VBtoSQLEgal
      StrSQL = StrSQL & " ORDER BY Code,MinUnit"
    Else
      'ComboReserved
      StrSQL = "SELECT Code,MinUnit,MaxUnit,Ticket.CompanyCode,Ticket.Label"
      StrSQL = StrSQL & " FROM Ticket,GroupTicket"
      'Recherche complète
      StrSQL = StrSQL & " WHERE GroupTicket.Group_CompanyCode " & LinkedPriceGroup.Group_CompanyCode.VBtoSQLEgal
      StrSQL = StrSQL & " AND GroupTicket.Group_Code " & LinkedPriceGroup.Group_Code.VBtoSQLEgal
      StrSQL = StrSQL & " AND GroupTicket.Group_Type " & LinkedPriceGroup.Group_Type.VBtoSQLEgal
      StrSQL = StrSQL & " AND Ticket.CompanyCode " & MyCompanyCode.VBtoSQLEgal
      StrSQL = StrSQL & " AND Ticket.CompanyCode=GroupTicket.Ticket_CompanyCode"
      StrSQL = StrSQL & " AND Ticket.Code=GroupTicket.Ticket_Code"
      StrSQL = StrSQL & " AND Ticket.MinUnit=GroupTicket.Ticket_MinUnit"
      StrSQL = StrSQL & " ORDER BY Code,MinUnit"
    End If

    TicketResultSet = Nothing

    ' Fills TicketResultSet and NbrTicket; the count sizes CURRX and bounds the ticket search.
    UpgradeSupport.GDataGDGlobal_definst.GD.ExecuteQueryWithResult(StrSQL, TicketResultSet, NbrTicket)

    'Calendrier
    StrSQL = "SELECT ltrim(rtrim(Code)) as PTCode"
    StrSQL = StrSQL & " FROM PeriodType"
    'Recherche complète
    StrSQL = StrSQL & " WHERE CompanyCode" & LinkedPriceGroup.Calendar_CompanyCode.VBtoSQLEgal
    StrSQL = StrSQL & " AND Calendar_Code" & LinkedPriceGroup.Calendar_Code.VBtoSQLEgal
    StrSQL = StrSQL & " AND Calendar_Type=" & LinkedPriceGroup.Calendar_Type

    PeriodeResultSet = Nothing

    UpgradeSupport.GDataGDGlobal_definst.GD.ExecuteQueryWithResult(StrSQL, PeriodeResultSet, NbrPeriod)

    'Définition des colonnes
    If NbrPeriod > 0 And NbrTicket > 0 Then

      ' For example, 3 periods give 5 + 6 = 11 columns, indices 0 to 10.
      NbrCol = NbrPeriod * 2 + 5 'Pour chaque période, 2 colonnes

      List.Columns.Clear()
      List.AllowSort = False

      For iX = 0 To NbrCol - 1
        OneCol = New C1DataColumn
        List.Columns.Insert(iX, OneCol)
      Next iX

      List.RowHeight = 16

      'Colonne gauche
      Style132Cols = List.Splits(0)
      ' Split 0 shows only the label column, as a fixed grey left part of the grid.
      Style132Cols.DisplayColumns(0).Visible = False
      Style132Cols.DisplayColumns(0).AllowSizing = False
      Style132Cols.DisplayColumns(1).Visible = False
      Style132Cols.DisplayColumns(1).AllowSizing = False
      Style132Cols.DisplayColumns(2).Visible = False
      Style132Cols.DisplayColumns(2).AllowSizing = False
      Style132Cols.DisplayColumns(3).Visible = False
      Style132Cols.DisplayColumns(3).AllowSizing = False

      Style132Cols.DisplayColumns(CTICKET_LABEL).Visible = True
      Style132Cols.DisplayColumns(CTICKET_LABEL).Style.BackColor = UpgradeSupport.GUIGUIGlobal_definst.GU.GGrey
      Style132Cols.DisplayColumns(CTICKET_LABEL).Width = CInt(List.Width * 0.1)

      Style132Cols.AllowVerticalSizing = False
      Style132Cols.ExtendRightColumn = True
      For iX = 5 To NbrCol - 1
        Style132Cols.DisplayColumns(iX).Visible = False
        Style132Cols.DisplayColumns(iX).AllowSizing = False
      Next iX

      ' Split 1 shows the value columns from 5 on; ticket columns 0 to 3 are hidden there.
      Style12And5678Cols = List.Splits(1)
      Style12And5678Cols.DisplayColumns(0).Visible = False
      Style12And5678Cols.DisplayColumns(0).AllowSizing = False
      Style12And5678Cols.DisplayColumns(1).Visible = False
      Style12And5678Cols.DisplayColumns(1).AllowSizing = False
      Style12And5678Cols.DisplayColumns(2).Visible = False
      Style12And5678Cols.DisplayColumns(2).AllowSizing = False
      Style12And5678Cols.DisplayColumns(3).Visible = False
      Style12And5678Cols.DisplayColumns(3).AllowSizing = False
      'Pas de RecordSelector
      Style12And5678Cols.RecordSelectors = False

      For iX = 5 To NbrCol - 1
        Style12And5678Cols.DisplayColumns(iX).Visible = True
        Style12And5678Cols.DisplayColumns(iX).Width = CInt(List.Width * 0.1)
        Style12And5678Cols.DisplayColumns(iX).Style.HorizontalAlignment = AlignHorzEnum.Far
        'Formatage
        List.Columns(iX).NumberFormat = "FormatText Event"
      Next iX

      'Période ***************
      ReDim Period(NbrPeriod * 2 + 4)
      ' Period is sized like the CURRX columns so it can be indexed by grid column; entries 0 to 4
      ' stay unset.
      TempGBString = New GBasic.GBString()

      ' The period cursor advances only after even columns, so each period fills one odd/even
      ' pair: with periods A and B, columns 5 and 6 get A and columns 7 and 8 get B.
      For iX = 5 To NbrCol - 1
        TempGBString.SQLToVB(PeriodeResultSet.rdoColumns("PTCode").Value)
        List.Columns(iX).Caption = TempGBString.Value

        If (TempGBString.Value = DefaultPer) Then

          List.Splits(1).DisplayColumns(iX).HeadingStyle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))

          List.Splits(1).DisplayColumns(iX).HeadingStyle.Font = New Drawing.Font(List.Splits(1).DisplayColumns(iX).HeadingStyle.Font, Drawing.FontStyle.Bold)
        End If

        Period(iX) = New GBasic.GBString((TempGBString.Value))
        If iX Mod 2 = 0 Then PeriodeResultSet.MoveNext()

      Next iX
      PeriodeResultSet.Close()

      'Liste des tickets ****************
      CURRX = New GUI.GXArray
      ' Rows 0 to NbrTicket - 1 and columns 0 to NbrCol - 1, matching the grid.
      CURRX.Redim(0, NbrTicket - 1, 0, NbrPeriod * 2 + 4)
      For iX = CURRX.LowerBound(1) To CURRX.UpperBound(1)
        CURRX.Value(iX, CTICKET_CC) = Trim(CStr(TicketResultSet.rdoColumns("CompanyCode").Value))
        CURRX.Value(iX, CTICKET_C) = Trim(CStr(TicketResultSet.rdoColumns("Code").Value))
        CURRX.Value(iX, CTICKET_U) = TicketResultSet.rdoColumns("MinUnit").Value
        ' Builds the row key: company XY, code ADU and min unit 1 give 'XY-ADU-1'; Str puts a
        ' leading space before positive numbers, hence the Trim.
        CURRX.Value(iX, CPARTIAL_KEY) = Trim(CStr(CURRX.Value(iX, CTICKET_CC))) & "-" & Trim(CStr(CURRX.Value(iX, CTICKET_C))) _
          & "-" & Trim(Str(CURRX.Value(iX, CTICKET_U)))

        ' The label shows code, unit range and label, for example 'ADU1..5   Adult'; the ticket's
        ' company is inserted, as in 'ADU1..5-XY   Adult', when the company has other config
        ' suppliers.
        If IsOtherConfigSuppliers Then
          CURRX.Value(iX, CTICKET_LABEL) = Trim(CStr(CURRX.Value(iX, CTICKET_C))) & Trim(Str(CURRX.Value(iX, CTICKET_U))) _
            & ".." & Trim(Str(TicketResultSet.rdoColumns("MaxUnit").Value)) _
            & "-" & Trim(CStr(CURRX.Value(iX, CTICKET_CC))) & LABELSEP _
            & Trim(CStr(TicketResultSet.rdoColumns("Label").Value))
        Else
          CURRX.Value(iX, CTICKET_LABEL) = Trim(CStr(CURRX.Value(iX, CTICKET_C))) & Trim(Str(CURRX.Value(iX, CTICKET_U))) _
            & ".." & Trim(Str(TicketResultSet.rdoColumns("MaxUnit").Value)) _
            & LABELSEP _
            & Trim(CStr(TicketResultSet.rdoColumns("Label").Value))
        End If


        TicketResultSet.MoveNext()
      Next iX

      TicketResultSet.Close()

      ' Values are loaded into CURRX before binding so the grid shows them when it is first
      ' displayed.
      Call LoadMiles()

      'Modele de colonnes
      CURRX.BindToGrid(List)

      List.Refresh()

    Else
      If Not TicketResultSet Is Nothing Then TicketResultSet.Close()
      If Not PeriodeResultSet Is Nothing Then PeriodeResultSet.Close()
    End If

  End Sub

  ''' <summary>
  ''' Fills every value cell of CURRX from the price group's MilesCollection, keyed by row key and
  ''' period code. A negative stored value, or a missing entry, shows as an empty cell, which
  ''' mirrors the -1 that cmdOk stores for blanks. After a confirmed Clear, every cell is emptied.
  ''' </summary>
  Private Sub LoadMiles()

    Dim iX As Integer
    Dim iY As Integer
    Dim TempRefundConfigurator As GMiles
    Dim ThisKey As String

    For iX = CURRX.LowerBound(1) To CURRX.UpperBound(1)
      ' Steps over the column pairs; CURRX.UpperBound(2) equals NbrCol - 1.
      For iY = 5 To CURRX.UpperBound(2) Step 2
        ThisKey = Trim(CStr(CURRX.Value(iX, 0))) & "-" & Trim(Period(iY).Value)
        If Not ClearWasDone AndAlso MyContractPriceGroup.MilesCollection.Contains(ThisKey) Then

          TempRefundConfigurator = CType(MyContractPriceGroup.MilesCollection.Item(ThisKey), GMiles)
          'Defaut Price
          If TempRefundConfigurator.Miles >= 0 Then
            CURRX.Value(iX, iY) = TempRefundConfigurator.Miles
          Else
            CURRX.Value(iX, iY) = ""
          End If
          'More Price
          If TempRefundConfigurator.MoreMiles >= 0 Then
            CURRX.Value(iX, iY + 1) = TempRefundConfigurator.MoreMiles
          Else
            CURRX.Value(iX, iY + 1) = ""
          End If

        Else
          CURRX.Value(iX, iY) = ""
          CURRX.Value(iX, iY + 1) = ""
        End If
      Next iY
    Next iX

  End Sub


  ''' <summary>
  ''' Clear only blanks the grid and marks it modified. The stored collection is emptied when OK
  ''' rebuilds it from the blank grid; Cancel, after the discard prompt, leaves the collection as it
  ''' was.
  ''' </summary>
  Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click

    Dim iX As Integer
    Dim BtnPressed As MsgBoxResult
    Dim ConfirmationMsg As String
    Dim ConfirmationTitle As String

    ConfirmationTitle = GGlobal.MMessage.FindMessage(4, ELabel.ELblConfirmationTitle)

    ConfirmationMsg = GGlobal.MMessage.FindMessage(4, ELabel.ELblConfirmation)

    ' DefaultButton2 makes No the default answer.
    BtnPressed = MsgBox(ConfirmationMsg, MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, ConfirmationTitle)

    If BtnPressed = MsgBoxResult.Yes Then
      ClearWasDone = True
      Modify = True
      If Not CURRX Is Nothing Then Call LoadMiles()

      If NbrPeriod > 0 And NbrTicket > 0 Then
        chkMoreMiles.Checked = False

        For iX = 6 To NbrCol - 1 Step 2
          List.Splits(1).DisplayColumns(iX).Visible = False
        Next iX

      End If

      List.Refresh()
      UpdateContext()
    End If

  End Sub

  ''' <summary>
  ''' Any toggle, including the one made while the form loads, marks the form modified.
  ''' </summary>
  Private Sub chkExclusive_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkExclusive.CheckedChanged

    Modify = True

  End Sub

  ''' <summary>
  ''' Only the visibility of the even, more-miles columns changes; their values stay in CURRX and
  ''' are still saved by OK.
  ''' </summary>
  Private Sub chkMorePrice_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMoreMiles.CheckedChanged

    Dim I As Integer

    For I = 6 To NbrCol - 1 Step 2
      List.Splits(1).DisplayColumns(I).Visible = chkMoreMiles.Checked
    Next I

    List.Refresh()

  End Sub

  ''' <summary>
  ''' Opens a separate calculator window; nothing from it is read back into the grid.
  ''' </summary>
  Private Sub cmdCalcul_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCalcul.Click

    GUI.GCalculate.Show()

  End Sub

  ''' <summary>
  ''' Typing in the search box makes Enter run the search instead of OK; List_Click switches it
  ''' back.
  ''' </summary>
  Private Sub mskSearchTicket_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskSearchTicket.Change

    Me.AcceptButton = cmdSearchTicket

  End Sub

  ''' <summary>
  ''' Finds the next ticket whose code starts with the typed text, using Like with a trailing '*',
  ''' so wildcard characters the user types also take effect. The scan starts after the current row
  ''' and, if nothing matches, runs once more from the first row: with 10 tickets and the cursor on
  ''' row 4, rows 5 to 9 are tried, then rows 0 to 9.
  ''' </summary>
  Private Sub cmdSearchTicket_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSearchTicket.Click

    Dim ItemIndex As Integer
    Dim StrItem As String
    Dim Prossigneur As Integer
    Dim StrFind As String
    Dim I As Integer
    Dim J As Integer
    Dim Gotcha As Boolean

    If Not String.IsNullOrEmpty(mskSearchTicket.Text()) AndAlso NbrTicket > 0 Then

      StrFind = mskSearchTicket.Text() & "*"

      Prossigneur = List.Bookmark

      ' Wraps around so that the first pass starts at row 0 when the cursor is on the last row.
      If Prossigneur = NbrTicket - 1 Then Prossigneur = -1

      Gotcha = False

      Do

        For I = Prossigneur + 1 To NbrTicket - 1
          If CStr(CURRX.Value(I, CTICKET_C)) Like StrFind Then
            Gotcha = True
            List.MoveFirst()
            List.MoveRelative(I)
            Exit For
          End If
        Next I
        J += 1

        If Not Gotcha Then Prossigneur = -1

      Loop Until Gotcha Or J = 2

    End If

  End Sub

  ''' <summary>
  ''' Copies an edited value cell into CURRX at the current row, which is where cmdOk reads it; the
  ''' fixed ticket columns are not copied. Any update marks the form modified.
  ''' </summary>
  Private Sub List_AfterColUpdate(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles List.AfterColUpdate

    Dim TempGBString As GBasic.GBString
    Dim TempLong As Integer

    If e.ColIndex = CTICKET_CC OrElse e.ColIndex = CTICKET_C OrElse e.ColIndex = CTICKET_U OrElse e.ColIndex = CTICKET_LABEL OrElse e.ColIndex = CPARTIAL_KEY Then
      'Rien à faire
    Else
      CURRX.Value(List.Bookmark, e.ColIndex) = List.Columns.Item(e.ColIndex).Value
    End If

    Modify = True

  End Sub

  ''' <summary>
  ''' Rejects an edit by writing the old value back to both the grid column and CURRX. Non-owners
  ''' may edit only rows whose ticket company column equals their own company. Otherwise an empty
  ''' value is accepted, and any other value must parse as an integer from 0 to 100000: '-5',
  ''' '100001' and 'abc' are all reverted, the last through the On Error jump to L0 when Parse
  ''' throws.
  ''' </summary>
  Private Sub List_BeforeColUpdate(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.BeforeColUpdateEventArgs) Handles List.BeforeColUpdate

    Dim KeyInt As Integer

    If Not IsOwner AndAlso Trim(CURRX.Value(List.Bookmark, 1)) <> MyCompanyCode.Value Then
      List.Columns(e.ColIndex).Value = e.OldValue
      CURRX.Value(List.Bookmark, e.ColIndex) = e.OldValue
    Else

      If Not String.IsNullOrEmpty(List.Columns(e.ColIndex).Value) Then
        On Error GoTo L0
        KeyInt = Integer.Parse(List.Columns(e.ColIndex).Value)

        If KeyInt >= 0 AndAlso KeyInt <= 100000 Then Exit Sub

L0:
        List.Columns(e.ColIndex).Value = e.OldValue
        CURRX.Value(List.Bookmark, e.ColIndex) = e.OldValue
      End If
    End If

  End Sub

  ''' <summary>
  ''' Runs for the value columns, whose NumberFormat LoadList set to 'FormatText Event'; numeric
  ''' text is shown rounded to a whole number, so 12.6 shows as '13', and any other text is left as
  ''' it is.
  ''' </summary>
  Private Sub List_FormatText(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.FormatTextEventArgs) Handles List.FormatText

    If Not String.IsNullOrEmpty(e.Value) AndAlso IsNumeric(e.Value) Then
      e.Value = Format(CDbl(e.Value), "#####0")
    End If

  End Sub

  ''' <summary>
  ''' For owners, a click in the grid makes Enter trigger OK again after typing in the search box
  ''' had handed Enter to the search button.
  ''' </summary>
  Private Sub List_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles List.Click

    If IsOwner Then
      'Se positionner sur le bouton OK
      Me.AcceptButton = Me.cmdOk
    End If

  End Sub

End Class
