Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports GUITraceViewer

''' <summary>
''' The caller's part of the trace line viewer: reads a trace file written by GBasicCS.GTrace (its
''' lines read "dd/MM/yyyy HH:mm:ss.fff L text"; a text over several lines goes on until the next
''' dated line) into a TraceDataSet, then shows its first line in frmTraceLine.
''' Usage: TraceViewerExample.exe [trace file] (default: this program's own trace, written first).
''' </summary>
Public Module Program
    Private ReadOnly LineStart As New Regex("^(\d{2}/\d{2}/\d{4} \d{2}:\d{2}:\d{2}\.\d{3}) (\w) (.*)$")

    <STAThread()>
    Public Sub Main(ByVal args As String())
        Dim fileName As String
        If args.Length > 0 Then
            fileName = args(0)
        Else
            Dim trace As GBasicCS.GTrace = GBasicCS.GTrace.GetTrace()
            trace.Print(GBasicCS.TraceLevel.INF, "Trace viewer example started")
            trace.Print(GBasicCS.TraceLevel.ERR, "Order refused" & vbCrLf & "<order id=""12""><state>refused</state></order>")
            fileName = trace.TraceFilename
        End If
        Dim lines As TraceDataSet.TraceLineDataTable = ReadTraceFile(fileName)
        If lines.Rows.Count = 0 Then
            MessageBox.Show("No trace line in " & fileName)
            Return
        End If
        Application.EnableVisualStyles()
        Dim form As New frmTraceLine()
        form.dataSource = lines
        form.row = 0
        Application.Run(form)
    End Sub

    ''' <summary>One TraceLine row per traced text, numbered from 1 in file order.</summary>
    Public Function ReadTraceFile(ByVal fileName As String) As TraceDataSet.TraceLineDataTable
        Dim table As TraceDataSet.TraceLineDataTable = New TraceDataSet().TraceLine
        Dim current As TraceDataSet.TraceLineRow = Nothing
        For Each line As String In File.ReadAllLines(fileName)
            Dim m As Match = LineStart.Match(line)
            If m.Success Then
                current = table.AddTraceLineRow(DateTime.ParseExact(m.Groups(1).Value, "dd/MM/yyyy HH:mm:ss.fff", CultureInfo.InvariantCulture),
                                                m.Groups(2).Value, m.Groups(3).Value, table.Rows.Count + 1, m.Groups(3).Value)
            ElseIf current IsNot Nothing Then
                current.ShortText &= vbCrLf & line
                current.FullText &= vbCrLf & line
            End If
        Next
        Return table
    End Function
End Module
