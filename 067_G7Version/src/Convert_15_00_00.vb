Module Convert_15_00_00

    Sub Conversion_15_00_00()
        ' The root GControlSale.MDB is converted first. The season's copy follows only when a
        ' season code is set.
        UpdateGContolSale(String.Empty)
        If Not String.IsNullOrEmpty(MySeasonCode) Then
            UpdateGContolSale(MySeasonCode)
        End If
    End Sub

    Private Sub UpdateGContolSale(ByVal code As String)
        Dim GContolSale As String
        'Database selection
        If code = "" Then
            GContolSale = GLocalPath & "\LOCALDB\GControlSale.mdb"
        Else
            GContolSale = GLocalPath & "\LOCALDB\" & code & "\GControlSale.mdb"
        End If
        ' A missing database is skipped without error, so installs without this file still
        ' convert.
        If System.IO.File.Exists(GContolSale) Then
            Dim DBDao As New GVMDBDAO
            If DBDao.Init(GContolSale) Then
                DBDao.AddColumn("CCashState", "Comment", "varchar(128) null", Nothing, Nothing)
                DBDao.Dispose()
            End If
        End If
    End Sub

End Module
