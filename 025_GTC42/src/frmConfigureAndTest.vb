Imports GDevice.GDeclaration

''' <summary>
''' The terminal's test window (ConfigureAndTest): each button runs one of the driver ObjTc's
''' commands on the terminal; the box gives the text to write or show (two lines) and receives the
''' track read or the code typed; the last line tells the result, or the error the driver recorded.
''' Its texts are the messages of domain EConfigTest.
''' </summary>
Friend Class frmConfigureAndTest
    Inherits Form

    Private Enum ELabel
        ETitle
        ERead
        EWrite
        EEject
        EDisplay
        EInput
        EClose
        EOk
        EFailed
    End Enum

    Friend ObjTc As GGTC42
    Friend WithEvents txtData As New TextBox With {.Multiline = True, .Dock = DockStyle.Fill}
    Friend WithEvents cmdRead As New Button
    Friend WithEvents cmdWrite As New Button
    Friend WithEvents cmdEject As New Button
    Friend WithEvents cmdDisplay As New Button
    Friend WithEvents cmdInput As New Button
    Friend WithEvents cmdClose As New Button
    Friend lblResult As New Label With {.Dock = DockStyle.Bottom, .AutoSize = False, .Height = 40}

    Public Sub New()
        Width = 520
        Height = 260
        FormBorderStyle = FormBorderStyle.FixedDialog
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Right, .Width = 130, .FlowDirection = FlowDirection.TopDown}
        For Each b As Button In New Button() {cmdRead, cmdWrite, cmdEject, cmdDisplay, cmdInput, cmdClose}
            b.Width = 120
            buttons.Controls.Add(b)
        Next
        Controls.Add(txtData)
        Controls.Add(buttons)
        Controls.Add(lblResult)
        CancelButton = cmdClose
    End Sub

    Private Function Msg(ByVal Code As ELabel) As String
        Return MMessage.FindMessage(EGTC42Domain.EConfigTest, Code)
    End Function

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Text = Msg(ELabel.ETitle)
        cmdRead.Text = Msg(ELabel.ERead)
        cmdWrite.Text = Msg(ELabel.EWrite)
        cmdEject.Text = Msg(ELabel.EEject)
        cmdDisplay.Text = Msg(ELabel.EDisplay)
        cmdInput.Text = Msg(ELabel.EInput)
        cmdClose.Text = Msg(ELabel.EClose)
    End Sub

    ''' <summary>Shows whether the command succeeded, else the error the driver recorded.</summary>
    Private Sub ShowResult(ByVal Ok As Boolean)
        If Ok Then
            lblResult.Text = Msg(ELabel.EOk)
        Else
            lblResult.Text = Msg(ELabel.EFailed) & " " & GDeviceGDevGlobal_definst.GDev.Error.ToString()
        End If
    End Sub

    ''' <summary>The box's lines, the terminal's two display lines.</summary>
    Private Function Lines() As Collection
        Lines = New Collection
        For Each s As String In txtData.Lines
            If Lines.Count < 2 Then Lines.Add(s)
        Next
    End Function

    Private Sub cmdRead_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdRead.Click
        Dim data As String = "", serial As String = ""
        Dim ok As Boolean = ObjTc.InsertCard(EPaperSource.EReader)
        If ok Then ok = ObjTc.ReadCard(EPaperSource.EReader, data, serial, False)
        If ok Then txtData.Text = data
        ShowResult(ok)
    End Sub

    Private Sub cmdWrite_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdWrite.Click
        ShowResult(ObjTc.WriteCard(EPaperSource.EReader, txtData.Text, "", False))
    End Sub

    Private Sub cmdEject_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdEject.Click
        ShowResult(ObjTc.EjectCard(EPaperSource.EReader))
    End Sub

    Private Sub cmdDisplay_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDisplay.Click
        ShowResult(ObjTc.DisplayReader(Lines()))
    End Sub

    Private Sub cmdInput_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdInput.Click
        Dim code As String = ""
        Dim ok As Boolean = ObjTc.InputReader(Lines(), code)
        If ok Then txtData.Text = code
        ShowResult(ok)
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click
        Close()
    End Sub
End Class
