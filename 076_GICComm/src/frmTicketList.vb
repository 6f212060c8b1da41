' A modal picker that lists ticket codes for the cashier's company and a tax code, and writes the
' chosen code into one cell of a grid supplied by the caller. showMe stores the grids, the target
' row and column, the mode and the filters, then opens the dialog. Loading the form fills the list
' from a query. OK or a double-click takes the code that starts the chosen line and writes it into
' Z in "Comm" mode or into V in "SurComm" mode.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports UpgradeSupport
Imports System.Windows.Forms
Friend Class frmTicketList
    Inherits System.Windows.Forms.Form

    Private Enum ELabel
        ETitle = 0
    End Enum


    Private Z As GUI.GXArray
    Private V As GUI.GXArray
    Private row As Short
    Private col As Short
    Private WindowMode As String
    Private TaxCode As New GBasic.GBString
    Private MyForm As New GUI.GForm
    Private Cashier As GData.GCashier

    ''' <summary>
    ''' Call this rather than ShowDialog directly, because LoadList reads Cashier and TaxCode, which
    ''' are only set here.
    ''' </summary>
    Public Sub showMe(ByRef pCashier As GData.GCashier, ByRef pV As GUI.GXArray, ByRef pZ As GUI.GXArray, ByRef prow As Short, ByRef pcol As Short, ByRef pWindowMode As String, ByRef pTaxCode As GBasic.GBString)
        Z = pZ
        V = pV
        row = prow
        col = pcol
        WindowMode = pWindowMode
        TaxCode = pTaxCode
        Cashier = pCashier

        Me.ShowDialog()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim ticketCode As String
        Dim i As Integer
        Dim selectedLine As Short

        With ListTicket

            selectedLine = .SelectedIndex

            ' The item text starts with the padded code, so the code is cut at the first space.
            ' For example, "AB01    Bus" gives "AB01".
            ticketCode = Microsoft.VisualBasic.Compatibility.VB6.GetItemString(ListTicket, selectedLine)
            i = InStr(ticketCode, " ")
            ticketCode = Mid(ticketCode, 1, i - 1)

            ' A selection of -1 writes nothing. Any mode other than these two also writes nothing,
            ' but the dialog still closes.
            If selectedLine >= 0 And WindowMode = "Comm" Then
                Z.Value(row, col) = ticketCode
            End If
            If selectedLine >= 0 And WindowMode = "SurComm" Then
                V.Value(row, col) = ticketCode
            End If

            Me.Close()

        End With
    End Sub

    Private Sub frmTicketList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        MyForm.Frm = Me
        MyForm.CenterScreen()

        LoadMessage()
        LoadList()
        UpdateContext()

        ' The size after loading becomes the smallest size the user can shrink the form to.
        Me.MinimumSize = Me.Size

    End Sub

    Private Sub LoadMessage()

        Text = GGlobal.MMessage.FindMessage(GDeclaration.EGICCDomain.EfrmTicketList, 0)
        cmdOK.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
        cmdCancel.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)

    End Sub


    Private Sub frmTicketList_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        ' Releases the GForm helper once the dialog has closed.
        MyForm = Nothing
    End Sub


    Private Sub LoadList()
        ' Remplit la liste
        Dim sqlString As String
        Dim rs As GBasic.GMDBResultSet = Nothing
        Dim ticketLabel, ticketCode, Code As String
        Dim deb, fin As Short
        Dim ret As Boolean = True

        ' Joins Ticket to ParamTicket on company, code and minimum unit, filtered by the cashier's
        ' company and the tax code. DISTINCT keeps each ticket range once.
        sqlString = " SELECT DISTINCT LTRIM(rtrim(T.Code)) AS TCode,T.MinUnit,T.MaxUnit,LTRIM(rtrim(T.Label)) AS TLabel"
        sqlString = sqlString & " FROM Ticket AS T, ParamTicket AS PT"
        sqlString = sqlString & " WHERE T.CompanyCode " & Cashier.CompanyCode.VBtoSQLEgal

        sqlString = sqlString & " AND T.CompanyCode=PT.CompanyCode"
        sqlString = sqlString & " AND T.Code=PT.Ticket_Code"
        sqlString = sqlString & " AND T.MinUnit=PT.Ticket_MinUnit"
        sqlString = sqlString & " AND PT.TaxCode " & TaxCode.VBtoSQLEgal


        ret = GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(sqlString, rs)
        ' If the query fails or returns no result set, the list stays empty, so OK stays disabled.
        If Not ret Or rs Is Nothing Then Exit Sub

        Do While Not rs.EOF
            ticketCode = rs.rdoColumns("TCode").Value
            ticketLabel = rs.rdoColumns("TLabel").Value
            deb = rs.rdoColumns("MinUnit").Value
            fin = rs.rdoColumns("MaxUnit").Value

            ' Expands each MinUnit..MaxUnit range into one item per unit with a two-digit suffix.
            ' MinUnit 1 and MaxUnit 3 on code "AB" give AB01, AB02 and AB03. If MinUnit is greater
            ' than MaxUnit, the range adds nothing.
            Do While deb <= fin
                Code = ticketCode & deb.ToString("00")
                Code = Formatlst(Code, ticketLabel)
                ListTicket.Items.Add(Code)
                deb = deb + 1
            Loop
            rs.MoveNext()
        Loop

    End Sub

    Private Function Formatlst(ByRef Code As String, ByRef Label As String) As String

        ' Left-aligns the code in an 8-character field before the label. For example, "AB01"
        ' becomes "AB01    " and then has the label appended.
        Formatlst = VB.Left(VB6.Format(Code, "!" & New String("@", 8)), 13) & Label

    End Function
    Private Sub UpdateContext()
        ' Runs on load and on each selection change, so OK is available only while a line is
        ' selected.
        cmdOK.Enabled = ListTicket.SelectedIndex <> -1

    End Sub

    Private Sub ListTicket_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListTicket.SelectedIndexChanged
        UpdateContext()
    End Sub

    Private Sub ListTicket_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListTicket.DoubleClick
        ' A double-click goes through the OK path only when OK is enabled.
        If cmdOK.Enabled Then
            cmdOK_Click(cmdOK, New System.EventArgs())
        End If

    End Sub
End Class
