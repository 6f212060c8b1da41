''' <summary>
''' Updates the local client settings: copies a model GDrvPReader.Ini, drops ClientList from
''' GGCLIENT.INI, writes report paths into GWGCLIENT.INI, then sets the sale operation count through
''' a callback.
''' </summary>
Module Convert_04_04_00
    Public Sub Conversion_04_04_00()
        Dim GConfigRep As GBasic.GConfig

        Call CopyModelLocal("LocalIni", "GDrvPReader.Ini")

        GConfigRep = New GBasic.GConfig
        GConfigRep.Init(GLocalPath & "\LocalIni\GGCLIENT.INI")
        ' The ClientList section leaves GGCLIENT.INI. GWGCLIENT.INI then receives the client and
        ' family report paths below, all relative to the DesignReport folder.
        GConfigRep.DeleteSection("ClientList")

        ' A fresh GConfig is bound to the second file.
        GConfigRep = New GBasic.GConfig
        GConfigRep.Init(GLocalPath & "\LocalIni\GWGCLIENT.INI")
        GConfigRep.WriteString("ClientList", "Report", "DesignReport\Client.rpt")
        GConfigRep.WriteString("ClientList", "ReportList", "DesignReport\ClientList.rpt")
        GConfigRep.WriteString("ClientList", "ReportListDet", "DesignReport\ClientListDet.rpt")
        GConfigRep.WriteString("FamilyList", "Report", "DesignReport\Family.rpt")
        GConfigRep.WriteString("FamilyList", "ReportList", "DesignReport\FamilyList.rpt")


        ' UpdateAllGuiSaleIni chooses which configs receive UpdateGuiSaleIni.
        Call UpdateAllGuiSaleIni(AddressOf UpdateGuiSaleIni)
    End Sub
    ''' <summary>
    ''' Never calls Init, so it writes into whatever file the passed config is already bound to.
    ''' </summary>
    Private Sub UpdateGuiSaleIni(ByVal VConfig As GBasic.GConfig)
        VConfig.WriteString("Sale", "NumOperationByClient", "2")
    End Sub

End Module
