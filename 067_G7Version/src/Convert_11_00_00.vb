''' <summary>
''' Migrates GTransmission databases, the GTransmission, GUISale, device and admin ini files. Values
''' stored in GCryptor's JPA mode are detected when RSA decryption comes back empty.
''' UpdateCryptedString then re-reads them raw from the ini text and decrypts them in JPA mode, and
''' they are written back RSA-encrypted. Season copies under MySeasonCode are updated next to the
''' root files only when a season code is set.
''' </summary>
Module Convert_11_00_00

    ''' <summary>
    ''' Order of work: the root GTransmission database, the season GTransmission ini, the season
    ''' database, then the GUISale, device and admin ini files.
    ''' </summary>
    Sub Conversion_11_00_00()
        UpdateGTransmission(String.Empty)
        UpdateGTransmissionIni()
        If Not String.IsNullOrEmpty(MySeasonCode) Then
            UpdateGTransmission(MySeasonCode)
        End If
        UpdateAllGuiSaleIni(AddressOf UpdateGuiSaleIni)
        UpdateGDeviceIni()
        UpdateGUIAdminIni()
    End Sub

    Private Sub UpdateGUIAdminIni()
        Dim VConfig As New GBasic.GConfig
        Dim vValue As String = ""
        VConfig.Init(GLocalPath & "\Admin\GUIAdmin.ini")
        ' Moves Parameters/SavePath to Backup/Path. Nothing changes when the key is absent or
        ' empty, so Backup/Path is never overwritten with a blank.
        If VConfig.ReadString("Parameters", "SavePath", "", vValue) And Not String.IsNullOrEmpty(vValue) Then
            VConfig.WriteString("Backup", "Path", vValue)
            VConfig.DeleteKey("Parameters", "SavePath")
        End If
    End Sub

    Private Sub UpdateGTransmissionIni()
        'UpdateGTransmissionIni
        If MySeasonCode <> String.Empty Then
            Dim vPath As String = GLocalPath & "\LocalIni\" & MySeasonCode & "\GTransmission.ini"
            Dim vSection As String = String.Empty
            Dim vKey As String = "SmtpPassword"
            Dim vValue As String = String.Empty
            Try
                ' The file is read as UTF-16 text. Any error while opening or reading it ends the
                ' method with nothing changed.
                Dim vFile As New System.IO.StreamReader(vPath, System.Text.Encoding.Unicode)
                Do While vFile.EndOfStream = False
                    ' vPath is reused to hold each line, which is why the path is rebuilt below
                    ' before Init.
                    vPath = vFile.ReadLine
                    If vPath.StartsWith("[ConfigMail_") Then
                        ' Strips the brackets, so "[ConfigMail_2]" gives "ConfigMail_2". Because
                        ' of Exit Do, only the first such section is converted.
                        vSection = vPath.Substring(1, vPath.Length - 2)
                        Exit Do
                    End If
                Loop
                vFile.Close()
            Catch ex As Exception
                Exit Sub
            End Try
            If vSection <> String.Empty Then
                Dim VConfig As New GBasic.GConfig
                VConfig.Init(GLocalPath & "\LocalIni\" & MySeasonCode & "\GTransmission.ini")
                If VConfig.ReadExtendedString(vSection, vKey, "", vValue) Then
                    Dim C As New GCryptor(GCryptor.ECryptorCodingType.ECCTrsa)
                    Dim vNewValue As String = C.Decrypt(vValue)
                    ' Decryptrsa returns an empty string when RSA decryption fails, so the stored
                    ' value is treated as JPA text and re-read raw from the file.
                    If vNewValue = String.Empty Then
                        vNewValue = UpdateCryptedString(VConfig.Filename, vSection, vKey)
                        If vNewValue <> String.Empty Then
                            ' The value is written back only when the JPA lookup produced text;
                            ' otherwise the key stays as it was.
                            VConfig.WriteString(vSection, vKey, C.Encrypt(vNewValue))
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub UpdateGuiSaleIni(ByVal VConfig As GBasic.GConfig)
        'Gui Sale
        Dim vValue As String = String.Empty
        Dim vPwd As Integer = 0

        ' Applies the same RSA check and JPA re-read as for SmtpPassword, here to Start/AutoLogon.
        If VConfig.ReadExtendedString("Start", "AutoLogon", "", vValue) Then
            Dim C As New GCryptor(GCryptor.ECryptorCodingType.ECCTrsa)
            Dim vNewValue As String = C.Decrypt(vValue)
            If vNewValue = String.Empty Then
                vNewValue = UpdateCryptedString(VConfig.Filename, "Start", "AutoLogon")
                If vNewValue <> String.Empty Then
                    VConfig.WriteString("Start", "AutoLogon", C.Encrypt(vNewValue))
                End If
            End If
        End If

        ' Any PrintingQuality other than 1 becomes 0: 2 is reset and 1 is kept. Nothing is written
        ' when ReadInteger returns False.
        If VConfig.ReadInteger("Invoicing", "PrintingQuality", 0, vPwd) AndAlso vPwd <> 1 Then
            VConfig.WriteInteger("Invoicing", "PrintingQuality", 0)
        End If

        Dim vAutoReturn As String = String.Empty
        If VConfig.ReadString("SaleTomorrow", "AutoReturn", "0", vAutoReturn) Then
            VConfig.WriteString("ValidityStartDate", "AutoReturn", vAutoReturn)
        End If

        Dim vHourTommorrow As String = String.Empty
        ' An Hour of "23:59:59" or "00:00:00" maps to DayChangePreference 0 with Hour 00:00:00.
        ' Any other value, such as "18:30:00", gives preference 1 and keeps that hour.
        If VConfig.ReadString("SaleTomorrow", "Hour", "00:00:00", vHourTommorrow) Then
            If vHourTommorrow = "23:59:59" OrElse vHourTommorrow = "00:00:00" Then
                VConfig.WriteInteger("ValidityStartDate", "DayChangePreference", 0)
                VConfig.WriteString("ValidityStartDate", "Hour", "00:00:00")
            Else
                VConfig.WriteInteger("ValidityStartDate", "DayChangePreference", 1)
                VConfig.WriteString("ValidityStartDate", "Hour", vHourTommorrow)
            End If
        End If
        ' The section is deleted only after AutoReturn and Hour have been read from it.
        vConfig.DeleteSection("SaleTomorrow")

        'invoice
        VConfig.WriteInteger("Invoicing", "CorporateName", 0)
        VConfig.WriteInteger("Invoicing", "CompanyLogo", 0)
        VConfig.WriteInteger("Invoicing", "CompanyAddress", 0)
        VConfig.WriteInteger("Invoicing", "CompanySIRET", 0)
        VConfig.WriteInteger("Invoicing", "TaxId", 0)
        VConfig.WriteInteger("Invoicing", "Addressee", 0)
        VConfig.WriteInteger("Invoicing", "SCorporateName", 0)
        VConfig.WriteInteger("Invoicing", "SCompanyLogo", 0)
        VConfig.WriteInteger("Invoicing", "SCompanyAddress", 0)
        VConfig.WriteInteger("Invoicing", "SCompanySIRET", 0)
        VConfig.WriteInteger("Invoicing", "STaxId", 0)
        VConfig.WriteInteger("Invoicing", "SAddressee", 0)

        Dim nvValue As Integer = 0
        ' Each read value is copied to the matching S-prefixed key. nvValue is shared, but each
        ' write happens only right after its own successful read.
        If VConfig.ReadInteger("Invoicing", "Automatic", 0, nvValue) Then
            vConfig.WriteInteger("Invoicing", "SAutomatic", nvValue)
        End If
        If VConfig.ReadInteger("Invoicing", "PrintDirect", 0, nvValue) Then
            vConfig.WriteInteger("Invoicing", "SPrintDirect", nvValue)
        End If
        If VConfig.ReadInteger("Invoicing", "InvoicingWithKCNum", 0, nvValue) Then
            vConfig.WriteInteger("Invoicing", "SInvoicingWithKCNum", nvValue)
        End If
        If VConfig.ReadInteger("Invoicing", "NumberOfCopies", 0, nvValue) Then
            vConfig.WriteInteger("Invoicing", "SNumberOfCopies", nvValue)
        End If
        If VConfig.ReadInteger("Invoicing", "ShowOnCreditInformation", 0, nvValue) Then
            vConfig.WriteInteger("Invoicing", "SShowOnCreditInformation", nvValue)
        End If
    End Sub

    Private Sub UpdateGDeviceIni()
        Dim vConfig As New GBasic.GConfig
        Dim vLanguage As String = String.Empty
        Dim vMessage As String = String.Empty
        Dim vOutputMessage As New GBasic.GConfig
        vConfig.Init(GPath & "\INI\GBasic.ini")
        ' An unrecognised language, or a failed read, leaves vMessage empty, and the empty message
        ' is still written below.
        If vConfig.ReadString("Database", "Language", "French", vLanguage) Then
            If vLanguage = "French" Then vMessage = "Merci et à bientôt"
            If vLanguage = "English" Then vMessage = "Thank you and see you soon"
            If vLanguage = "Spanish" Then vMessage = "Gracias y hasta pronto"
            If vLanguage = "German" Then vMessage = "Einen schönen Tag!"
        End If

        vOutputMessage.Init(GLocalPath & "\LocalIni\GDevice.INI")
        vOutputMessage.WriteString("Display", "Message", vMessage)

        If Not String.IsNullOrEmpty(MySeasonCode) Then
            Dim vNewOutputMessage As New GBasic.GConfig
            vNewOutputMessage.Init(GLocalPath & "\LocalIni\" & MySeasonCode & "\GDevice.INI")
            vNewOutputMessage.WriteString("Display", "Message", vMessage)
        End If
    End Sub

    'Database GTransmission
    Private Sub UpdateGTransmission(ByVal code As String)
        Dim GTransmission As String

        ' An empty code selects the root database; any other code selects the one in the season's
        ' subfolder.
        If code = "" Then
            GTransmission = GLocalPath & "\LOCALDB\GTransmission.mdb"
        Else
            GTransmission = GLocalPath & "\LOCALDB\" & code & "\GTransmission.mdb"
        End If

        If System.IO.File.Exists(GTransmission) Then
            Dim DBDao As New GVMDBDAO

            ' Dispose is reached only when Init returned True.
            If DBDao.Init(GTransmission) Then
                DBDao.ExtendColumn("TransmissionConfig", "NetworkPath", "varchar(128) null")
                DBDao.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Scans the ini as plain text for a key under a section and returns the text after the first
    ''' "=", decrypted in JPA mode. It returns an empty string when the section, the key or the "="
    ''' is not found. Each return path closes the file first.
    ''' </summary>
    Private Function UpdateCryptedString(ByVal filename As String, ByVal section As String, ByVal key As String) As String
        Dim FichierNumero As Integer = FreeFile()
        FileOpen(FichierNumero, filename, OpenMode.Input)
        Dim vLine As String
        Dim vSection As String = "[" & section & "]"

        Do Until EOF(FichierNumero)
            vLine = LineInput(FichierNumero)
            If vLine = vSection Then Exit Do
        Loop

        ' EOF is also true here when the section header is the file's last line, which returns
        ' empty just as a missing header does.
        If EOF(FichierNumero) Then
            FileClose(FichierNumero)
            Return ""
        End If

        Do Until EOF(FichierNumero)
            vLine = LineInput(FichierNumero)
            ' This is a prefix test: with key "AutoLogon", a line "AutoLogonX=1" also matches, and
            ' the scan does not stop at the next section header.
            If vLine.StartsWith(key) Then
                FileClose(FichierNumero)
                Dim vPos As Integer = vLine.IndexOf("="c)
                ' vPos > 0 rejects a line that starts with "=", which returns empty.
                If vPos > 0 Then
                    vSection = vLine.Substring(vPos + 1)
                    Dim C As New GCryptor(GCryptor.ECryptorCodingType.ECCTJpa)
                    Return C.Decrypt(vSection)
                End If
                Return ""
            End If
        Loop

        FileClose(FichierNumero)

        Return ""
    End Function

End Module
