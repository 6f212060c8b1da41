''' <summary>
''' Declares one enum that numbers three UI export domains, starting at 1.
''' </summary>
Friend Module GDeclaration

	Public Enum EUIExportDomain
		EUIEDfrmMain = 1
		EUIEDfrmConnect = 2
		EUIEDfrmConfig = 3
	End Enum

End Module
