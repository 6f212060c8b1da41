' Prepares the card application at start-up. The constructor must run first, because it creates
' the shared Config, MMessage and MHelp objects in GGlobal that Init then fills. Init starts each
' library in order, checks the client connection, and reads the message database, the ReturnList
' flag, the picture and the help file from GUICard.ini. The splash screen is removed before Init
' returns, whether or not it succeeded.
Imports System
Imports GPLApplication
Imports GGCLient
Imports GData
Imports GUI

Class GGUICard

    Public Company As New GData.GCompany
    Public Cashier As New GData.GCashier
    Public CashDesk As New GData.GCashDesk

    Public MDataBaseName As String
    Public PictureName As String
    Public ReturnList As Boolean

    Public GCompany As String
    Const CGCOMPANY As String = "ADMIN"

    Private DriverType As String
    Private PathFile As String
    Public Function Init() As Boolean

        Dim MyRetValue As Boolean
        Dim parReturnList As Short

        MyRetValue = True
        ' Each later library starts only if every earlier step succeeded, so the first failure
        ' skips the rest.
        MyRetValue = GGPLApplication_definst.Init
        ' And does not short-circuit, so the GUI library starts and the splash shows even if the
        ' application layer failed.
        MyRetValue = MyRetValue And GUIGUIGlobal_definst.GU.Init
        GUIGUIGlobal_definst.GU.ShowSplash(GPLApplication.ApplicationEnum.GUICard)
        If MyRetValue = True Then MyRetValue = GDataGDGlobal_definst.GD.Init
        If MyRetValue = True Then MyRetValue = GDeviceGDevGlobal_definst.GDev.Init
        If MyRetValue = True Then MyRetValue = GCardGCGlobal_definst.GC.Init
        If MyRetValue = True Then MyRetValue = GardeDexGWGCDGlobal_definst.GWGCD.Init
        If MyRetValue = True Then MyRetValue = GGCardSystemGCSGlobal_definst.GGCS.Init
        If MyRetValue = True Then MyRetValue = ValteDorGWGCSGlobal_definst.GWGCS.Init
        If MyRetValue = True Then MyRetValue = GGCLientGGCGlobal_definst.GGC.Init(False, "GUIGCard")
        ' A missing connection fails Init, even when every library started.
        MyRetValue = MyRetValue And GGCLientGGCGlobal_definst.GGC.IsConnected
        If MyRetValue = True Then Config.Init(GBasicGBGlobal_definst.GB.GPath & "\INI\GUICard.ini")
        If MyRetValue = True Then
            MyRetValue = Config.ReadString("Database", "Message", "", PathFile, False)
            MDataBaseName = (GBasicGBGlobal_definst.GB.G7Path & "\" & PathFile)

            If MyRetValue = True Then MyRetValue = MMessage.Init(GBasicGBGlobal_definst.GB.G7Path & "\" & PathFile)

            ' ReturnList defaults to 1, which makes it True.
            If MyRetValue = True Then MyRetValue = Config.ReadInteger("Parameters", "ReturnList", 1, parReturnList)
            If MyRetValue = True Then ReturnList = (parReturnList = 1)
        End If
        If MyRetValue = True Then
            ' The picture is optional: a failed read leaves an empty name and keeps Init
            ' succeeding.
            MyRetValue = Config.ReadString("Parameters", "Picture", "", PictureName, False)
            If MyRetValue = False Then
                PictureName = ""
                MyRetValue = True
            End If
        End If
        Dim HelpFile As String = String.Empty
        If MyRetValue = True Then
            MyRetValue = Config.ReadString("Help", "HelpFile", "", HelpFile, False)
            MHelp.FileName = GBasicGBGlobal_definst.GB.GHelpPath & "\" & HelpFile
            GCardGCGlobal_definst.GC.MHelp = MHelp
        End If

        'Company
        GCompany = CGCOMPANY

        GUIGUIGlobal_definst.GU.UnloadSplash()

        Init = MyRetValue

    End Function

    ''' <summary>
    ''' This replaces GGlobal's shared objects, so a second GGUICard would discard the configuration
    ''' loaded by the first.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        Config = New GBasic.GConfig
        MMessage = New GBasic.GMMessage
        MHelp = New GBasic.GMHelp
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

End Class
