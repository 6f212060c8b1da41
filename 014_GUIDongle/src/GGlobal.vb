Option Strict Off
Option Explicit On


Module GGlobal

	Public bModeAdmin As Boolean
	Public MMessage As New GBasic.GMMessage
	Public MDIMainWindow As frmDongle

    Public Enum EDomain
        EDomMain = 0
        EfrmConnect
    End Enum
    Sub main()
        Try
            If Not GUIGUIGlobal_definst.GU.Init() Then Exit Sub
            If Not GDataGDGlobal_definst.GD.Init() Then Exit Sub


            Dim BasePath As String = GBasicGBGlobal_definst.GB.G7Path & "\Message\GMGuiDongle.mdb"

            ' Without the message database no screen text can be loaded, so startup stops here.
            If Not MMessage.Init(BasePath) Then
                MsgBox("Impossible d'ouvrir la base de message : " & BasePath)
                Exit Sub
            End If

            'UPGRADE_NOTE: L'objet frmConnect peut avoir besoin d'être libéré pour libérer toutes les ressources. Cliquez pour plus d'informations : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            Dim FC As New frmConnect
            ' Cancelling the login ends the program before the main form is created.
            If FC.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
            'UPGRADE_NOTE: L'objet FC ne sera probablement pas libéré avant un moment imprévisible. Cliquez pour plus d'informations : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            FC = Nothing
            'UPGRADE_NOTE: L'objet MDIMainWindow peut avoir besoin d'être libéré pour libérer toutes les ressources. Cliquez pour plus d'informations : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            MDIMainWindow = New frmDongle
            ' Blocks until the main form closes.
            System.Windows.Forms.Application.Run(MDIMainWindow)
        Finally
            ' Finally also runs after each early Exit Sub, so the internationalization services
            ' are released however startup ends.
            Torvozo.Internationalization.ResourceFileManager.MyInstance.Dispose() 'Terminate Internationalization Services
        End Try
    End Sub

End Module
