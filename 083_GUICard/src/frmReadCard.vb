' Finds a card reader and, on OK, reads cards from source A in a loop, decoding each record into
' the screen fields and keeping the last ten raw records in the list box. The load handler must
' run first: it builds the code-to-name card collection, sets the localized captions and picks the
' reader that cmdOk_Click and LoadScreen depend on. A failed read ends the loop if terminate is
' set, or if the user answers No to the retry prompt. The buttons stay disabled for the whole
' loop.
Imports GCard.GCard          'pour les cartes
Imports GDevice.GDeclaration 'pour la declaration lecteur

Friend Class frmReadCard
	Inherits System.Windows.Forms.Form
    'Booléens
    Public terminate As Boolean
    Dim OK As Boolean 'Teste la validité de toutes les zones de saisie
    Dim okWrite As Boolean
    'Objets : classes
    Dim reader As GDevice.GReader
    Public Companycode As New GBasic.GBString

    ''' <summary>
    ''' Members get sequential values from zero, and those values are the message ids passed to
    ''' FindMessage, so inserting a member shifts every id after it.
    ''' </summary>
    Private Enum Label
        'Messages
        EInsert
        ERead
        ETake
        ENoReader
        EReadProblem
        ESSTab1
        ESSTab2
        ElblType
        ElblCompany
        ElblFirstNumber
        ElblDate
        ElblData
        EcmdOK
        EcmdCancel
        ECmdHelp
        ECmdTerminate
        ETitle
        ElblMonth
        ElblYear
    End Enum
	'UPGRADE_NOTE: Month a été mis à niveau pour éviter les conflits. Cliquez ici pour en savoir plus : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Private month_Renamed As String
    Private year_Renamed As String
    ''' <summary>
    ''' Raw text of the last card, passed to ReadCard and then decoded by LoadScreen and added to
    ''' the list box.
    ''' </summary>
    Private infocard As String
    ''' <summary>
    ''' Maps the trimmed first two characters of each card message to the full message; LoadScreen
    ''' looks it up with characters 6-7 of a record.
    ''' </summary>
    Private m_cardsCollection As GBasic.GCollectionString

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub LoadMessage()
        Me.Text = GGlobal.MMessage.FindMessage(MessageType.EScreens, Label.ETitle)
        SSTab1.TabPages.Item(0).Text = GGlobal.MMessage.FindMessage(MessageType.EScreens, Label.ESSTab1)
        SSTab1.TabPages.Item(1).Text = GGlobal.MMessage.FindMessage(MessageType.EScreens, Label.ESSTab2)
        cmdok.Text = GGlobal.MMessage.FindMessage(MessageType.EScreens, Label.EcmdOK)
        cmdCancel.Text = GGlobal.MMessage.FindMessage(MessageType.EScreens, Label.EcmdCancel)
        cmdhelp.Text = GGlobal.MMessage.FindMessage(MessageType.EScreens, Label.ECmdHelp)
        lblType.Text = GGlobal.MMessage.FindMessage(MessageType.EScreens, Label.ElblType)
        lblCompany.Text = GGlobal.MMessage.FindMessage(MessageType.EScreens, Label.ElblCompany)
        lblFirstNumber.Text = GGlobal.MMessage.FindMessage(MessageType.EScreens, Label.ElblFirstNumber)
        lblDate.Text = GGlobal.MMessage.FindMessage(MessageType.EScreens, Label.ElblDate)
        lblData.Text = GGlobal.MMessage.FindMessage(MessageType.EScreens, Label.ElblData)
        lblMonth.Text = GGlobal.MMessage.FindMessage(MessageType.EScreens, Label.ElblMonth)
        lblYear.Text = GGlobal.MMessage.FindMessage(MessageType.EScreens, Label.ElblYear)
    End Sub

    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdok.Click
        Dim read As Boolean
        Dim CardsRead As Integer

        cmdok.Enabled = False
        cmdCancel.Enabled = False
        cmdhelp.Enabled = False
        ' Reset before the loop so a flag left set by an earlier run cannot end this one after its
        ' first failed read.
        terminate = False
        listBox.Items.Clear()
        Do While True
            StatusBar1.Panels.Item(0).Text = GGlobal.MMessage.FindMessage(MessageType.EScreens, Label.EInsert)
            read = reader.ReaderDriver.ReadCard(GDevice.GDeclaration.EPaperSource.ESourceA, infocard, "", False)
            If read Then
                LoadScreen()
                CardsRead = CardsRead + 1
                ' Cards 1 to 10 are appended; from the 11th on, the oldest entry at index 0 is
                ' removed first, so the list always shows the ten most recent records.
                If CardsRead < 11 Then
                    listBox.Items.Add(infocard)
                Else
                    listBox.Items.RemoveAt(0)
                    listBox.Items.Add(infocard)
                End If
                Me.Refresh()
                read = reader.ReaderDriver.EjectCard(GDevice.GDeclaration.EPaperSource.ESourceA)
                ' Polls FollowEjectCard until it returns True; there is no other way out, so the
                ' form waits here until the card is taken.
                Do While True
                    StatusBar1.Panels.Item(0).Text = GGlobal.MMessage.FindMessage(MessageType.EScreens, Label.ETake)
                    read = reader.ReaderDriver.FollowEjectCard(GDevice.GDeclaration.EPaperSource.ESourceA)
                    If read Then
                        Exit Do
                    End If
                Loop
            Else
                ' terminate is only checked after a failed read, never after a successful one.
                If terminate Then
                    Exit Do
                End If
                ' Eject the unreadable card before asking whether to retry.
                read = reader.ReaderDriver.EjectCard(GDevice.GDeclaration.EPaperSource.ESourceA)
                ' Yes goes round the outer loop for another read; No ends the session.
                If CShort(MsgBox(GGlobal.MMessage.FindMessage(MessageType.EScreens, Label.EReadProblem), MsgBoxStyle.YesNo)) = MsgBoxResult.No Then
                    Exit Do
                End If
            End If
        Loop
        ' Clear the status prompt and give the buttons back once reading has stopped.
        StatusBar1.Panels.Item(0).Text = ""
        cmdok.Enabled = True
        cmdCancel.Enabled = True
        cmdhelp.Enabled = True
    End Sub

    Private Sub LoadCardsCollection()

        ' The key is Mid(message, 1, 2) trimmed, so a message beginning with "7 " is stored under
        ' the key "7".
        m_cardsCollection.Add(GGlobal.MMessage.FindMessage(MessageType.ECards, CardCodeCard.ETermCard), Trim(Mid(GGlobal.MMessage.FindMessage(MessageType.ECards, CardCodeCard.ETermCard), 1, 2)), Nothing, Nothing)
        m_cardsCollection.Add(GGlobal.MMessage.FindMessage(MessageType.ECards, CardCodeCard.ECreditCard), Trim(Mid(GGlobal.MMessage.FindMessage(MessageType.ECards, CardCodeCard.ECreditCard), 1, 2)), Nothing, Nothing)
        m_cardsCollection.Add(GGlobal.MMessage.FindMessage(MessageType.ECards, CardCodeCard.ELoyalCard), Trim(Mid(GGlobal.MMessage.FindMessage(MessageType.ECards, CardCodeCard.ELoyalCard), 1, 2)), Nothing, Nothing)
        m_cardsCollection.Add(GGlobal.MMessage.FindMessage(MessageType.ECards, CardCodeCard.EExpertCard), Trim(Mid(GGlobal.MMessage.FindMessage(MessageType.ECards, CardCodeCard.EExpertCard), 1, 2)), Nothing, Nothing)
        m_cardsCollection.Add(GGlobal.MMessage.FindMessage(MessageType.ECards, CardCodeCard.EAnonymousLoyalCard), Trim(Mid(GGlobal.MMessage.FindMessage(MessageType.ECards, CardCodeCard.EAnonymousLoyalCard), 1, 2)), Nothing, Nothing)
    End Sub

    Private Sub frmReadCard_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        cmdok.Enabled = True
        cmdCancel.Enabled = True
        cmdhelp.Enabled = True

        m_cardsCollection = New GBasic.GCollectionString()
        LoadCardsCollection()

        LoadMessage()

        ' Must come after LoadCardsCollection and LoadMessage; with no matching reader the OK
        ' button stays disabled and the status bar explains why.
        reader = FindReaderForSupportCard()

        If reader Is Nothing Then
            cmdok.Enabled = False
            StatusBar1.Panels.Item(0).Text = GGlobal.MMessage.FindMessage(MessageType.EScreens, Label.ENoReader)
        End If

    End Sub

    Private Function FindReaderForSupportCard() As GDevice.GReader
        Dim readers As GDevice.GReader()
        readers = GDevice.GReader.GetAllReaders

        For Each reader As GDevice.GReader In readers
            ' Readers are scanned in the order GetAllReaders returns them, and the first one whose
            ' CardSupport is ESupportCARD wins.
            If reader.ReaderType.CardSupport = GDevice.GDeclaration.ECardSupportType.ESupportCARD Then
                Return reader
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Mirrors the OK flag onto the OK button.
    ''' </summary>
    Private Sub UpdateContext()
        'appelé lors de la selection d'un combo

        If OK Then
            cmdok.Enabled = True
        Else
            cmdok.Enabled = False
        End If
    End Sub

    Private Sub LoadScreen()

        ' Only records starting with "==" are decoded. Layout: 3-5 company, 6-7 type key, 8-13
        ' first number, 14-15 month, 16-17 year, 18-33 data. For "==00712000345…", company shows
        ' "7", the type key is "12" and the first number shows "345".
        If Mid(infocard, 1, 2) = "==" Then
            Try
            Me.txtCardType.Text = m_cardsCollection.Item(Mid(infocard, 6, 2))
            ' CInt drops leading zeros, so "007" shows as "7". A non-numeric slice throws, and the Catch
            ' below clears every field.
            Me.GmaskCompany.Text = CStr(CInt(Mid(infocard, 3, 3)))
            Me.GMaskNumBegin.Text = CStr(CInt(Mid(infocard, 8, 6)))
            ' Mid never throws when a record is short; it returns whatever characters exist,
            ' possibly "". So only the CInt slices above can send a short record to the Catch.
            Me.GnumMonth.Text = Mid(infocard, 14, 2)
            Me.GnumYear.Text = Mid(infocard, 16, 2)
            Me.GMaskData.Text = Mid(infocard, 18, 16)
            Catch
                Me.txtCardType.Text = ""
                Me.GmaskCompany.Text = ""
                Me.GMaskNumBegin.Text = ""
                Me.GnumMonth.Text = ""
                Me.GnumYear.Text = ""
                Me.GMaskData.Text = ""
            End Try
        Else
            ' Any record not starting with "==", including an empty one, blanks every field.
            Me.txtCardType.Text = ""
            Me.GmaskCompany.Text = ""
            Me.GMaskNumBegin.Text = ""
            Me.GnumMonth.Text = ""
            Me.GnumYear.Text = ""
            Me.GMaskData.Text = ""
        End If

    End Sub
End Class
