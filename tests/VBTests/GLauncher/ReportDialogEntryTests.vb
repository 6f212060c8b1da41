''' <summary>GLauncher GUIIxnorel criteria ERCPriceGroup: the criterion's editor lists the company's price groups; the one picked is the criterion's value.</summary>
<Collection("GData")>
Public Class ReportDialogEntryTests

    <Fact>
    Public Sub Criteria_ThePriceGroupPickedIsTheValue()
        ' Deleting first lets a row left by an earlier failed run not block the insert; GLA gives
        ' the picker a second group besides GLB.
        StateData.Execute("GData", "DELETE FROM PriceGroup WHERE CompanyCode='1' AND Code IN ('GLA', 'GLB')",
                          "INSERT INTO PriceGroup (CompanyCode, Code, Label) VALUES ('1', 'GLA', 'Public'), ('1', 'GLB', 'Groupes')")
        Try
            LibraryLauncher.Start("GUIIxnorel", "criteria", "ERCPriceGroup")
            Dim f As GUIIxnorel.frmCriteria = ContractLauncher.WaitForm(Of GUIIxnorel.frmCriteria)()
            ' Controls are used through Invoke, on the thread that created the form.
            f.Invoke(Sub()
                         Dim view As DevExpress.XtraGrid.Views.Grid.GridView = CType(f.GridToSelect.MainView, DevExpress.XtraGrid.Views.Grid.GridView)
                         For row As Integer = 0 To view.RowCount - 1
                             ' The row is found by its Code cell rather than by position in the
                             ' grid.
                             If CStr(view.GetRowCellValue(row, "Code")) = "GLB" Then view.SelectRow(row)
                         Next
                         ' cmdAdd takes the rows selected just before it, so it must come after
                         ' the loop.
                         f.cmdAdd.PerformClick()
                     End Sub)
            ContractLauncher.Click(f, f.cmdOK)
            Assert.EndsWith(" = GLB", MessageBoxes.Answer("OK"))
            LibraryLauncher.WaitEnded()
        Finally
            ' Both groups are removed even when an assertion fails.
            StateData.Execute("GData", "DELETE FROM PriceGroup WHERE CompanyCode='1' AND Code IN ('GLA', 'GLB')")
        End Try
    End Sub
End Class
