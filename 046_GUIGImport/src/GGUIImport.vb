' Prepares the interactive import session. The constructor fills the shared GGlobal fields Config,
' MMessage and MHelp, and Init depends on them. Init then chains initializations behind a splash
' screen, running each later step only while every earlier one has succeeded.
Option Strict Off
Option Explicit On
Class GGUIImport


    Public Company As GData.GCompany
    Public Cashier As GData.GCashier

    Public PictureName As String

    Public Function Init() As Boolean

        Dim LMessageDatabaseName As String = ""

        Init = GGPLApplication_definst.Init()

        ' And does not short-circuit, so GU.Init runs even when the application init failed, and
        ' either failure leaves Init false.
        Init = GUIGUIGlobal_definst.GU.Init() And Init

        Call GUIGUIGlobal_definst.GU.ShowSplash(GPLApplication.ApplicationEnum.GUIGImport)


        If Init Then
            Init = GGImportGGImportGlobal_definst.GGIMP.Init(False)
        End If

        If Init Then
            Init = GDataGDGlobal_definst.GD.Init()

        End If

        If Init Then
            ' The result of Config.Init is discarded, so this step can never turn Init false.
            Call Config.Init(GBasicGBGlobal_definst.GB.GPath & "\INI\GUIGImport.ini")
        End If

        If Init Then
            Init = Config.ReadString("Database", "Message", "", LMessageDatabaseName, False)
            LMessageDatabaseName = GBasicGBGlobal_definst.GB.G7Path & "\" & LMessageDatabaseName
            If Init Then
                Init = MMessage.Init(LMessageDatabaseName)
            End If
            If Not Init Then
                Call GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMMessage) & " GUIGImport", Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, "")
            End If
        End If
        If Init Then
            ' A missing picture setting is not fatal: the name is cleared and Init is forced back
            ' to true.
            Init = Config.ReadString("Parameters", "Picture", "", PictureName, False)
            If Not Init Then
                PictureName = ""
                Init = True
            End If
        End If

        ' Runs whatever the outcome, so the splash is also removed when a step failed.
        Call GUIGUIGlobal_definst.GU.UnloadSplash()

    End Function


    ''' <summary>
    ''' Replaces the module-wide objects, so a second instance would swap them out from under the
    ''' first.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        GGlobal.Config = New GBasic.GConfig
        GGlobal.MMessage = New GBasic.GMMessage
        GGlobal.MHelp = New GBasic.GMHelp

        Cashier = New GData.GCashier
        Company = New GData.GCompany


    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        GGlobal.Config = Nothing
        GGlobal.MMessage = Nothing
        GGlobal.MHelp = Nothing

        Cashier = Nothing
        Company = Nothing

    End Sub
End Class
