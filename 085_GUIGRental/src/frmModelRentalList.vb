' Lists the company's rental-book models and hands the chosen one on. Open and Print fill an
' mdiRentalBook, store it in GGlobal.FormToShow with ShowAction EShowMdi, and close the list so
' the caller can show it. Delete asks for confirmation, deletes the Report row through GUIReport
' and rebuilds the list. E gives message numbers by position, so its order must match the message
' domain.
Option Strict Off
Option Explicit On

''' <summary>
''' The rental-book models of the company (table Report, type ERTRentalBook): Open shows the chosen
''' model in an mdiRentalBook, Print shows it and prints the rental book at once, Delete removes it.
''' Shown by GGlobal.ShowForm, which then shows GGlobal.FormToShow.
''' </summary>
Friend Class frmModelRentalList
    Inherits System.Windows.Forms.Form

    ''' <summary>Message numbers of domain EUIDDRentalBookList, in this order.</summary>
    Private Enum E
        ETitle
        EcolCode
        EcolLabel
        EcmdOpen
        EcmdPrint
        EcmdDelete
        EcmdClose
    End Enum

    Friend ReadOnly List As New ListView
    Friend WithEvents cmdOpen As New Button
    Friend WithEvents cmdPrint As New Button
    Friend WithEvents cmdDelete As New Button
    Friend WithEvents cmdClose As New Button

    Public Sub New()
        MyBase.New()
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Drawing.Size(480, 320)
        List.View = View.Details
        List.FullRowSelect = True
        ' With one selected row, that row is the model every button acts on. HideSelection False
        ' keeps the row highlighted after a button takes focus.
        List.MultiSelect = False
        List.HideSelection = False
        List.SetBounds(8, 8, 464, 270)
        Dim x As Integer = 8
        ' The buttons are placed left to right, 118 pixels apart, at x = 8, 126, 244 and 362.
        For Each b As Button In New Button() {cmdOpen, cmdPrint, cmdDelete, cmdClose}
            b.SetBounds(x, 288, 110, 24)
            x += 118
        Next
        Controls.AddRange(New Control() {List, cmdOpen, cmdPrint, cmdDelete, cmdClose})
        CancelButton = cmdClose
    End Sub

    Private Function Msg(ByVal Code As E) As String
        Return GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalBookList, Code)
    End Function

    Private Sub frmModelRentalList_Load(ByVal sender As Object, ByVal args As EventArgs) Handles MyBase.Load
        Text = Msg(E.ETitle)
        cmdOpen.Text = Msg(E.EcmdOpen)
        cmdPrint.Text = Msg(E.EcmdPrint)
        cmdDelete.Text = Msg(E.EcmdDelete)
        cmdClose.Text = Msg(E.EcmdClose)
        List.Columns.Add(Msg(E.EcolCode), 100)
        List.Columns.Add(Msg(E.EcolLabel), 340)
        LoadList()
    End Sub

    Friend Sub LoadList()
        Dim Result As GBasic.GMDBResultSet = Nothing
        Dim Sql As String
        Dim nbr As Integer
        List.Items.Clear()
        ' The company code is appended through VBtoSQLEgal, the RType filter keeps rental-book
        ' models only, and ORDER BY Code keeps the rows sorted by code.
        Sql = "SELECT Code,Label FROM Report WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
        Sql = Sql & " AND RType=" & GDeclaration.EReportType.ERTRentalBook & " ORDER BY Code"
        ' If the query fails, the error is shown and the list stays cleared, with the buttons left
        ' in their previous state.
        If Not DrariRiaGRentGlobal_definst.GRent.ExecuteQueryWithResult(Sql, Result, nbr) Then
            GUI.GErrorMessage.Display(DrariRiaGRentGlobal_definst.GRent.Error)
            Exit Sub
        End If
        Do While Not Result.EOF
            ' Appending "" before Trim turns a null column into an empty cell.
            List.Items.Add(New ListViewItem(New String() {Trim(Result.rdoColumns("Code").Value & ""), Trim(Result.rdoColumns("Label").Value & "")}))
            Result.MoveNext()
        Loop
        ' The first row is preselected so the buttons act on it at once. With no rows, all three
        ' action buttons are disabled.
        If List.Items.Count > 0 Then List.Items(0).Selected = True
        cmdOpen.Enabled = List.Items.Count > 0
        cmdPrint.Enabled = cmdOpen.Enabled
        cmdDelete.Enabled = cmdOpen.Enabled
    End Sub

    ''' <summary>The chosen model's window, shown by GGlobal.ShowForm once this list closes.</summary>
    Private Sub OpenModel(ByVal Display As Boolean)
        If List.SelectedItems.Count = 0 Then Exit Sub
        Dim MDI As New mdiRentalBook
        MDI.create = False
        MDI.Display = Display
        ' RCode and RLabel come from the selected row's two columns, code and label. create False
        ' marks an existing model rather than a new one.
        MDI.RCode.Value = List.SelectedItems(0).Text
        MDI.RLabel = List.SelectedItems(0).SubItems(1).Text
        GGlobal.FormToShow = MDI
        GGlobal.ShowAction = GGlobal.EShowAction.EShowMdi
        Close()
    End Sub

    Private Sub cmdOpen_Click(ByVal sender As Object, ByVal args As EventArgs) Handles cmdOpen.Click
        OpenModel(False)
    End Sub

    Private Sub cmdPrint_Click(ByVal sender As Object, ByVal args As EventArgs) Handles cmdPrint.Click
        OpenModel(True)
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal args As EventArgs) Handles cmdDelete.Click
        If List.SelectedItems.Count = 0 Then Exit Sub
        If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.EDeleteConfirm) <> MsgBoxResult.Yes Then Exit Sub
        Dim Report As New GUIReport
        ' The delete key is company, type and code, the same three values the list query filters
        ' on.
        Report.CompanyCode.Value = GGlobal.UI.Company.Code.Value
        Report.RType = GDeclaration.EReportType.ERTRentalBook
        Report.Code.Value = List.SelectedItems(0).Text
        ' The error shown comes from GD. The list is reloaded whether or not the delete succeeded.
        If Not Report.Delete(True) Then GUI.GErrorMessage.Display(GDataGDGlobal_definst.GD.Error)
        LoadList()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal args As EventArgs) Handles cmdClose.Click
        Close()
    End Sub
End Class
