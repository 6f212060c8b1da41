Imports GUIGExport

Partial Public Class GUIGExportTests
    ''' <summary>
    ''' The exports' list: Add gives a new row to type in (the grid's own new row ended the program
    ''' under Mono); Save with the caret still in the row typed saves it, and a change typed after.
    ''' </summary>
    <Fact>
    Public Sub List_AddsARow_AndSavesTheRowBeingEdited()
        Using main As FormHost = Login()
            Dim exports As Form = OpenList(main, Function(m) m.mnuExport)
            main.Invoke(Sub()
                            Click(exports, "&Ajouter")
                            Dim row As DataGridViewRow = Grid(exports).CurrentRow
                            For Each cell As String() In {New String() {"Batch_Code", "MANUAL"}, New String() {"Code", "TEST"}, New String() {"Label", "Devises"}, New String() {"FileName", "currencies.txt"}}
                                row.Cells(cell(0)).Value = cell(1)
                            Next
                            Click(exports, "Enregistrer")
                        End Sub)
            main.Invoke(Sub()
                            Dim g As DataGridView = Grid(exports)
                            g.Focus()
                            g.CurrentCell = g.Rows.Cast(Of DataGridViewRow)().First(Function(r) Convert.ToString(r.Cells("Code").Value).Trim() = "TEST").Cells("Label")
                        End Sub)
            ' Typed in the cell, as a user does, then saved with the caret still in it.
            Keyboard.TypeInto(main, "monnaies", exports)
            main.Invoke(Sub() Click(exports, "Enregistrer"))
        End Using
        Assert.Equal("monnaies|currencies.txt", StockData.Scalar("GData", "SELECT Label || '|' || FileName FROM Export WHERE CompanyCode='1' AND Code='TEST'"))
    End Sub
End Class
