Option Strict Off
Option Explicit On

Imports GUIGExport.GDeclaration

''' <summary>
''' The export program's login: company, cashier code and password. On success the cashier and
''' the company are GGEXP's and the export database is open; DialogResult is OK only then.
''' </summary>
Friend Class frmConnect
    Inherits GGExport.frmConnect

    Public Sub New()
        MyBase.New(UpgradeSupport.GGPLApplication_definst, GPLApplication.ApplicationEnum.GuiGExport, GGlobal.MMessage, EUIExportDomain.EUIEDfrmConnect,
                   Function(Company, Cashier, CashDesk)
                       Dim GGEXP As GGExport.GGGExport = UpgradeSupport.GGExportGGExportGlobal_definst.GGEXP
                       GGEXP.Company = Company
                       GGEXP.Cashier = Cashier
                       Return GGEXP.ConnectDBUnderCompany()
                   End Function)
    End Sub
End Class
