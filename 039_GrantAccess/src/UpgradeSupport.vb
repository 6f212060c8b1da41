''' <summary>
''' Holds one shared DAO database engine instance, created on first use, for the whole project.
''' </summary>
Friend Module UpgradeSupport
	Friend DAODBEngine_definst As DAO.DBEngine = New DAO.DBEngineClass()
End Module
