''' <summary>
''' Declares an enumeration giving three form names the values 1, 2 and 3.
''' </summary>
Module GDeclaration
    Public Enum EUIExportDomain
        EUIEDfrmMain = 1
        EUIEDfrmConnect = 2
        EUIEDfrmConfig = 3
    End Enum

End Module
