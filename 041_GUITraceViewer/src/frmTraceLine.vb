' Shows one row of a trace-line table in a dialog: header labels, the full text, and an XML tab
' that a web browser control renders from a temporary file. The caller sets dataSource and row
' before the form loads. Load sets the captions, then calls LoadTrace, which Next and Previous
' call again after moving row. The same temporary file is reused for every row and deleted on
' close.
Imports System.IO

Public Class frmTraceLine

    Public dataSource As TraceDataSet.TraceLineDataTable
    ''' <summary>
    ''' Zero-based index into dataSource, which LoadTrace reads directly, so it must be a valid row
    ''' before load.
    ''' </summary>
    Public row As Integer = 0
    ''' <summary>
    ''' The random name is fixed once per form, so each navigation overwrites the same file.
    ''' </summary>
    Dim tmpFilePath As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.IO.Path.GetRandomFileName() & ".xml")

    Private Sub frmTraceLine_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadMessage()
        LoadTrace()
    End Sub

    Private Function GetTitle(ByVal text As String) As String
        ' For "Start" & vbCr & "x" this returns "Start"; with no carriage return, or one at
        ' position 0, the whole text is returned.
        Dim index = text.IndexOf(vbCr)
        If index > 0 Then
            Return text.Substring(0, index)
        Else
            Return text
        End If
    End Function

    Private Function GetXmlData(ByVal text As String) As String
        'xml document start with the first char = "<"
        If (text.StartsWith("<")) Then
            Return text
        End If

        'else, seach the first "<" in the middle of the document
        Dim Index As Integer = text.IndexOf(vbCrLf & "<")
        If Index >= 0 Then
            ' Skips the CRLF: for "info" & vbCrLf & "<a/>", Index is 4 and Substring(6) gives
            ' "<a/>".
            Return text.Substring(Index + 2)
        End If

        'if nothing discard the trace lines above
        Return text
    End Function

    Private Sub LoadTrace()
        Text = String.Format("Trace line detail  ({0}/{1})", row + 1, dataSource.Rows.Count)
        Dim trace = dataSource(row)

        lblTitleValue.Text = GetTitle(trace.ShortText)
        lblLevelValue.Text = trace.Level.ToString.ToUpper
        lblDateValue.Text = trace.Time.ToString("dd/MM/yyyy HH:mm:ss.fff")
        txtTextValue.Text = trace.FullText

        LoadWebBrowser(GetXmlData(trace.FullText))

        Dim TraceValue As String
        TraceValue = trace.Level

        ' Level holds a single letter, so each case compares it with the first letter of an enum
        ' name.
        Select Case TraceValue

            Case GBasicCS.TraceLevel.ERR.ToString.Substring(0, 1)
                lblLevelValue.ForeColor = Color.Red

            Case GBasicCS.TraceLevel.DBG.ToString.Substring(0, 1)
                lblLevelValue.ForeColor = Color.Blue

            Case Else
                lblLevelValue.ForeColor = SystemColors.ControlText

        End Select

        ' Replaces that letter with the first enum name starting with it.
        For Each name As String In [Enum].GetNames(GetType(GBasicCS.TraceLevel))

            If trace.Level = name.Substring(0, 1) Then
                lblLevelValue.Text = name.ToUpper
                Exit For
            End If

        Next

        trace = Nothing
        UpdateContext()

    End Sub

    Private Sub LoadMessage()
        lblLevel.Text = "Level:"
        lblDate.Text = "Date:"
        cmdClose.Text = "Close"
        cmdNext.Text = "Next"
        cmdPrevious.Text = "Previous"

        TabPage1.Text = "Text viewer"
        TabPage2.Text = "XML viewer"
    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        row += 1
        LoadTrace()
    End Sub

    Private Sub cmdPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click
        row -= 1
        LoadTrace()
    End Sub

    Private Sub UpdateContext()
        cmdPrevious.Enabled = (row > 0)
        ' Buttons are disabled at both ends, which keeps row within 0 to Count - 1.
        cmdNext.Enabled = (row < dataSource.Rows.Count - 1)
    End Sub

    Private Sub LoadWebBrowser(ByVal text As String)
        File.WriteAllText(tmpFilePath, text)
        WebBrowser1.Navigate(tmpFilePath)
    End Sub

    Private Sub frmTraceLine_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            If IO.File.Exists(tmpFilePath) Then
                IO.File.Delete(tmpFilePath)
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
