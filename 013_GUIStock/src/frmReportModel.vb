' Load fills the captions from GU.Translator and the two fields from the report given to the
' constructor. UpdateContext reruns on every text change and enables OK only while both trimmed
' fields have text. OK looks up the trimmed code with a separate GReport in the current company
' and the report's type. It writes the trimmed values into the caller's report only when that
' lookup finds nothing.
Option Strict Off
Option Explicit On

''' <summary>
''' Asks the code and label under which a report is saved as a model. OK puts them on the report
''' and closes with DialogResult OK, unless a model of that type already has the code.
''' </summary>
Friend Class frmReportModel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This is the caller's report object. Only an accepted OK changes it, and Cancel leaves it
    ''' untouched.
    ''' </summary>
    Private report As GStock.GReport

    Friend WithEvents lblCode As New System.Windows.Forms.Label
    Friend WithEvents mskCode As New System.Windows.Forms.TextBox
    Friend WithEvents lblLabel As New System.Windows.Forms.Label
    Friend WithEvents txtLabel As New System.Windows.Forms.TextBox
    Friend WithEvents cmdOK As New System.Windows.Forms.Button
    Friend WithEvents cmdCancel As New System.Windows.Forms.Button

    Public Sub New(ByVal report As GStock.GReport)
        MyBase.New()
        Me.report = report
        lblCode.SetBounds(12, 15, 90, 20)
        mskCode.SetBounds(105, 12, 100, 23)
        ' The code field accepts at most ten characters and the label field at most fifty.
        mskCode.MaxLength = 10
        lblLabel.SetBounds(12, 47, 90, 20)
        txtLabel.SetBounds(105, 44, 260, 23)
        txtLabel.MaxLength = 50
        cmdOK.SetBounds(105, 82, 101, 30)
        cmdCancel.SetBounds(230, 82, 101, 30)
        cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Controls.AddRange(New System.Windows.Forms.Control() {lblCode, mskCode, lblLabel, txtLabel, cmdOK, cmdCancel})
        AcceptButton = cmdOK
        CancelButton = cmdCancel
        ClientSize = New System.Drawing.Size(380, 124)
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ' CenterParent places the dialog over the form that opens it.
        StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    End Sub

    Private Sub frmReportModel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With GU.Translator
            Me.Text = UI.GetFormTitle(GDeclaration.EObjectType.EReportModel, "")
            lblCode.Text = .GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECode)
            lblLabel.Text = .GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ELabel)
            cmdOK.Text = .GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
            cmdCancel.Text = .GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)
        End With
        mskCode.Text = report.Code.Value
        txtLabel.Text = report.Label.Value
        ' UpdateContext runs once at load, so a report with a blank code or label opens with OK
        ' disabled.
        UpdateContext()
    End Sub

    Private Sub UpdateContext()
        Dim valid As Boolean = GU.IsFieldValid(Trim(mskCode.Text) <> "", lblCode)
        ' And, unlike AndAlso, calls IsFieldValid for the label even when the code is already
        ' invalid.
        valid = valid And GU.IsFieldValid(Trim(txtLabel.Text) <> "", lblLabel)
        cmdOK.Enabled = valid
    End Sub

    Private Sub Field_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskCode.TextChanged, txtLabel.TextChanged
        UpdateContext()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' This scratch report is used only for the duplicate lookup and is then discarded.
        Dim existing As New GStock.GReport
        ' A code already used by a model of the same type keeps the dialog open on the code.
        If existing.Find(UI.Company.Code, report.Type, New GBasic.GBString(Trim(mskCode.Text))) Then
            mskCode.Focus()
            Return
        End If
        ' The same trimmed text the lookup used is stored, so "  R1 " is saved as "R1".
        report.Code.Value = Trim(mskCode.Text)
        report.Label.Value = Trim(txtLabel.Text)
        ' DialogResult is set before Close so that ShowDialog returns OK to the caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
