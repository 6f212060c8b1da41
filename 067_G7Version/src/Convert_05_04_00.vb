''' <summary>
''' Adds a LocalDatabase section to GGClient.INI when it has none, copying in the Database GGClient
''' name. It then updates the GUI sale INIs: it sets Invoicing PrintingQuality to 2 when certain pad
''' sections exist, and writes the CreateMultiCards Tape entry.
''' </summary>
Module Convert_05_04_00
    Public Sub Conversion_05_04_00()
        Dim ConfigLog As New GBasic.GConfig
        Dim DataBaseIni As String = String.Empty
        Dim LocalDataBaseIni As String = String.Empty

        Call ConfigLog.Init(GLocalPath & "\LocalIni\GGClient.INI")
        ' When the Database entry is absent, the name defaults to GGClient.
        Call ConfigLog.ReadString("Database", "GGClient", "GGClient", DataBaseIni, False)
        Call ConfigLog.ReadString("LocalDatabase", "GGClientLocal", "", LocalDataBaseIni, False)
        ' An empty GGClientLocal means the section has not been created yet; an existing value is
        ' left untouched, so running this again changes nothing.
        If LocalDataBaseIni = "" Then
            Call ConfigLog.WriteString("LocalDatabase", "GGClientLocal", "GGClientLocal")
            Call ConfigLog.WriteString("LocalDatabase", "GGClient", DataBaseIni)
        End If
        Call UpdateAllGuiSaleIni(AddressOf UpdateGuiSaleIni)
    End Sub
    Private Sub UpdateGuiSaleIni(ByVal VConfig As GBasic.GConfig)
        Dim Entries() As String = Nothing
        Dim i As Integer
        Dim NumPad As String
        Dim NumEntries As Short
        Dim countINI As Short

        Call VConfig.ReadSectionNames(Entries, NumEntries)
        If NumEntries > 0 Then
            ' Stops at the first section named 180, 20, 167 or 99, so PrintingQuality is checked
            ' at most once.
            For i = LBound(Entries) To UBound(Entries)
                NumPad = Entries(i)
                If NumPad = "180" _
                    OrElse NumPad = "20" _
                    OrElse NumPad = "167" _
                    OrElse NumPad = "99" Then
                    ' Because the default is -1, a missing key also skips the write, so only an
                    ' explicit 0 is replaced by 2.
                    Call VConfig.ReadInteger("Invoicing", "PrintingQuality", -1, countINI)
                    If countINI <> 0 Then Exit For
                    Call VConfig.WriteInteger("Invoicing", "PrintingQuality", 2)
                    Exit For
                End If
            Next
        End If
        ' autre accessoire de creation de multi-cartes
        Call VConfig.WriteString("Tape", "CreateMultiCards", "(2,89)")
    End Sub

End Module
