' Nests two enumerations: three domain values starting at zero, and two communication types valued
' one and two.
Option Strict Off
Option Explicit On

<System.Runtime.InteropServices.ProgId("GDeclaration_NET.GDeclaration")> _
Public Class GDeclaration
	
	Public Enum EGICCDomain
		EGICCContractFollowup
		EGICCfrmConfig
		EfrmTicketList
	End Enum
	
	Public Enum ETypeCom
		ETCMonth = 1
		ETCMore = 2
	End Enum
	
	
End Class
