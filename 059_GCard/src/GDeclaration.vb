' Declares the show, credit and debit modes and the forbidden or allowed card group types.
Option Strict Off
Option Explicit On

Public Module GDeclaration
    Public Enum EShowMode
        ESMShow
        ESMCredit
        ESMDebit
    End Enum
	Public Enum ECardGroupType
		ECGTForbidden
		ECGTAllowed
	End Enum

End Module
