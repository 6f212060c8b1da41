' Declares two project-wide enumerations: UI domain codes and a two-value criteria flag.
Option Strict Off
Option Explicit On

Friend Module GDeclaration
	
	Public Enum EUIArticleDomain
		EUIADfrmArticle
		EUIADfrmConfig
		EUIADmdiArticle
		''' <summary>
		''' Value 3 is skipped; later members count on from 4, so EUIADfrmArticleList is 5.
		''' </summary>
		EUIADfrmConnect = 4
		EUIADfrmArticleList
		EUIADmdiHeel
		EUIADfrmHeelList
		EUIADArticleDetailBook
		EUIADArticleBook
		EUIADReportCriteria
		EUIADEgalCriteria
		EUIADfrmArticleBookList
		EUIADfrmArticleBook
		EUIADfrmNewModel
		EUIADfrmValue
		EUIADHeelListBook
	End Enum
	
	Public Enum EEgalCriteria
		EEgal
		ENoEgal
	End Enum
	
End Module
