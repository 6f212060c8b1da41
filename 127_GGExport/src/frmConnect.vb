Option Strict Off
Option Explicit On

''' <summary>
''' The login of the export and import programs: company, cashier code and password, then the
''' dongle for a company that has one, then the program's own step Connected (its engine takes the
''' company and the cashier and opens its database; False with GB.Error when it cannot). DialogResult
''' is OK only when all succeed. Its title and icon are the program's (Program), its texts the
''' messages of the program's domain Domain; the program's own frmConnect gives it these.
''' </summary>
Public Class frmConnect
    Inherits System.Windows.Forms.Form

    ''' <summary>The texts of the window.</summary>
    Private Enum EfrmConnect
        ELOK = 1
        ELCancel = 2
        ELlblPassword = 3
        ELlblUserCode = 4
        ELfraUser = 5
        ElblCompany = 6
    End Enum

    Private ReadOnly mvarPLApplication As GPLApplication.GGPLApplication
    Private ReadOnly mvarProgram As GPLApplication.ApplicationEnum
    Private ReadOnly mvarMessage As GBasic.GMMessage
    Private ReadOnly mvarDomain As Integer
    Private ReadOnly mvarConnected As Func(Of GData.GCompany, GData.GCashier, GData.GCashDesk, Boolean)

    ''' <param name="PLApplication">The program's application object, Program its entry: the title and icon.</param>
    ''' <param name="Connected">The program's step after a granted login.</param>
    Public Sub New(ByVal PLApplication As GPLApplication.GGPLApplication, ByVal Program As GPLApplication.ApplicationEnum, ByVal Message As GBasic.GMMessage, ByVal Domain As Integer, ByVal Connected As Func(Of GData.GCompany, GData.GCashier, GData.GCashDesk, Boolean))
        MyBase.New()
        InitializeComponent()
        mvarPLApplication = PLApplication
        mvarProgram = Program
        mvarMessage = Message
        mvarDomain = Domain
        mvarConnected = Connected
    End Sub

    Private Function Caption(ByVal Id As EfrmConnect) As String
        Return mvarMessage.FindMessage(mvarDomain, Id)
    End Function

    Private Sub frmConnect_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Text = mvarPLApplication.GetApplicationTitle(mvarProgram)
        Me.Icon = mvarPLApplication.GetApplicationIcon(mvarProgram)

        cmdOK.Text = Caption(EfrmConnect.ELOK)
        cmdCancel.Text = Caption(EfrmConnect.ELCancel)
        fraUser.Text = Caption(EfrmConnect.ELfraUser)
        lblUserCode.Text = Caption(EfrmConnect.ELlblUserCode)
        lblPassword.Text = Caption(EfrmConnect.ELlblPassword)
        lblCompany.Text = Caption(EfrmConnect.ElblCompany)

        GcmbCompany.DSN = GData.GDataGlobal.GD.DSN
        GcmbCompany.SQL = "SELECT ltrim(rtrim(Code)) as CCode,Code+' '+Name As CodeLabel FROM Company ORDER BY Code,Name"
        GcmbCompany.BoundColumn = "CCode"
        GcmbCompany.ListField = "CodeLabel"
        If GData.GDataGlobal.GD.NumberOfCompany = 1 Then
            GcmbCompany.BoundText = GData.GDataGlobal.GD.CompanyCode.Value
            GcmbCompany.GEnabled = False
        End If
    End Sub

    ''' <summary>Company, then cashier and password, then the dongle for a company that has one, then the program's step.</summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim GD As GData.GGData = GData.GDataGlobal.GD
        Dim company As New GData.GCompany
        Dim cashier As New GData.GCashier
        Dim cashDesk As New GData.GCashDesk
        Dim connected As Boolean

        company.Code.Value = GcmbCompany.Text
        connected = GD.FindCompany(company.Code, company)
        If connected Then
            connected = GD.Connect(company.Code, New GBasic.GBString(mskUserCode.Text), New GBasic.GBString(mskPassword.Text), True, cashier, cashDesk)
        End If
        If Not connected Then
            GUI.GErrorMessage.Display(GD.Error, False, "")
            Return
        End If
        If company.WithDongle.Value And Not cashier.IsAdmin Then
            If Not GBasic.GBasicGlobal.GB.Dongle.CheckDongleMsgBox(CType(company.Code.Value, Short), False, 0) Then Return
        End If
        If Not mvarConnected(company, cashier, cashDesk) Then
            GUI.GErrorMessage.Display(GBasic.GBasicGlobal.GB.Error, False, "")
            Return
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub frmConnect_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        GcmbCompany.GConnectClose()
    End Sub
End Class
