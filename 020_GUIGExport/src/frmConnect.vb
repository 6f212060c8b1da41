Option Strict Off
Option Explicit On

Imports GUIGExport.GDeclaration

''' <summary>
''' The export program's login: company, cashier code and password. On success the cashier and
''' the company are GGEXP's and the export database is open; DialogResult is OK only then.
''' </summary>
Friend Class frmConnect
    Inherits System.Windows.Forms.Form

    ''' <summary>The texts of the window (message domain EUIEDfrmConnect).</summary>
    Private Enum EfrmConnect
        ELOK = 1
        ELCancel = 2
        ELlblPassword = 3
        ELlblUserCode = 4
        ELfraUser = 5
        ElblCompany = 6
    End Enum

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmConnect_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Text = UpgradeSupport.GGPLApplication_definst.GetApplicationTitle(GPLApplication.ApplicationEnum.GuiGExport)
        Me.Icon = UpgradeSupport.GGPLApplication_definst.GetApplicationIcon(GPLApplication.ApplicationEnum.GuiGExport)

        cmdOK.Text = GGlobal.MMessage.FindMessage(EUIExportDomain.EUIEDfrmConnect, EfrmConnect.ELOK)
        cmdCancel.Text = GGlobal.MMessage.FindMessage(EUIExportDomain.EUIEDfrmConnect, EfrmConnect.ELCancel)
        fraUser.Text = GGlobal.MMessage.FindMessage(EUIExportDomain.EUIEDfrmConnect, EfrmConnect.ELfraUser)
        lblUserCode.Text = GGlobal.MMessage.FindMessage(EUIExportDomain.EUIEDfrmConnect, EfrmConnect.ELlblUserCode)
        lblPassword.Text = GGlobal.MMessage.FindMessage(EUIExportDomain.EUIEDfrmConnect, EfrmConnect.ELlblPassword)
        lblCompany.Text = GGlobal.MMessage.FindMessage(EUIExportDomain.EUIEDfrmConnect, EfrmConnect.ElblCompany)

        GcmbCompany.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
        GcmbCompany.SQL = "SELECT ltrim(rtrim(Code)) as CCode,Code+' '+Name As CodeLabel FROM Company ORDER BY Code,Name"
        GcmbCompany.BoundColumn = "CCode"
        GcmbCompany.ListField = "CodeLabel"
        If UpgradeSupport.GDataGDGlobal_definst.GD.NumberOfCompany = 1 Then
            GcmbCompany.BoundText = UpgradeSupport.GDataGDGlobal_definst.GD.CompanyCode.Value
            GcmbCompany.GEnabled = False
        End If
    End Sub

    ''' <summary>Company, then cashier and password, then the dongle for a company that has one, then the export database.</summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim GGEXP As GGExport.GGGExport = UpgradeSupport.GGExportGGExportGlobal_definst.GGEXP
        Dim GD As GData.GGData = UpgradeSupport.GDataGDGlobal_definst.GD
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
            If Not UpgradeSupport.GBasicGBGlobal_definst.GB.Dongle.CheckDongleMsgBox(CType(company.Code.Value, Short), False, 0) Then Return
        End If
        GGEXP.Company = company
        GGEXP.Cashier = cashier
        If Not GGEXP.ConnectDBUnderCompany() Then
            GUI.GErrorMessage.Display(UpgradeSupport.GBasicGBGlobal_definst.GB.Error, False, "")
            Return
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub frmConnect_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        GcmbCompany.GConnectClose()
    End Sub
End Class
