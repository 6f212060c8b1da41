' Starts the stock GUI and supplies the titles its windows and reports use. Init brings up the
' shared layers in a fixed order, and each step runs only if every earlier one succeeded. The
' message store and work database that Init opens take their paths from Config.Init, which runs
' just before them. The title helpers read their text from the message store that Init opens
' through GGlobal.MMessage.Init.
Imports VB = Microsoft.VisualBasic' Compatibility with Visual Basic 6
Imports GStock
Imports GBasic.GFMB
Imports GBasic.GCollection
Imports GBasic.GCollectionGBString
Imports GBasic.GBasic
Imports GStock.GDeclaration
Imports GBasic

Public Class GGUIStock

    ''' <summary>
    ''' Company, Cashier, CashDesk and Config each get an object created with the instance, so none
    ''' of them is Nothing before Init runs.
    ''' </summary>
    Public Company As GData.GCompany = New GData.GCompany

    Public Cashier As GData.GCashier = New GData.GCashier

    Public CashDesk As GData.GCashDesk = New GData.GCashDesk

    Public Config As GConfig = New GConfig

    Public Function Init() As Boolean
        Dim Res As Boolean

        Res = GGlobal.GGPLApplication_definst.Init()
        If Res Then
            Res = GGlobal.GUIGUIGlobal_definst.GU.Init()
        End If

        ' The splash is shown even when an earlier step failed. UnloadSplash below likewise runs
        ' whatever Res holds, so the splash never outlives Init.
        GGlobal.GUIGUIGlobal_definst.GU.ShowSplash(GPLApplication.ApplicationEnum.GuiStock)

        If Res Then
            Res = GStock.GGStock.Init()

            ' Only this step, the message store and the work database report their own failures
            ' here. A False result from the application, GU or GD init is passed back without a
            ' message.
            If Not Res Then
                GUI.GErrorMessage.Display(GGlobal.GBasicGBGlobal_definst.GB.Error, True, "")
            End If
        End If

        If Res Then
            Res = GGlobal.GDataGDGlobal_definst.GD.Init()
        End If

        If Res Then
            ' Config.Init returns no result, and it must run before the next two steps because
            ' they read DBMessagePath and WDSN from it.
            GGlobal.UI.Config.Init()
        End If

        If Res Then
            Res = GGlobal.MMessage.Init(GGlobal.UI.Config.DBMessagePath)

            If Not Res Then
                GGlobal.GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMMessage) + " GuiStock", Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
            End If
        End If


        If Res Then
            Res = Me.InitWorkDB()

            If Not Res Then
                GGlobal.GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMDatabase) & " (DSN=" & GGlobal.UI.Config.WDSN & ")", Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
            End If
        End If


        GGlobal.MHelp.FileName = GGlobal.UI.Config.HelpPath

        GGlobal.GUIGUIGlobal_definst.GU.UnloadSplash()

        Init = Res
    End Function
    ''' <summary>
    ''' Opens the work database that MReportContingent empties and fills, using WDSN from
    ''' GGlobal.UI.Config, so Config.Init must have run first.
    ''' </summary>
    Public Function InitWorkDB() As Boolean
        InitWorkDB = GGlobal.WMDB.Init(GGlobal.UI.Config.WDSN)
    End Function

    ''' <summary>
    ''' Builds "single type name - code"; for example, ObjectCode "A1" gives "&lt;name&gt; - A1". An
    ''' empty code is replaced by the translator's cleaned no-name message.
    ''' </summary>
    Friend Function GetFormTitle(ByVal ObjectType As GDeclaration.EObjectType, ByVal ObjectCode As String) As String
        GetFormTitle = Me.GetSingleObjectTypeName(ObjectType) & " - "
        If ObjectCode = "" Then
            GetFormTitle &= GGlobal.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage( _
                    GGlobal.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EMEWNoName))
        Else
            GetFormTitle &= ObjectCode
        End If
    End Function
    Friend Function GetFormListTitle(ByVal ObjectType As GDeclaration.EObjectType) As String
        GetFormListTitle = Me.GetPluralObjectTypeName(ObjectType) & " - " & Me.GetSingleObjectTypeName(GDeclaration.EObjectType.EList)
    End Function
    ''' <summary>
    ''' The enum value is cast to Short and used as the message number inside the plural-name
    ''' domain. GetSingleObjectTypeName and GetGlobalMessage do the same in their own domains.
    ''' </summary>
    Friend Function GetPluralObjectTypeName(ByVal ObjectType As GDeclaration.EObjectType) As String
        GetPluralObjectTypeName = GGlobal.MMessage.FindMessage(GDeclaration.EGUIStockDomain.EPluralObjectTypeName, CShort(ObjectType))
    End Function
    Friend Function GetSingleObjectTypeName(ByVal ObjectType As GDeclaration.EObjectType) As String
        GetSingleObjectTypeName = GGlobal.MMessage.FindMessage(GDeclaration.EGUIStockDomain.ESingleObjectTypeName, CShort(ObjectType))
    End Function
    Friend Function GetGlobalMessage(ByVal Code As GDeclaration.EGlobalMessage) As String
        GetGlobalMessage = GGlobal.MMessage.FindMessage(GDeclaration.EGUIStockDomain.EGlobalMessage, CShort(Code))
    End Function
    ''' <summary>
    ''' Unlike the lookups above, this one reads GStock's own message table, not GGlobal.MMessage.
    ''' </summary>
    Friend Function GetCriteriaTypeLabel(ByVal criteriaType As GStock.GDeclaration.EReportCriteriaType) As String
        GetCriteriaTypeLabel = GStock.GGStock.MMessage.FindMessage(GStock.GDeclaration.EDomain.EFlowBookCriteria, criteriaType)
    End Function

End Class
