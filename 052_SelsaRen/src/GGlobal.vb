''' <summary>
''' Process-wide state shared by the whole plug-in.
''' </summary>
Module GGlobal
    '*************************************************************
    '** GLOBAL VARIABLES AID LOYALTY                            **
    '*************************************************************
    Public InitOK As Boolean
    ''' <summary>
    ''' The single component instance returned by GetCardComponent.
    ''' </summary>
    Public GSTGMLI As GSelsaRen = New GSelsaRen()
    Public MManagementModel As GMManagementModel = New GMManagementModel()

    '*************************************************************
    '** MODULES OF GSYSTEM                                     **
    '*************************************************************
    Public Config As GBasic.GConfig = New GBasic.GConfig()
    Public MMessage As GBasic.GMMessage = New GBasic.GMMessage()
    Public MHelp As GBasic.GMHelp = New GBasic.GMHelp()
    ''' <summary>
    ''' Stays Nothing until ConnectDB runs. The database methods of GSelsaRen need it set.
    ''' </summary>
    Public MDB As GBasic.GMDB

    Public ContinueWithCard As Boolean

End Module
