' Prints two lines through GTrace, an informational one and an error whose text puts an XML body
' after a line break, then reads the file back with the example program's reader into a trace line
' table. It opens frmTraceLine on that table at row 0 inside a FormHost. Every read and click goes
' through host.Invoke so it runs on the form's thread, and the test steps from the first row to
' the last.
Imports System.IO
Imports GUITraceViewer

''' <summary>The trace line viewer on a trace file written by GBasicCS's GTrace, read as the example reads it.</summary>
Public Class FrmTraceLineTests

    <Fact>
    Public Sub TraceLines_AreShownOneByOne_WithTheirLevelAndXml()
        Dim trace As New GBasicCS.GTrace(GBasicCS.TraceSourceEnum.GInvoicing)
        ' Without this, lines from earlier runs would stay in the file and the row count of 2
        ' would fail.
        trace.DeleteTraceFile()
        trace.Print(GBasicCS.TraceLevel.Info, "Invoice 12 printed")
        ' As the checks on the second row show, the part before vbCrLf becomes the title and the
        ' XML after it lands in the text box.
        trace.Print(GBasicCS.TraceLevel.TL_ERR, "Invoice 13 refused" & vbCrLf & "<invoice id=""13""><state>refused</state></invoice>")
        Dim lines As TraceDataSet.TraceLineDataTable = TraceViewerExample.Program.ReadTraceFile(trace.TraceFilename)
        Assert.Equal(2, lines.Rows.Count)

        Using host As New FormHost(Function() New frmTraceLine() With {.dataSource = lines, .row = 0})
            Dim form As frmTraceLine = CType(host.Form, frmTraceLine)
            Assert.Equal("Trace line detail  (1/2)", host.Invoke(Function() form.Text))
            Assert.Equal("INF", host.Invoke(Function() form.lblLevelValue.Text))
            Assert.False(host.Invoke(Function() form.cmdPrevious.Enabled))

            host.Invoke(Sub() form.cmdNext.PerformClick())
            Assert.Equal("Trace line detail  (2/2)", host.Invoke(Function() form.Text))
            ' The one-letter level of the file is shown by its name, in red for an error.
            Assert.Equal("ERR", host.Invoke(Function() form.lblLevelValue.Text))
            Assert.Equal(System.Drawing.Color.Red, host.Invoke(Function() form.lblLevelValue.ForeColor))
            Assert.Equal("Invoice 13 refused", host.Invoke(Function() form.lblTitleValue.Text))
            Assert.Contains("<state>refused</state>", host.Invoke(Function() form.txtTextValue.Text))
            Assert.False(host.Invoke(Function() form.cmdNext.Enabled))
        End Using
    End Sub

End Class
