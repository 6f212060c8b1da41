' Load sets the captions and the company list, and resets mContinue. OK looks up the company in
' GData and connects the cashier into the shared UI objects, then checks the dongle, which sets
' mContinue. FormClosed turns mContinue into the DialogResult the caller reads and releases the
' company combo's connection. Cancel, Escape and the window's close box all pass through
' FormClosed, so any path other than a full successful login ends as Cancel.
Option Strict Off
Option Explicit On

''' <summary>
''' Login dialog of the stock program: company, user code and password checked by GData, then the
''' dongle for a company that has one. DialogResult is OK only when every check passed.
''' </summary>
Friend Class frmConnect
    Inherits System.Windows.Forms.Form

    ''' <summary>Message numbers of the captions in group EfrmConnect.</summary>
    Private Enum EfrmConnect
        ''' <summary>
        ''' GetMessage passes each value to FindMessage as a Short, so changing a value changes
        ''' which caption that control shows.
        ''' </summary>
        ETitle = 0
        ELOK = 1
        ELCancel = 2
        ELlblPassword = 3
        ELlblUserCode = 4
        ELfraUser = 5
        ElblCompany = 6
    End Enum

    ''' <summary>
    ''' This is the single source of the dialog's result. It is set False on every Load and becomes
    ''' True only in cmdOK after a successful connection, and the dongle check can turn it False
    ''' again.
    ''' </summary>
    Private mContinue As Boolean

    Friend WithEvents lblCompany As New System.Windows.Forms.Label
    Friend WithEvents GcmbCompany As New GXCombo.GCombo
    Friend WithEvents fraUser As New System.Windows.Forms.GroupBox
    Friend WithEvents lblUserCode As New System.Windows.Forms.Label
    Friend WithEvents mskUserCode As New GXMask.GMask
    Friend WithEvents lblPassword As New System.Windows.Forms.Label
    Friend WithEvents mskPassword As New GXMask.GMask
    Friend WithEvents cmdOK As New System.Windows.Forms.Button
    Friend WithEvents cmdCancel As New System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        lblCompany.SetBounds(10, 17, 110, 24)
        GcmbCompany.SetBounds(121, 12, 236, 28)
        fraUser.SetBounds(7, 55, 350, 106)
        lblUserCode.SetBounds(12, 29, 95, 16)
        mskUserCode.SetBounds(115, 25, 61, 23)
        ' Typed user codes are limited to ten characters.
        mskUserCode.MaxLength = 10
        lblPassword.SetBounds(12, 73, 95, 16)
        mskPassword.SetBounds(115, 69, 179, 23)
        mskPassword.PasswordChar = "*"
        fraUser.Controls.AddRange(New System.Windows.Forms.Control() {lblUserCode, mskUserCode, lblPassword, mskPassword})
        cmdOK.SetBounds(48, 173, 101, 34)
        cmdCancel.SetBounds(215, 174, 101, 34)
        ' FormClosed overwrites DialogResult afterwards, so this value only closes the dialog. The
        ' final result still comes from mContinue.
        cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Controls.AddRange(New System.Windows.Forms.Control() {lblCompany, GcmbCompany, fraUser, cmdOK, cmdCancel})
        ' Enter triggers cmdOK and Escape triggers cmdCancel.
        AcceptButton = cmdOK
        CancelButton = cmdCancel
        ClientSize = New System.Drawing.Size(364, 214)
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    End Sub

    Private Sub frmConnect_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mContinue = False
        Me.Text = GGPLApplication_definst.GetApplicationTitle(GPLApplication.ApplicationEnum.GuiStock)
        Me.Icon = GGPLApplication_definst.GetApplicationIcon(GPLApplication.ApplicationEnum.GuiStock)
        cmdOK.Text = GetMessage(EfrmConnect.ELOK)
        cmdCancel.Text = GetMessage(EfrmConnect.ELCancel)
        fraUser.Text = GetMessage(EfrmConnect.ELfraUser)
        lblUserCode.Text = GetMessage(EfrmConnect.ELlblUserCode)
        lblPassword.Text = GetMessage(EfrmConnect.ELlblPassword)
        lblCompany.Text = GetMessage(EfrmConnect.ElblCompany)

        GcmbCompany.DSN = GD.DSN
        ' CCode, the bound value, is trimmed, but CodeLabel uses the raw Code. A Code of "01 "
        ' with Name "Main" gives CCode "01" and CodeLabel "01  Main".
        GcmbCompany.SQL = "SELECT ltrim(rtrim(Code)) as CCode,Code+' '+Name As CodeLabel FROM Company ORDER BY Code,Name"
        GcmbCompany.BoundColumn = "CCode"
        GcmbCompany.ListField = "CodeLabel"
        ' The only company is preselected and locked.
        If GD.NumberOfCompany = 1 Then
            ' The combo is set to GD.CompanyCode, and GEnabled False keeps the user from changing
            ' it.
            GcmbCompany.BoundText = GD.CompanyCode.Value
            GcmbCompany.GEnabled = False
        End If
    End Sub

    Private Function GetMessage(ByVal code As EfrmConnect) As String
        ' CShort turns the enum into its number, so ELOK asks for message 1 of the EfrmConnect
        ' group.
        Return MMessage.FindMessage(GDeclaration.EGUIStockDomain.EfrmConnect, CShort(code))
    End Function

    ''' <summary>
    ''' Finds the company, connects the cashier (filling UI.Cashier and UI.CashDesk), then asks the
    ''' dongle unless the company has none or the cashier is an administrator. A failed connection
    ''' shows the error and leaves the dialog open.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' The password text is passed as typed, without trimming.
        Dim password As New GBasic.GBString(mskPassword.Text)
        Dim connected As Boolean

        ' The typed codes go into the shared UI objects before any lookup, so a failed attempt
        ' leaves them holding these values.
        UI.Company.Code.Value = GcmbCompany.BoundText
        UI.Cashier.Code.Value = mskUserCode.Text
        connected = GD.FindCompany(UI.Company.Code, UI.Company)
        ' GD.Connect runs only after FindCompany succeeds. Either failure reaches the error
        ' display with GB.Error.
        If connected Then connected = GD.Connect(UI.Company.Code, UI.Cashier.Code, password, True, UI.Cashier, UI.CashDesk)

        If connected Then
            mContinue = True
            ' Administrators and companies without a dongle skip the check, and mContinue stays
            ' True.
            If UI.Company.WithDongle.Value And Not UI.Cashier.IsAdmin Then
                ' The company code must read as a Short for the dongle check, so "12" becomes 12.
                mContinue = GB.Dongle.CheckDongleMsgBox(CType(UI.Company.Code.Value, Short), False, 0)
            End If
            ' The dialog closes whether or not the dongle passed. A failed check leaves mContinue
            ' False, so the caller gets Cancel.
            Me.Close()
        Else
            ' The dialog stays open so the user can correct the entry and retry.
            GUI.GErrorMessage.Display(GB.Error, False, "")
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub frmConnect_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' This runs for every way of closing, so it is the only place the final result is decided.
        Me.DialogResult = If(mContinue, System.Windows.Forms.DialogResult.OK, System.Windows.Forms.DialogResult.Cancel)
        GcmbCompany.GConnectClose()
    End Sub
End Class
