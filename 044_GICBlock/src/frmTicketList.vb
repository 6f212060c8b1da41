' Shows a modal list of tickets for the cashier's company and a given tax code, then writes the
' chosen ticket's code into one cell of an array owned by the caller. showMe stores the caller's
' array, cell position, tax code and cashier in fields before opening the dialog, because the Load
' handler reads them to build the list query. OK, or a double-click while OK is enabled, writes
' the selected code to V(row, col). Cancel closes the form without writing anything.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBtoSQL
Friend Class frmTicketList
	Inherits System.Windows.Forms.Form
	
	Private V As GUI.GXArray
	Private row As Short
	Private col As Short
	Private TaxCode As New GBasic.GBString
    Private MyForm As New GUI.GForm
    Private Cashier As GData.GCashier

#Region "Form_Management"
	
	Private Enum ELabel
		ETitle = 0
	End Enum
	
	'================================================================================
	' Lancement de la liste => Retour du code sélectionné par V(row,col)
	'================================================================================
    Public Sub showMe(ByVal pCashier As GData.GCashier, ByRef pV_Renamed As GUI.GXArray, ByRef prow As Short, ByRef pcol As Short, ByRef pTaxCode As GBasic.GBString)
        V = pV_Renamed
        row = prow
        col = pcol
        TaxCode = pTaxCode
        Cashier = pCashier
		Me.ShowDialog()
		
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        'Retour du Code Sélectionné par le caissier
        If ListTicket.SelectedIndex >= 0 Then
            Dim tItem As GBasic.GItem
            tItem = CType(ListTicket.SelectedItem, GBasic.GItem)
            ' With no selection, V is left untouched and the form just closes, the same result as
            ' Cancel.
            V.Value(row, col) = tItem.Code
        End If
		Me.Close()
	End Sub

    Private Sub frmTicketList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        MyForm.Frm = Me
        MyForm.CenterScreen()
        LoadMessage()
        LoadList()
        UpdateContext()

        ' Fixing the minimum size to the loaded size lets the user enlarge the dialog but never
        ' shrink it.
        Me.MinimumSize = Me.Size
    End Sub
	
	Private Sub LoadMessage()
        Me.Text = GGlobal.MMessage.FindMessage(2, 0)
        cmdOK.Text = GUI.GUIGlobal.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
        cmdCancel.Text = GUI.GUIGlobal.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)
	End Sub
	
	Private Sub frmTicketList_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
		MyForm = Nothing
	End Sub

#End Region
	
    Private Sub LoadList()
        ' The query joins Ticket to ParamTicket on company, code and minimum unit. DISTINCT
        ' collapses rows whose selected values are identical, so a ticket with several matching
        ' parameter rows appears once.
        Dim req As String = "SELECT DISTINCT LTRIM(rtrim(T.Code)) AS TCode,T.CompanyCode, T.MinUnit,T.MaxUnit,LTRIM(rtrim(T.Label)) AS TLabel"
        req = req & " FROM Ticket AS T, ParamTicket AS PT"
        req = req & " WHERE T.CompanyCode " & Cashier.CompanyCode.VBtoSQLEgal
        req = req & " AND T.CompanyCode=PT.CompanyCode AND T.Code=PT.Ticket_Code"
        req = req & " AND T.MinUnit=PT.Ticket_MinUnit AND PT.TaxCode " & TaxCode.VBtoSQLEgal

        Dim tList As New GBasic.GItemList(True, True)
        ' The list created above is replaced by the one this call returns.
        tList = GData.GTicket.MakeItemList(True, False, req, "TCode", "CompanyCode", "TLabel", "MinUnit", "MaxUnit")

        Dim tItem As GBasic.GItem
        For Each tItem In tList
            ListTicket.Items.Add(tItem)
        Next

    End Sub

    Private Sub UpdateContext()
        ' The list starts with no selection, so OK starts disabled.
        cmdOK.Enabled = Not (ListTicket.SelectedIndex = -1)
    End Sub

    Private Sub ListTicket_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListTicket.SelectedIndexChanged
        UpdateContext()
    End Sub

    Private Sub ListTicket_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListTicket.DoubleClick
        ' Double-click only confirms once an item is selected, reusing the OK path.
        If Me.cmdOK.Enabled = True Then
            cmdOK_Click(cmdOK, New System.EventArgs)
        End If
    End Sub

End Class
