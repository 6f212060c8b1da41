' Sets the window title and icon from the application definition when the form loads. When the
' form closes, it disposes every GServerKT held in GGlobal.collServerKT, so those servers are
' released only when this form closes.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Friend Class frmMain
	Inherits System.Windows.Forms.Form
	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub
    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Text = UpgradeSupport.GGPLApplication_definst.GetApplicationTitle(GPLApplication.ApplicationEnum.GTSKRental)
		
		Icon = UpgradeSupport.GGPLApplication_definst.GetApplicationIcon(GPLApplication.ApplicationEnum.GTSKRental)

	End Sub
	Private Sub frmMain_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
		Dim svr As GServerKT
		For	Each svr In GGlobal.collServerKT
			svr.Dispose()
		Next svr
	End Sub
End Class
