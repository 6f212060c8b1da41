''' <summary>
''' Holds the program-wide configuration, messages, shared data arrays and the entry point. Main
''' initialises Cfg and then MMsg, quitting if MMsg fails. It copies the configured language into
''' MMsg and quits if InitSD370 fails. It then calls KillLogFile and runs frmMain. DisplayState
''' writes to that window's status bar, so it needs MainWindow set first.
''' </summary>
Module [Global]
	Enum EDomain
		EDfrmMain = 0
        EDfrmConfig
        EDfrmdownload
        EDKTComm
        EDSD370
    End Enum

    Public Structure T_PPO
        Dim ponr As Short
        Dim gsnr As Short
        Dim pobz As String
        Dim enabled As Boolean
    End Structure

    Public Cfg As New CConfig
    Public MMsg As New CMessage
    Public tPPO() As T_PPO
    Public tDownload() As Byte

    Public MainWindow As frmMain
    Public Languages() As Language = {New Language("French", "Français"), New Language("English", "English"), New Language("Spanish", "Espanol"), New Language("Catalan", "Catalan")}

    Public Sub Main()
        Cfg.Init()
        If MMsg.Init() = False Then Exit Sub
        MMsg.strLanguage = Cfg.strCurrentLanguage
        If InitSD370() = False Then Exit Sub
        KillLogFile()

        MainWindow = New frmMain
        Application.Run(MainWindow)
    End Sub

    Public Sub DisplayState(ByVal Msg As String)
        MainWindow.StatusBar1.Text = Msg
    End Sub
End Module
