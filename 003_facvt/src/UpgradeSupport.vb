' Holds one shared default instance of each library's global object; Gesept uses GI and GD from
' these for its queries and lookups.
Option Strict Off
Option Explicit On

Module UpgradeSupport
	Friend DAODBEngine_definst As New DAO.DBEngine
	Friend GAccountGAGlobal_definst As New GAccount.GAGlobal
	Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
	Friend GDataGDGlobal_definst As New GData.GDGlobal
	Friend GGCLientGGCGlobal_definst As New GGCLient.GGCGlobal
	Friend GInvoicingGIGlobal_definst As New GInvoicing.GIGlobal
End Module
