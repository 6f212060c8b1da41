Option Strict Off
Option Explicit On

''' <summary>
''' The code and label of a new rental-book model (mdiRentalBook's Save and Save as). cal is True
''' when the user cancelled; a code already used by a model of the company is refused.
''' </summary>
Friend Class frmNewModel
    Inherits System.Windows.Forms.Form

    ''' <summary>Message numbers of domain EUIADNewModel, in this order.</summary>
    Private Enum E
        ETitle
        ElblCode
        ElblLabel
        EcmdOK
        EcmdCancel
        EmsgExists
    End Enum

    Public Report As GUIReport
    Public RType As GDeclaration.EReportType
    Public RDefaultCode As String
    Public RDefaultLabel As String
    Public cal As Boolean = True

    Friend ReadOnly lblCode As New Label
    Friend ReadOnly lblLabel As New Label
    Friend ReadOnly txtCode As New TextBox
    Friend ReadOnly txtLabel As New TextBox
    Friend WithEvents cmdOK As New Button
    Friend WithEvents cmdCancel As New Button

    Public Sub New()
        MyBase.New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Drawing.Size(360, 110)
        lblCode.SetBounds(8, 12, 100, 20)
        txtCode.SetBounds(112, 8, 80, 20)
        txtCode.MaxLength = 10
        lblLabel.SetBounds(8, 40, 100, 20)
        txtLabel.SetBounds(112, 36, 240, 20)
        txtLabel.MaxLength = 50
        cmdOK.SetBounds(176, 76, 84, 24)
        cmdCancel.SetBounds(268, 76, 84, 24)
        Controls.AddRange(New Control() {lblCode, txtCode, lblLabel, txtLabel, cmdOK, cmdCancel})
        AcceptButton = cmdOK
        CancelButton = cmdCancel
    End Sub

    Private Function Msg(ByVal Code As E) As String
        Return GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIADNewModel, Code)
    End Function

    Private Sub frmNewModel_Load(ByVal sender As Object, ByVal args As EventArgs) Handles MyBase.Load
        Text = Msg(E.ETitle)
        lblCode.Text = Msg(E.ElblCode)
        lblLabel.Text = Msg(E.ElblLabel)
        cmdOK.Text = Msg(E.EcmdOK)
        cmdCancel.Text = Msg(E.EcmdCancel)
        txtCode.Text = Trim(RDefaultCode)
        txtLabel.Text = Trim(RDefaultLabel)
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal args As EventArgs) Handles cmdOK.Click
        Dim Code As New GBasic.GBString
        Code.Value = Trim(txtCode.Text)
        If Code.Value = "" OrElse Trim(txtLabel.Text) = "" Then Exit Sub
        ' A model of that code already exists for the company: the user gives another one.
        If GGlobal.UI.MGUIRental.FindReport(GGlobal.UI.Company.Code, RType, Code, New GUIReport) Then
            MsgBox(Msg(E.EmsgExists), MsgBoxStyle.Exclamation, Text)
            txtCode.Focus()
            Exit Sub
        End If
        Report.CompanyCode.Value = GGlobal.UI.Company.Code.Value
        Report.RType = RType
        Report.Code.Value = Code.Value
        Report.Label.Value = Trim(txtLabel.Text)
        cal = False
        Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal args As EventArgs) Handles cmdCancel.Click
        Close()
    End Sub
End Class
