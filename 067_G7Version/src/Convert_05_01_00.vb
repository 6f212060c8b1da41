''' <summary>
''' Adds a UseFtp bit column, set to FALSE, to TransmissionConfig in the shared GTransmission
''' database, and also in the season's copy when a season code is set. It writes View
''' CutKeyDisplay=1 into the GUI sale INIs, then deletes GuiAutomat.ini and ignores any error from
''' the delete.
''' </summary>
Module Convert_05_01_00
  Public Sub Conversion_05_01_00()
    Call UpdateGTransmission("")
    If MySeasonCode <> "" Then Call UpdateGTransmission(MySeasonCode)
    Call UpdateAllGuiSaleIni(AddressOf UpdateGuiSaleIni)
    On Error Resume Next
    Kill(GLocalPath & "\LocalIni\GuiAutomat.ini")
    On Error GoTo 0
  End Sub
  Private Sub UpdateGTransmission(ByVal code As String)
    Dim GVMDBDAO As GVMDBDAO
    Dim Request As String
    Dim Database As String

    ' An empty code selects the shared LOCALDB database; otherwise the season's subfolder is used.
    If code = "" Then
      Database = GLocalPath & "\LOCALDB\GTransmission.MDB"
    Else
      Database = GLocalPath & "\LOCALDB\" & code & "\GTransmission.MDB"
    End If
    GVMDBDAO = New GVMDBDAO
    ' Both queries and Dispose run only when Init succeeds.
    If GVMDBDAO.Init(Database) Then
      Request = "ALTER TABLE TransmissionConfig ADD COLUMN UseFtp bit not null "
      GVMDBDAO.ExecuteQuery(Request)
      Request = "UPDATE TransmissionConfig SET UseFtp=FALSE "
      GVMDBDAO.ExecuteQuery(Request)
      GVMDBDAO.Dispose()
    End If
  End Sub
    Private Sub UpdateGuiSaleIni(ByVal VConfig As GBasic.GConfig)
        VConfig.WriteString("View", "CutKeyDisplay", "1")
    End Sub
End Module
