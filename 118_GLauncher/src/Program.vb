Option Strict Off
Option Explicit On
Imports GBasic
Imports GData

''' <summary>
''' The suite's launcher: does the part of a caller missing from the suite for the module named on
''' the command line. It connects as the suite's programs do (GData, then the cashier's login),
''' then creates the module's entry class and calls its first methods as its caller would.
''' </summary>
Public Module Program

    Public Cashier As GCashier
    Public Company As GCompany

    Public Sub Main(ByVal Args() As String)
        Application.EnableVisualStyles()
        If Args.Length = 0 Then
            MsgBox("GLauncher <module>", MsgBoxStyle.Information, "GLauncher")
            Exit Sub
        End If
        If Not GDataGlobal.GD.Init() Then
            GUI.GErrorMessage.Display(GDataGlobal.GD.Error)
            Exit Sub
        End If
        If New frmConnect().ShowDialog() <> DialogResult.OK Then Exit Sub

        Select Case Args(0).ToUpperInvariant()
            ' The contract components, as the data application lists their contracts.
            Case "SYSALIXBLOCK"
                ShowContracts(GDataGlobal.GD.GDCB)
            Case "SYSALIXCOMM"
                ShowContracts(GDataGlobal.GD.SYSALIXComm)
            Case "SYSALIXRIDE"
                ShowContracts(GDataGlobal.GD.SYSALIXRide)
            Case "BRALEDOR"
                ShowContracts(GDataGlobal.GD.BraleDor)
            Case "RALLAVEL"
                ShowContracts(GDataGlobal.GD.RallaVel)
            ' The control of sales, as the administration runs it.
            Case "GADMIN"
                ControlSale(Args)
            ' The cash desk's devices, payment terminal and rental window; the query queue's replay.
            Case "GDEVICE"
                CashDeskEntries.Device(Args)
            Case "GTINGENICO"
                CashDeskEntries.Payment(Args)
            Case "DRARIRIA"
                CashDeskEntries.Rental()
            Case "GGQUERY"
                CashDeskEntries.ReplayQueries()
            Case "CARD"
                CardEntries.ShowCard(Args)
            Case "GWGSDCONTROL"
                AccessControlEntries.AccessControl(Args)
            Case "GREPORTCLIENT"
                CustomerReportEntries.CustomerReport(Args)
            Case "GUIIXNOREL"
                ReportDialogEntries.ReportDialog(Args)
            Case "GPICTURE"
                PhotoEntries.Photo(Args)
            Case Else
                MsgBox(Args(0), MsgBoxStyle.Exclamation, "GLauncher")
        End Select
    End Sub

    ''' <summary>
    ''' GAdmin send &lt;cash desk&gt;: the cash desk's control of sales refreshed from its sale screen and
    ''' transmission, then sent on the exchange drive; GAdmin receive: the central site takes in those
    ''' on the drive.
    ''' </summary>
    Private Sub ControlSale(ByVal Args() As String)
        Dim Control As New GAdmin.GControlSale()
        Dim Ok As Boolean = New GAdmin.GADMGlobal().GADMI.Init(Company.Code) AndAlso Control.ConnectGControlSale()
        If Ok AndAlso Args.Length > 2 AndAlso Args(1).ToLowerInvariant() = "send" Then
            Ok = Control.InitControlSale(Company.Code, New GBString(Args(2)), False) AndAlso Control.SendControlSale(Company.Code, New GBString(Args(2)))
        ElseIf Ok AndAlso Args.Length > 2 AndAlso {"reset", "delete"}.Contains(Args(1).ToLowerInvariant()) Then
            Ok = CashDeskEntries.ClearControlSale(Control, Args)
        ElseIf Ok Then
            Ok = Control.ReceiveControlSale(Company.Code)
        End If
        Control.DisconnectGControlSale()
        If Ok Then
            MsgBox(GUI.GUIGlobal.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK).Replace("&", ""), MsgBoxStyle.Information, "GAdmin")
        Else
            GUI.GErrorMessage.Display(GBasicGlobal.GB.Error)
        End If
    End Sub

    ''' <summary>The main window, with the component's contract list over it.</summary>
    Private Sub ShowContracts(ByVal Component As GAbstractSYSALIXComponent)
        If Component Is Nothing Then
            ' GData gives no component that did not start; its Init left the reason here.
            GUI.GErrorMessage.Display(GBasicGlobal.GB.Error)
            Exit Sub
        End If
        Dim Main As New frmMain
        Main.Text = Component.GetContractTypeName()
        Dim List As New frmContractList(Component, Main)
        AddHandler Main.Shown, Sub() List.ShowDialog()
        Application.Run(Main)
    End Sub

End Module
