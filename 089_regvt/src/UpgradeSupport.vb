' Creates one shared instance of each library's global object and of the DAO engine; the other
' modules reach the libraries through these fields.
Option Strict Off
Option Explicit On

Module UpgradeSupport
	
	Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
	Friend GDataGDGlobal_definst As New GData.GDGlobal
	Friend GAccountGAGlobal_definst As New GAccount.GAGlobal
	Friend GGCLientGGCGlobal_definst As New GGCLient.GGCGlobal
	Friend GInvoicingGIGlobal_definst As New GInvoicing.GIGlobal
	Friend DAODBEngine_definst As DAO.DBEngine = New DAO.DBEngineClass
End Module
