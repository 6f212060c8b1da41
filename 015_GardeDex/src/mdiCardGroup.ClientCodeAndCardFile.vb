' Lets the user pick the card group's client by code and move its card-number list to and from
' Unicode .dat files. A seven-character code is looked up through the shared GGC instance with
' CardGroup.CompanyCode, and the client's surname and name are shown. When the field loses focus,
' the code is kept if it resolves. Otherwise the form goes back to m_oldCode, which holds the code
' on entry or the last code that resolved while typing, and clears both boxes if that also fails.
' Loading checks a header line of owner company and card count before adding lines to
' lstCardNumbers. Saving writes that same header and then every list item, so a saved file fits
' the loader.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class mdiCardGroup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Message keys passed with EGWGCDCardGroup to mMessage.FindMessage; members without a value
    ''' follow on from the previous one, so adding or moving a member shifts every later key.
    ''' </summary>
    Private Enum ELabel
        '-----------------------
        '-- Server Messages --
        '-----------------------
        ETitleCmq
        ELOK
        ELCancel
        ELHelp
        ELFraId
        ELlblCode
        ELlblFirst
        ELlblLabel
        ELlblLastNumber
        ELlblManagementModel
        ELlblCalendar
        ELlblCD
        ELlblCDIN
        ELlblCDM
        ELlblCDMIN
        ELCmdADD
        ELCmdDEL
        ELFRACD
        ELFRACDM
        ETitleClub
        ETitlePrivat
        ESecretCode
        ETitleTempo = 20
        ETitleInter = 22
        ''' <summary>
        ''' Numbering restarts after the explicit values, so ESSTabParam is 23 because it follows
        ''' ETitleInter = 22.
        ''' </summary>
        ESSTabParam
        ESSTabLimit
        ElblInitialCredit
        Elblcurrency
        EchkFamilyCard
        ENumberofCard
        EChkOneDebitOnly
        ElblMaxDebitForCard
        EChkMaxDebitForCard
        ELlblClient
        ESSTabNumbering
        EoptInterval
        EoptEnum
        EcmdAddNum
        EcmdDeleteNum
        EcmdReadNum
        EtttcmdClient
        ETitleSaveFile
        ETitleLoadFile
        ELoadFileWrongFormat
        ELoadFileNoMatchCompany
        EFileError
        EFileLoadOK
        EcmdLoadFile
        EcmdSaveFile
        ETitleLoad
        ElblCoeffHobbies
    End Enum

    Private Sub SSTabGroup_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SSTabGroup.SelectedIndexChanged
        Static _lastTabIndex As Short = SSTabGroup.SelectedIndex

        ' When the tab at index 1 becomes active, the three fields are passed to GU.SetFocus in
        ' this order, mskCardNumber first and mskChipID last.
        If SSTabGroup.SelectedIndex = 1 Then
            UpgradeSupport.GUIGUIGlobal_definst.GU.SetFocus(mskCardNumber)
            UpgradeSupport.GUIGUIGlobal_definst.GU.SetFocus(GNumFirstNumber)
            UpgradeSupport.GUIGUIGlobal_definst.GU.SetFocus(mskChipID)
        End If

        _lastTabIndex = SSTabGroup.SelectedIndex
    End Sub
    Private Sub txtclientCode_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtClientCode.TextChanged
        Dim ClientSelected As GGCLient.GClient
        Dim ClientCodeSelected As GBasic.GBString

        ' Nothing happens until bComponentsLoaded is set, so text put into the box before then
        ' triggers no lookup and no modify flag.
        If bComponentsLoaded Then
            ClientSelected = New GGCLient.GClient
            ClientCodeSelected = New GBasic.GBString

            ' Every edit marks the group modified and clears the name, so a name never stays
            ' beside a code that no longer matches it.
            modify = True
            txtClientName.Text = ""
            ClientCodeSelected.Value = txtClientCode.Text
            ' The lookup runs only at exactly seven characters; with six typed the name stays
            ' blank. On a match m_oldCode takes the new code, so the Leave handler can fall back
            ' to it.
            If Len(txtClientCode.Text) = 7 Then
                If UpgradeSupport.GGCLientGGCGlobal_definst.GGC.FindClient(CardGroup.CompanyCode, ClientCodeSelected, ClientSelected) Then
                    m_oldCode = ClientCodeSelected.Value
                    txtClientName.Text = ClientSelected.SurName.Value & " " & ClientSelected.Name.Value
                End If
            End If
        End If
    End Sub
    Private Sub txtclientCode_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtClientCode.Enter
        ' Saves the code shown on entry as the fallback for the Leave handler.
        m_oldCode = txtClientCode.Text
    End Sub
    Private Sub txtclientCode_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtClientCode.Leave
        Dim ClientSelected As New GGCLient.GClient
        Dim ClientCodeSelected As New GBasic.GBString

        ' A full-length code that resolves is kept. If it does not, the code in m_oldCode is
        ' tried, and if that also fails both boxes are emptied.
        If Len(txtClientCode.Text) = 7 Then
            ClientCodeSelected.Value = txtClientCode.Text
            If UpgradeSupport.GGCLientGGCGlobal_definst.GGC.FindClient(CardGroup.CompanyCode, ClientCodeSelected, ClientSelected) Then
                txtClientName.Text = ClientSelected.SurName.Value & " " & ClientSelected.Name.Value
            Else
                ClientCodeSelected.Value = m_oldCode
                If UpgradeSupport.GGCLientGGCGlobal_definst.GGC.FindClient(CardGroup.CompanyCode, ClientCodeSelected, ClientSelected) Then
                    txtClientCode.Text = ClientCodeSelected.Value
                    txtClientName.Text = ClientSelected.SurName.Value & " " & ClientSelected.Name.Value
                Else
                    txtClientCode.Text = ""
                    txtClientName.Text = ""
                End If
            End If
        Else
            ' A shorter code that is not blank is handled like one that failed the lookup; a blank
            ' field simply clears both boxes.
            If Trim(txtClientCode.Text) <> "" Then
                ClientCodeSelected.Value = m_oldCode
                If UpgradeSupport.GGCLientGGCGlobal_definst.GGC.FindClient(CardGroup.CompanyCode, ClientCodeSelected, ClientSelected) Then
                    txtClientCode.Text = ClientCodeSelected.Value
                    txtClientName.Text = ClientSelected.SurName.Value & " " & ClientSelected.Name.Value
                Else
                    txtClientCode.Text = ""
                    txtClientName.Text = ""
                End If
            Else
                txtClientCode.Text = ""
                txtClientName.Text = ""
                ClientCodeSelected.Value = ""
                ClientSelected = Nothing
            End If
        End If
    End Sub
    Private Sub cmdLoadFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLoadFile.Click
        Dim FileName As String
        Dim OpenLabel As String
        Dim LineContent As String = String.Empty
        Dim NumberOfCards As Integer
        Dim CardsControled, CardsAdded As Integer
        Dim CompanyControled As String = String.Empty
        Dim poz As Integer
        Dim OpenDialog As New OpenFileDialog
        Dim FileOpened As Boolean = False

        '//Choose The FileName To Load :
        OpenDialog.Title = mMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ETitleLoadFile)
        ' The dialog offers only .dat files and insists the file and path exist.
        OpenDialog.Filter = "(*.dat)|*.dat"
        OpenDialog.FilterIndex = 1
        OpenDialog.ShowReadOnly = False
        OpenDialog.CheckFileExists = True
        OpenDialog.CheckPathExists = True
        If OpenDialog.ShowDialog = DialogResult.OK Then
            FileName = OpenDialog.FileName
        Else
            ' Cancelling the dialog leaves the list and the modify flag untouched.
            Exit Sub
        End If
        OpenDialog = Nothing
        OpenLabel = mMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ETitleLoad) + " " + FileName

        ' Declared outside the Try so the Catch can close a reader that was opened before the
        ' failure.
        Dim FicIn As System.IO.StreamReader = Nothing
        '//Follow The Input
        Try
            ' Unicode encoding matches the writer in cmdSaveFile.
            FicIn = New System.IO.StreamReader(FileName, System.Text.Encoding.Unicode)
            ' Here FileOpened flags a bad format, not success: it is set by an empty file, a
            ' header with no space, a blank company or a zero count.
            If FicIn.EndOfStream Then
                FileOpened = True
            End If
            If Not FileOpened Then
                LineContent = FicIn.ReadLine
                poz = InStr(LineContent, " ")
                If poz = 0 Then
                    FileOpened = True
                End If
            End If
            '// First Line To Read
            If Not FileOpened Then
                ' With header "ABC 12", poz is 4, the company is "ABC" and the count is 12. Val
                ' reads only a leading number, so "ABC x" gives 0 and the file is rejected. The
                ' count is only checked to be non-zero and is never compared with the lines read.
                CompanyControled = Trim(Microsoft.VisualBasic.Left(LineContent, poz - 1))
                NumberOfCards = CInt(Val(Trim(Mid(LineContent, poz + 1))))
                If CompanyControled = "" Or NumberOfCards = 0 Then
                    FileOpened = True
                End If
            End If
            '//Problem With The File Format
            If FileOpened Then
                FicIn.Close()
                MsgBox(mMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ELoadFileWrongFormat), MsgBoxStyle.Exclamation, OpenLabel)
                Exit Sub
            End If
            '//Problem With The Company
            If CompanyControled <> GMaskOwnerCompany.Text Then
                FicIn.Close()
                MsgBox(mMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ELoadFileNoMatchCompany) + CompanyControled, MsgBoxStyle.Exclamation, OpenLabel)
                Exit Sub
            End If
            '//If the file is RIGHT FORMAT and the company MATCHES
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            ' Each remaining line is trimmed and blank lines are skipped. CardsControled counts
            ' the non-blank lines, and CardsAdded counts only those IsCardNumberInList does not
            ' report.
            While Not FicIn.EndOfStream
                LineContent = FicIn.ReadLine()
                LineContent = Trim(LineContent)
                If LineContent <> "" Then
                    CardsControled = CardsControled + 1
                    If Not IsCardNumberInList(LineContent) Then
                        Dim i As Integer = lstCardNumbers.Items.Add(LineContent)
                        ' Selecting each new item leaves the last added card selected.
                        lstCardNumbers.SelectedIndex = i
                        CardsAdded = CardsAdded + 1
                    End If
                End If
            End While
            FicIn.Close()
        Catch ex As Exception
            ' Err.Number and Err.Description describe the exception just caught. They are shown
            ' with the generic file-error message, and the reader is closed if it was created.
            LineContent = Err.Number & " " & Err.Description
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MsgBox(mMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.EFileError) & vbCrLf & LineContent, MsgBoxStyle.Exclamation, OpenLabel)
            If FicIn IsNot Nothing Then FicIn.Close()
            Exit Sub
        End Try
        Me.Cursor = System.Windows.Forms.Cursors.Default

        '//Print Some Statistical Numbers ...
        MsgBox(mMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.EFileLoadOK) + " " + CStr(CardsAdded) + "/" + CStr(CardsControled), MsgBoxStyle.Information, OpenLabel)

        ' Reached only after a successful load, so every early exit above leaves modify and the
        ' context as they were.
        modify = True
        UpdateContext()
    End Sub
    Private Sub cmdSaveFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveFile.Click
        Dim FileName As String
        Dim i As Integer
        Dim CardNumberSelected As GBasic.GBString

        '//Verify the Label for the Group cards
        '//Because we want to use it for the File Name Default
        CardNumberSelected = New GBasic.GBString
        CardNumberSelected.Value = mskLabel.Text
        ' The label becomes the default file name once each character Windows forbids in file
        ' names, and the dot, is turned into a space; "A/B.1" gives "A B 1.dat".
        CardNumberSelected.Replace("/", " ")
        CardNumberSelected.Replace("\", " ")
        CardNumberSelected.Replace(":", " ")
        CardNumberSelected.Replace("*", " ")
        CardNumberSelected.Replace("?", " ")
        CardNumberSelected.Replace("""", " ")
        CardNumberSelected.Replace("<", " ")
        CardNumberSelected.Replace(">", " ")
        CardNumberSelected.Replace("|", " ")
        CardNumberSelected.Replace(".", " ")
        Dim SaveDialog As New SaveFileDialog
        '//Choose The FileName To Save :
        SaveDialog.FileName = CardNumberSelected.Value & ".dat"
        SaveDialog.Title = mMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.ETitleSaveFile)
        SaveDialog.Filter = "(*.dat)|*.dat"
        SaveDialog.FilterIndex = 1
        SaveDialog.CheckPathExists = True
        SaveDialog.OverwritePrompt = True
        If SaveDialog.ShowDialog = DialogResult.OK Then
            FileName = SaveDialog.FileName
        Else
            Exit Sub
        End If
        SaveDialog = Nothing
        ' Guards against an empty name even though the dialog returned OK.
        If FileName = "" Then Exit Sub

        '//Before to open and write the file ...
        '//Might change the cursor ...
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Dim FicOut As System.IO.StreamWriter = Nothing
        Try
            ' False overwrites any existing file; OverwritePrompt has already asked the user to
            ' confirm.
            FicOut = New System.IO.StreamWriter(FileName, False, System.Text.Encoding.Unicode)
            '// First Line To Write
            FicOut.WriteLine(GMaskOwnerCompany.Text + " " + CStr(lstCardNumbers.Items.Count))
            '// Rest Of File
            For i = 0 To lstCardNumbers.Items.Count - 1
                ' VB6.GetItemString gives the item's text as a string, one card number per line
                ' after the header.
                FicOut.WriteLine(VB6.GetItemString(lstCardNumbers, i))
            Next
            FicOut.Flush()
            FicOut.Close()
        Catch ex As Exception
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MsgBox(mMessage.FindMessage(EGardeDexDomain.EGWGCDCardGroup, ELabel.EFileError) & vbCrLf & ex.Message)
            If FicOut IsNot Nothing Then
                ' Closing is wrapped in its own Try so a second failure while closing cannot
                ' escape the handler after the error message.
                Try
                    FicOut.Close()
                Catch
                End Try
            End If
            Exit Sub
        End Try
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

End Class
