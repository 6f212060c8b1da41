''' <summary>
''' Groups the enumerations used by the article report code: report type, article classification
''' (skis, boots, sticks), report criteria kinds and the UI domain value.
''' </summary>
Public Module GDeclaration

   Public Enum EReportType
      ERTArticleBook = 0
   End Enum

   Public Enum EClassif
      ECSkis = 0
      ECBoots = 1
      ECSticks = 2
   End Enum

   Public Enum EReportCriteria
      ERCType = 0
      ERCStatus = 1
      ERCModel = 2
      ERCMarque = 3
      ERCSize = 4
      ERCSite = 5
      ERCSupplier = 6
      ERCGroup = 7
   End Enum

   Public Enum EUIGGArticleDomain
      EUIGGADArticleBook = 1
   End Enum


End Module
