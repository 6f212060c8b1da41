''' <summary>
''' Gives each printer of type 5, 6, 8, 9 or 10 in a device INI a type-3 reader entry, unless a
''' type-3 reader already exists. It then rewrites the company view entries that point at that
''' printer so they point at the new reader instead. The shared LocalIni GDevice.INI is always
''' processed. When MySeasonCode is set, the season's own GDevice.INI is processed too, and
''' LinkTC42ViewSupport then adds a GTC42 view entry to that season file.
''' </summary>
Module Convert_05_00_00
    Public Sub Conversion_05_00_00()
        CreateReaders(GLocalPath & "\LocalIni\GDevice.INI")
        If MySeasonCode <> "" Then
            CreateReaders(GLocalPath & "\LocalIni\" & MySeasonCode & "\GDevice.INI")
            LinkTC42ViewSupport(GLocalPath & "\LocalIni\" & MySeasonCode & "\GDevice.INI")
        End If
    End Sub

    ''' <summary>
    ''' Makes no change at all when NumberOfReader cannot be read or when any reader already has
    ''' Type 3, so a file that was converted before is left as it is.
    ''' </summary>
    Private Sub CreateReaders(ByRef DevicesFile As String)
        Dim GConfigDev As GBasic.GConfig
        Dim OK As Boolean
        Dim NumberOfReader As Short
        Dim NumberOfPrinter As Short
        Dim w_Reader As Short
        Dim w_Printer As Short
        Dim w_Pos As Short
        Dim w_Name As String = String.Empty
        Dim Reader As Short
        Dim Company As Short
        Dim NumCompany As Short
        Dim ViewCompany As Short
        Dim NumEntries As Short
        Dim Entries() As String = Nothing
        Dim Values() As String = Nothing
        Dim Entry As Short, nEntries As Short

        GConfigDev = New GBasic.GConfig
        GConfigDev.Init(DevicesFile)
        ' si il n'y a pas de tc42 
        OK = GConfigDev.ReadInteger("Device", "NumberOfReader", 0, NumberOfReader)

        If OK Then
            For w_Reader = 1 To NumberOfReader
                ' w_Printer is only borrowed here to hold the reader's Type; a reader with no Type
                ' counts as 1.
                Call GConfigDev.ReadInteger("Reader" & w_Reader, "Type", 1, w_Printer)
                If w_Printer = 3 Then
                    OK = False ' il y a deja le TC42
                    Exit For
                End If
            Next w_Reader
        End If

        If OK Then
            OK = GConfigDev.ReadInteger("Device", "NumberOfPrinter", 0, NumberOfPrinter)
            ' New readers are numbered after the existing ones. For example, with 2 readers and
            ' printers 1 and 3 of type 5 and 9, Reader3 and Reader4 are created and NumberOfReader
            ' becomes 4.
            w_Reader = NumberOfReader
            For w_Printer = 1 To NumberOfPrinter
                ' Printer types default to 0, so a printer without a Type never gets a reader.
                OK = GConfigDev.ReadInteger("Printer" & w_Printer, "Type", 0, w_Pos)
                If w_Pos = 5 _
                   Or w_Pos = 6 _
                   Or w_Pos = 8 _
                   Or w_Pos = 9 _
                   Or w_Pos = 10 Then
                    w_Reader = w_Reader + 1
                    OK = GConfigDev.WriteInteger("Reader" & w_Reader, "Type", 3)
                    ' The new reader takes the printer's Name and falls back to the printer's
                    ' number when no Name is set.
                    OK = GConfigDev.ReadString("Printer" & w_Printer, "Name", w_Printer, w_Name, False)
                    OK = GConfigDev.WriteString("Reader" & w_Reader, "Name", w_Name)
                    ' The Param value "PRINTER,n" ties the reader to printer n.
                    OK = GConfigDev.WriteString("Reader" & w_Reader, "Param", "PRINTER," & w_Printer)
                    OK = GConfigDev.WriteInteger("Reader" & w_Reader, "TimeOut", 10)
                    OK = GConfigDev.WriteInteger("Reader" & w_Reader, "CardSupport", 0)
                    OK = GConfigDev.WriteInteger("Reader" & w_Reader, "Swalling", 0)
                    ' The company sections are read again for each matching printer, so every new
                    ' reader gets its own pass over the company entries.
                    OK = GConfigDev.ReadInteger("Device", "NumberOfCompany", 0, NumCompany)
                    For Company = 1 To NumCompany
                        OK = GConfigDev.ReadInteger("Company" & Company, "Company", 0, ViewCompany)
                        If OK Then OK = GConfigDev.WriteInteger("ViewCompany" & Company, "Company", ViewCompany)
                        ' Each entry other than Company holds "printer,reader". Entries whose
                        ' printer part equals the current printer are copied into ViewCompany with
                        ' the new reader in front. For example, X=2,1 with printer 2 and new
                        ' reader 4 becomes ViewCompany X=4,1.
                        OK = GConfigDev.ReadSection("Company" & Company, NumEntries, Entries, Values)
                        If OK Then
                            For Entry = LBound(Entries) To UBound(Entries)
                                If Entries(Entry) <> "Company" Then
                                    nEntries = InStr(Values(Entry), ",")
                                    If CShort(Left$(Values(Entry), nEntries - 1)) = w_Printer Then
                                        Reader = CShort(Mid$(Values(Entry), nEntries + 1))
                                        OK = GConfigDev.WriteString("ViewCompany" & Company, Entries(Entry), w_Reader & "," & Reader)
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If
            Next w_Printer
            ' NumberOfReader is written back only when at least one reader was added.
            If NumberOfReader <> w_Reader Then
                OK = GConfigDev.WriteInteger("Device", "NumberOfReader", w_Reader)
            End If
        End If
        GConfigDev = Nothing
    End Sub
    ''' <summary>
    ''' Finds the lowest-numbered reader whose Type is 1 (a missing Type counts as 1) and writes
    ''' GTC42 = "n,0" into every ViewCompany section for n from 1 to NumberOfCompany. Nothing is
    ''' written when no such reader exists.
    ''' </summary>
    Private Sub LinkTC42ViewSupport(ByRef DevicesFile As String)
        Dim GConfigDev As GBasic.GConfig

        Dim NumberOfReader As Short
        Dim Reader As Short
        Dim w_Reader As Short
        Dim Company As Short
        Dim NumCompany As Short

        GConfigDev = New GBasic.GConfig
        GConfigDev.Init(DevicesFile)
        If GConfigDev.ReadInteger("Device", "NumberOfReader", 0, NumberOfReader) Then
            For Reader = 1 To NumberOfReader
                Call GConfigDev.ReadInteger("Reader" & Reader, "Type", 1, w_Reader)
                If w_Reader = 1 Then
                    Call GConfigDev.ReadInteger("Device", "NumberOfCompany", 0, NumCompany)
                    For Company = 1 To NumCompany
                        Call GConfigDev.WriteString("ViewCompany" & Company, "GTC42", Reader & ",0")
                    Next Company
                    ' It stops at the first match, so only one reader is ever linked.
                    Exit Sub
                End If
            Next Reader
        End If
    End Sub
End Module
