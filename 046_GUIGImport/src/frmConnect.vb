Option Strict Off
Option Explicit On

Imports GUIGImport.GDeclaration

''' <summary>
''' The import program's login: company, cashier code and password. On success the company and
''' the cashier are UI's, the import library knows them and its database is open; DialogResult is
''' OK only then.
''' </summary>
Friend Class frmConnect
    Inherits GGExport.frmConnect

    Public Sub New()
        MyBase.New(GGPLApplication_definst, GPLApplication.ApplicationEnum.GuiGImport, GGlobal.MMessage, EUIExportDomain.EUIEDfrmConnect,
                   Function(Company, Cashier, CashDesk)
                       GGlobal.UI.Company = Company
                       GGlobal.UI.Cashier = Cashier
                       Return GGImportGGImportGlobal_definst.GGIMP.InitAfterConnect(Cashier, CashDesk, Company)
                   End Function)
    End Sub
End Class
