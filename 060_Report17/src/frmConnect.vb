''' <summary>
''' Login dialog that picks a company and checks the user's credentials. On load, the company combo
''' is filled from the Company table. On OK, the chosen code and the typed user code and password go
''' to GD.FindCompany and then GD.Connect. A successful connect sets mContinue and closes the form,
''' and the Closed handler turns that flag into DialogResult OK. Any other way of closing gives
''' Cancel. With exactly one company, the combo is preset and disabled, and focus starts on the user
''' code.
''' </summary>
Friend Class frmConnect
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Reset on Load and set only after Connect succeeds. The Closed handler reads it to pick the
    ''' DialogResult.
    ''' </summary>
    Private mContinue As Boolean

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub CmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim zUserCode As New GBasic.GBString
        Dim zPassword As New GBasic.GBString
        Dim zMessage As New GUI.GMessageBox
        Dim CashDesk As New GData.GCashDesk

        ' The code must be stored before FindCompany, which looks the company up by it.
        GGlobal.UI.Company.Code.Value = GcmbCompany.Text

        zUserCode.Value = mskUserCode.Text
        zPassword.Value = mskPassword.Text

        UpgradeSupport.GDataGDGlobal_definst.GD.FindCompany(GGlobal.UI.Company.Code, GGlobal.UI.Company)
        If UpgradeSupport.GDataGDGlobal_definst.GD.Connect(GGlobal.UI.Company.Code, zUserCode, zPassword, True, GGlobal.UI.Cashier, CashDesk) Then
            mContinue = True
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Me.Close()
        Else
            MsgBox("L'utilisateur et/ou le mot de passe sont incorrects !", MsgBoxStyle.Exclamation, "IXNOREL 7 - Etats spécifiques GALMELIN")
        End If

    End Sub

    Private Sub frmConnect_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' Any error raised by the focus call is ignored, so activation never fails here.
        On Error Resume Next
        If UpgradeSupport.GDataGDGlobal_definst.GD.NumberOfCompany = 1 Then mskUserCode.Focus() Else GcmbCompany.Focus()
    End Sub

    Private Sub frmConnect_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        mContinue = False

        loadGcmbCompany()

    End Sub

    Private Sub frmConnect_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
        If mContinue = True Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If
        ' Runs on every close, whether the login succeeded or was cancelled.
        GcmbCompany.GConnectClose()
    End Sub

    Private Sub loadGcmbCompany()
        Dim SQL As String

        ' The bound value is the trimmed code, while the list shows code and name, such as "01
        ' Main".
        SQL = "SELECT trim(Code) as CCode,Code+' '+Name As CodeLabel"
        SQL = SQL & " FROM Company "
        SQL = SQL & " ORDER BY Code,Name"
        GcmbCompany.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
        GcmbCompany.SQL = SQL
        GcmbCompany.BoundColumn = "CCode"
        GcmbCompany.ListField = "CodeLabel"
        ' A single company is preselected from GD.CompanyCode and locked.
        If UpgradeSupport.GDataGDGlobal_definst.GD.NumberOfCompany = 1 Then
            GcmbCompany.BoundText = UpgradeSupport.GDataGDGlobal_definst.GD.CompanyCode.Value
            GcmbCompany.GEnabled = False
        End If

    End Sub
End Class
