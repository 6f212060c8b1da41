''' <summary>
''' Created in main; its constructor sets up the shared config, message and help objects that the
''' forms read through GGlobal.
''' </summary>
Friend Class GGUIGArticle

    Public Company As New GData.GCompany
    Public Cashier As New GData.GCashier
    Public MDataBaseName As String
    Public PictureName As String
    Public FirstAvailableArticle As Integer

    Private Sub Class_Initialize_Renamed()
        GGlobal.Config = New GBasic.GConfig
        GGlobal.MMessage = New GBasic.GMMessage
        GGlobal.MHelp = New GBasic.GMHelp
        GGlobal.CurRows = New Collection

        FirstAvailableArticle = 1
        ' These three keys are seeded empty because ChangeCurRows removes before adding and needs
        ' the key to exist.
        GGlobal.CurRows.Add("", Trim(Str(GDeclaration.EUIArticleDomain.EUIADfrmArticleList)))
        GGlobal.CurRows.Add("", Trim(Str(GDeclaration.EUIArticleDomain.EUIADfrmHeelList)))
        GGlobal.CurRows.Add("", Trim(Str(GDeclaration.EUIArticleDomain.EUIADfrmArticleBookList)))
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        GGlobal.UI = Nothing
        GGlobal.Config = Nothing
        GGlobal.MMessage = Nothing
        GGlobal.MHelp = Nothing
    End Sub
    Public Function Init() As Boolean
        Dim FResult As Boolean

        FResult = GGPLApplication_definst.Init
        'UPGRADE_WARNING: Couldn't resolve default property of object GUIGUI.Init(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        FResult = GUIGUIGlobal_definst.GU.Init And FResult
        ' The splash stays up through every init step and is unloaded at the end whatever the
        ' result.
        GUIGUIGlobal_definst.GU.ShowSplash(GPLApplication.ApplicationEnum.GuiGArticle)
        If FResult Then
            'UPGRADE_WARNING: Couldn't resolve default property of object GData.Init(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            FResult = GDataGDGlobal_definst.GD.Init
        End If

        If FResult Then
            'UPGRADE_WARNING: Couldn't resolve default property of object GArticle.Init(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            FResult = GGArticleGArticleGlobal_definst.GART.Init
        End If

        If FResult Then
            'UPGRADE_WARNING: Couldn't resolve default property of object GGlobal.Config.Init. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            GGlobal.Config.Init(GBasicGBGlobal_definst.GB.GPath & "\INI\GUIGArticle.ini")
        End If

        If FResult Then
            'UPGRADE_WARNING: Couldn't resolve default property of object GConfig.ReadString(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            FResult = GGlobal.Config.ReadString("Database", "Message", "", MDataBaseName, False)
            ' The configured name is relative to G7Path; this line runs even when the read failed,
            ' but the path is used only if it succeeded.
            MDataBaseName = GBasicGBGlobal_definst.GB.G7Path & "\" & MDataBaseName
            If FResult Then
                'UPGRADE_WARNING: Couldn't resolve default property of object GGlobal.MMessage.Init. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                FResult = GGlobal.MMessage.Init(MDataBaseName)
            End If
            ' Reached if either the Message entry or the message database fails; Init then returns
            ' False and main shows no login.
            If Not FResult Then
                GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) & " GUIGArticle", Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name, "")
            End If
        End If

        If FResult Then
            'UPGRADE_WARNING: Couldn't resolve default property of object GConfig.ReadString(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            FResult = GGlobal.Config.ReadString("Parameters", "Picture", "", PictureName, False)
            ' A missing Picture entry is not an error; it leaves PictureName empty and keeps Init
            ' successful.
            If Not FResult Then
                PictureName = ""
                FResult = True
            End If
        End If

        'UPGRADE_WARNING: Couldn't resolve default property of object GUIGUI.UnloadSplash. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        GUIGUIGlobal_definst.GU.UnloadSplash()
        Init = FResult
    End Function

End Class
