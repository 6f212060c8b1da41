' Shows a pick list of codes for one report criterion and writes the chosen code into one cell of
' a caller's grid. The caller sets Z, row, col, TypeList and CompanyCode before showing the form.
' On load, the title comes from TypeList and LoadList fills the list with the query or fixed
' entries for that criterion. Each entry is a padded code followed by a label. OK, or a
' double-click, cuts the code back out, stores it in Z.Value(row, col) and closes the form.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports GUI
Imports GBasic
Imports GData
Imports Torvozo.Internationalization
Imports GGCLIENT
Imports GGArticle
Imports GSale
Imports DrariRia

Friend Class frmValue
    Inherits System.Windows.Forms.Form
    '****************************************************************************
    'INTERFACE DECLARATIONS
    '****************************************************************************
    Public Z As GUI.GXArray
    Public TypeList As EReportCriteria
    Public dateDeb As New GBDate
    Public dateEnd As New GBDate
    Public CompanyCode As GBString
    Public InfoCode As GBString
    Public Choice As GBString
    Public row As Short
    Public col As Short

    '****************************************************************************

    Private Enum Label
        ''' <summary>
        ''' Message numbers inside the EUIADValue domain, counted from 0. For example, ELRental is 4
        ''' and ELPrevRent is 8.
        ''' </summary>
        ETitle = 0
        ELCancel
        ELOK
        '****************************************************************************
        'Cashier entries
        '****************************************************************************
        EUTitle
        ELRental
        ELStock
        ELLost
        ELOther
        ELPrevRent
    End Enum

    '****************************************************************************
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' LoadList makes ListNotSorted visible and hides ListSorted, so this handler reads from
    ''' ListNotSorted.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim TextList As String
        Dim PosChar, Index As Short

        If ListNotSorted.Visible Then
            Index = ListNotSorted.SelectedIndex
            TextList = VB6.GetItemString(ListNotSorted, Index)
        Else
            Index = ListSorted.SelectedIndex
            TextList = VB6.GetItemString(ListSorted, Index)
        End If
        ' SelectedIndex is -1 when nothing is selected. The grid then keeps its value and the form
        ' just closes.
        If Index >= 0 Then
            ' Formatlst always puts a space after the code, so the code runs up to the first
            ' space. A code that has a space inside it comes back cut at that space.
            PosChar = InStr(TextList, " ")
            TextList = Mid(TextList, 1, PosChar - 1)
            Z.Value(row, col) = TextList
        End If
        Me.Close()
    End Sub

    Private Sub frmValue_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        LoadMessage()
        LoadList()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    Private Sub LoadMessage()

        'Set Captions from MMessages
        Me.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIADValue, Label.EUTitle)
        Dim tmp As Short
        tmp = CType(TypeList, Short)
        ' Replaces the caption set above with a title chosen by the numeric value of TypeList in
        ' the EUIADValueTitle domain.
        Me.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIADValueTitle, tmp)

        cmdCancel.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIADValue, Label.ELCancel)

        cmdOK.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIADValue, Label.ELOK)

    End Sub

    ''' <summary>
    ''' Each database case reads its result set row by row until EOF, and each case uses its own
    ''' data object (GGC, GART, GD or GRent). A TypeList value with no case leaves the list empty.
    ''' </summary>
    Private Sub LoadList()
        Dim SelectQuery, ItemLabel, ItemCode As String
        Dim Result As GBasic.GMDBResultSet = Nothing
        Dim CursorType As Integer
        Dim TextList As String
        ListNotSorted.Visible = True
        ListSorted.Visible = False

        Select Case TypeList
            Case EReportCriteria.ERCClient
                'Client code
                SelectQuery = "SELECT LTRIM(rtrim(Code)) AS TCode,ltrim(rtrim(name)) AS TLabel"
                SelectQuery = SelectQuery & " FROM Client"
                ' Limits the rows to the caller's company. VBtoSQLEgal builds the comparison that
                ' follows the column name.
                SelectQuery = SelectQuery & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
                SelectQuery = SelectQuery & " ORDER BY Code"

                GGC.ExecuteQueryWithResultNoNbr(SelectQuery, Result)
                Do While Not Result.EOF
                    ItemCode = Result.rdoColumns("TCode").Value
                    ItemLabel = Result.rdoColumns("TLabel").Value
                    TextList = Formatlst(ItemCode, ItemLabel)
                    ListNotSorted.Items.Add(TextList)
                    Result.MoveNext()
                Loop
            Case EReportCriteria.ERCArticle
                'Article Label

                SelectQuery = "SELECT LTRIM(rtrim(Code)) AS TCode,ltrim(rtrim(label)) AS TLabel"
                SelectQuery = SelectQuery & " FROM Article"
                SelectQuery = SelectQuery & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
                SelectQuery = SelectQuery & " ORDER BY Code"

                GART.ExecuteQueryWithResult(SelectQuery, Result, CursorType)
                Do While Not Result.EOF
                    ItemCode = Result.rdoColumns("tCode").Value
                    ItemLabel = Result.rdoColumns("tLabel").Value
                    TextList = Formatlst(ItemCode, ItemLabel)
                    ListNotSorted.Items.Add(TextList)
                    Result.MoveNext()
                Loop
            Case EReportCriteria.ERCStatus
                'Article status
                ListNotSorted.Items.Add(Formatlst("0", MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIADValue, Label.ELRental)))
                ListNotSorted.Items.Add(Formatlst("1", MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIADValue, Label.ELStock)))
                ListNotSorted.Items.Add(Formatlst("2", MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIADValue, Label.ELLost)))
                ListNotSorted.Items.Add(Formatlst("3", MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIADValue, Label.ELOther)))
                ListNotSorted.Items.Add(Formatlst("4", MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIADValue, Label.ELPrevRent)))
            Case EReportCriteria.ERCArticleType
                'Article Type
                SelectQuery = "SELECT LTRIM(rtrim(ticket_Code)) AS TCode,ltrim(rtrim(label)) AS TLabel"
                SelectQuery = SelectQuery & " FROM GroupTicket,ticket"
                SelectQuery = SelectQuery & " WHERE GroupTicket.CompanyCode" & CompanyCode.VBtoSQLEgal
                ' Keeps only ticket groups of the article-type group type. The joins below match
                ' the ticket on company, code and minimum unit.
                SelectQuery = SelectQuery & " AND Group_Type" & GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.EGCArticleType).VBtoSQLEgal
                SelectQuery = SelectQuery & " AND GroupTicket.CompanyCode= Ticket.CompanyCode"
                SelectQuery = SelectQuery & " AND ticket_Code = Ticket.code"
                SelectQuery = SelectQuery & " AND Ticket_MinUnit = Ticket.MinUnit"
                SelectQuery = SelectQuery & " ORDER BY ticket_Code"

                GD.ExecuteQueryWithResultNoNbr(SelectQuery, Result)
                Do While Not Result.EOF
                    ItemCode = Result.rdoColumns("tCode").Value
                    ItemLabel = Result.rdoColumns("tLabel").Value
                    TextList = Formatlst(ItemCode, ItemLabel)
                    ListNotSorted.Items.Add(TextList)
                    Result.MoveNext()
                Loop
            Case Is = EReportCriteria.ERCPriceGroup
                'Price Group
                SelectQuery = "SELECT LTRIM(rtrim(Code)) AS TCode, LTRIM(rtrim(Label)) AS TLabel"
                SelectQuery = SelectQuery & " FROM PriceGroup"
                SelectQuery = SelectQuery & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
                ' Leaves out the reserved price group.
                SelectQuery = SelectQuery & " AND Code" & GD.ReservedPriceGroup.VBtoSQLDiff
                SelectQuery = SelectQuery & " ORDER BY Code"

                GD.ExecuteQueryWithResultNoNbr(SelectQuery, Result)
                Do While Not Result.EOF
                    ItemCode = Result.rdoColumns("tCode").Value
                    ItemLabel = Result.rdoColumns("tLabel").Value
                    TextList = Formatlst(ItemCode, ItemLabel)
                    ListNotSorted.Items.Add(TextList)
                    Result.MoveNext()
                Loop
            Case EReportCriteria.ERCBadgeNumber
                ' The trim expression comes from GB.SQLConverter for the database type in
                ' GRent.BaseType, and not from fixed LTRIM/RTRIM text as in the other cases.
                SelectQuery = "SELECT " & GB.SQLConverter.GTrim(GRent.BaseType, "BadgeNumber") & " AS TCode"
                SelectQuery = SelectQuery & " FROM Rental"
                SelectQuery = SelectQuery & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
                SelectQuery = SelectQuery & " ORDER BY BadgeNumber"

                GRent.ExecuteQueryWithResultNoNbr(SelectQuery, Result)
                Do While Not Result.EOF
                    ItemCode = Result.rdoColumns("tCode").Value
                    ' Badges have no label, so each entry is just the padded badge number.
                    ItemLabel = " "
                    TextList = Formatlst(ItemCode, ItemLabel)
                    ListNotSorted.Items.Add(TextList)
                    Result.MoveNext()
                Loop

        End Select

    End Sub

    ''' <summary>
    ''' Pads the code on the right to 8 characters, then appends a space and the label. For example
    ''' "12" and "Lost" give "12       Lost".
    ''' </summary>
    Private Function Formatlst(ByRef Code As String, ByRef Label As String) As String


        Formatlst = Microsoft.VisualBasic.Left(VB6.Format(Code, "!" & New String("@"c, 8)), 15) & " " & Label
    End Function

    ''' <summary>
    ''' Goes through the OK button, so a double-click does the same as OK, including closing the
    ''' form.
    ''' </summary>
    Private Sub List_DblClick()
        Me.cmdOK.PerformClick()
    End Sub

    Private Sub ListNotSorted_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListNotSorted.DoubleClick
        List_DblClick()
    End Sub
End Class
