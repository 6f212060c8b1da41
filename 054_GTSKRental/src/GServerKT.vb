' Serves a terminal over a serial port through a GCommKT object, which raises ReceiveData for each
' incoming frame and AbortReceive when a receive fails. A received frame is checked for length and
' LRC, then its function letter picks a handler that looks up article or ticket labels, heel lists
' or article checks, or records a rental operation. strSend is shared state: frmRecv_ReceiveData
' seeds it with the sequence byte and function letter, the handler appends its answer and sends it
' through SendPC, and the finished reply is kept so a repeated frame gets the same answer.
' nSerialPort and strSettings must be set before StartComm; Dispose releases the port object.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Friend Class GServerKT
    Implements System.IDisposable

    ''' <summary>
    ''' Port number, used both to open the port in StartComm and to tag every trace line written
    ''' through MakeTrace.
    ''' </summary>
    Public nSerialPort As Short
    Public strSettings As String

    ''' <summary>
    ''' Declared WithEvents so its AbortReceive and ReceiveData events reach the handlers below;
    ''' Dispose sets it to Nothing, which also detaches them.
    ''' </summary>
    Private WithEvents frmRecv As New GCommKT

    ''' <summary>
    ''' Reply being built for the current frame; it outlives the call so a flagged repeat of the
    ''' same frame can be answered by resending it unchanged.
    ''' </summary>
    Private strSend As String

    ''' <summary>
    ''' A receive the port object gave up on is answered with the same "80" reply as a bad frame.
    ''' </summary>
    Private Sub frmRecv_AbortReceive() Handles frmRecv.AbortReceive
        SendNack()
    End Sub

    ''' <summary>
    ''' Frame layout as read here: two characters holding a sequence byte, one function letter, the
    ''' data, then two characters holding the LRC of everything before them.
    ''' </summary>
    Private Sub frmRecv_ReceiveData(ByRef strRecv As String) Handles frmRecv.ReceiveData

        Dim bCheksum, bStatic As Boolean

        Const FCT_GET_LIBEL As String = "L"
        Const FCT_GET_TALON As String = "T"
        Const FCT_VALIDE_LOC As String = "V"
        Const FCT_TEST_ARTICLE As String = "A"

        Dim chFct As New VB6.FixedLengthString(1)
        Dim nLen As Short

        Dim sData$
        Dim nCheck As Short

        ' Static locals belong to this instance and remember the last frame's sequence, function
        ' and data for repeat detection.
        Static nPrevFct As Short
        Static chPrevCtx As New VB6.FixedLengthString(1)
        Static strPrevData As String


        TraceServer(False, "Recv <" & strRecv & ">")

        'Vérification du LRC
        nLen = Len(strRecv)
        ' The shortest frame is 5 characters: 2 for the sequence byte, 1 for the function and 2
        ' for the LRC, with no data.
        If nLen < 5 Then
            TraceServer(True, "Trame trop courte")
            SendNack()
            Exit Sub
        End If

        ' The high bit of the sequence byte flags a repeated frame; e.g. a value of 133 gives
        ' sequence 5 with the flag set, while 5 gives sequence 5 unflagged.
        nCheck = DecodeByte(strRecv, 1)
        If nCheck >= 128 Then
            nCheck = nCheck - 128
            bCheksum = True
        End If

        ' The LRC read at position nLen-1 must equal the XOR of the first nLen-2 characters, so
        ' the two LRC characters are excluded from their own check.
        If DecodeByte(strRecv, CShort(nLen - 1)) <> CalcLRC(strRecv, CShort(nLen - 2)) Then
            TraceServer(True, "LRC incorrect")
            SendNack()
            Exit Sub
        End If

        'On retire la fonction
        chFct.Value = Mid(strRecv, 3, 1)

        'On retire le statique
        sData = Mid(strRecv, 4, nLen - 5)

        'On verifie le statique
        If bCheksum And (nPrevFct = nCheck) And (chPrevCtx.Value = chFct.Value) And (strPrevData = sData) Then
            ' A flagged frame identical to the previous one is not processed again; the cached
            ' reply is resent, so a rental is not recorded twice when the terminal retries.
            SendPC(strSend)
            Exit Sub
        End If

        ' The previous-frame memory is updated before processing, so a repeat of a rejected frame
        ' gets the cached "80" too.
        nPrevFct = nCheck
        chPrevCtx.Value = chFct.Value
        strPrevData = sData

        ' Every reply starts with the sequence number (flag removed) and the echoed function
        ' letter.
        strSend = Format02X(nCheck) & chFct.Value

        'On affecte
        Select Case chFct.Value

            Case FCT_GET_LIBEL
                bStatic = ProcessFctGetLibel(sData)

            Case FCT_GET_TALON
                bStatic = ProcessFctGetTalon(sData)

            Case FCT_TEST_ARTICLE
                bStatic = ProcessTestArticle(sData)

            Case FCT_VALIDE_LOC
                bStatic = ProcessValideLocation(sData)

            ' An unknown function letter lands here and is answered as an invalid frame.
            Case Else
                bStatic = False

        End Select

        'C'est pas une trame valide
        If Not bStatic Then
            ' Handlers return False only when the data length is wrong; the header seeded in
            ' strSend is then replaced by the bare "80".
            TraceServer(True, "Trame incorrecte <" & chFct.Value & sData & ">")
            strSend = "80"
            SendPC(strSend)
        End If

    End Sub

    ''' <summary>
    ''' Data: a two-character key count, then one 7-character entry per key (type letter plus
    ''' 6-character code).
    ''' </summary>
    Private Function ProcessFctGetLibel(ByRef strData As String) As Boolean
        'Format pour répondre GET_LIBEL
        ' Nombre de codes (04/xx, 1 car ) - xx car. max pour chaques codes = 7 multiple
        ' Code Article (00/xx, 6 car) ou Type Forfait (00/xxx, 3 car)
        ' Selon 00, libellé article ou forfait (30 car. fixes ou multiple du nombre de codes)
        'Répond 'xx' + Caractère de départ + C/T + Libellé multiple (30 car. fixes selon nombre de codes)

        Dim nLen, nNbKeys As Short

        Dim chType As New VB6.FixedLengthString(1)
        Dim sCode As String
        Dim nPos As Short

        Dim sLabel As String
        Dim chFamily As New VB6.FixedLengthString(1)
        Dim i As Short


        nLen = Len(strData)
        If nLen < 2 Then
            ProcessFctGetLibel = False
            Exit Function
        End If

        ' With 2 keys the data must be 2 + 2*7 = 16 characters long; the entries then start at
        ' positions 3 and 10.
        nNbKeys = DecodeByte(strData, 1)
        If nLen <> nNbKeys * 7 + 2 Then
            ProcessFctGetLibel = False
            Exit Function
        End If

        ' The reply echoes the two count characters, then gives 31 characters per key: a family
        ' letter and a 30-character label.
        strSend = strSend & Left(strData, 2)
        For i = 0 To nNbKeys - 1
            nPos = i * 7 + 3
            chType.Value = Mid(strData, nPos, 1)
            sCode = Mid(strData, nPos + 1, 6)

            ' Only type "C" is looked up as an article; any other letter is treated as a ticket
            ' using the first 3 code characters.
            If chType.Value = "C" Then
                GetInfoArticle(sCode, sLabel, chFamily.Value)
            Else
                GetInfoTicket(Left(sCode, 3), sLabel, chFamily.Value)
            End If
            ' Unknown codes still produce an entry (a fallback label with family "X"), so the
            ' reply always has one entry per requested key.
            strSend = strSend & chFamily.Value & PadString(sLabel, 30)
        Next i

        SendPC(strSend)
        ProcessFctGetLibel = True
    End Function

    ''' <summary>
    ''' Takes a 6-character article code, finds heels matching the article's sole length and returns
    ''' up to 8 entries of 15 characters, two per line.
    ''' </summary>
    Private Function ProcessFctGetTalon(ByRef strCode As String) As Boolean

        ' Code Forfait sur 3 carac (3 car)
        ' On ne tient pas compte du code Coil (1 car)
        ' Répond 'xx' + Caractère de départ + L + Chunck de 8 talons max. de 15 car. (Code Going + ": " + Code Heels )

        Dim Article As New GGArticle.GArticle
        Dim code As New GBasic.GBString
        Dim listOfHeel As New GGArticle.GCollectionGHeel
        Dim i As Short

        If Len(strCode) <> 6 Then
            ProcessFctGetTalon = False
            Exit Function
        End If
        code.Value = Trim(strCode)
        ' An unknown article or a failed heel lookup still sends the header-only reply and reports
        ' success.
        If Article.Find(GGlobal.MyCompanyCode, code) Then
            Dim heelCodeLabel As String
            If UpgradeSupport.GGArticleGArticleGlobal_definst.GART.FindHeelsFromLength(GGlobal.MyCompanyCode, Article.SoleLength, listOfHeel) Then
                For Each heel As GGArticle.GHeel In listOfHeel
                    ' i counts entries already written, so a line feed goes before the 3rd, 5th
                    ' and 7th entries, giving pairs like "A B" LF "C D".
                    If i > 0 And (i And 1) = 0 Then
                        strSend = strSend & vbLf
                    End If
                    i = i + 1
                    heelCodeLabel = Trim(heel.BindingCode.Value) + ": " + heel.HeelCode.Value
                    strSend = strSend & PadString(heelCodeLabel, 15)
                    ' At most 8 heels are sent whatever the list holds.
                    If i >= 8 Then
                        Exit For
                    End If
                Next

            End If

        End If

        SendPC(strSend)
        ProcessFctGetTalon = True

    End Function

    ''' <summary>
    ''' Fills the answer codes for an article check; data is the context letter, the 6-character
    ''' article code at position 2 and a reference field from position 8.
    ''' </summary>
    Private Sub ProcessTestArticle_(ByRef strData As String, ByRef chRep As String, ByRef chRepLoc As String, ByRef strLabel As String, ByRef chFamily As String, ByRef chRepStatut As String, ByRef chRepSiteLoc As String, ByRef strLibStatut As String)
        Dim chCtxChar As New VB6.FixedLengthString(1)
        Dim Article, PrevArticle As New GGArticle.GArticle
        Dim sTmpCode, OldArticleCode, ArticleCode As New GBasic.GBString
        Dim strGrpCode As String
        Dim infoItem As New GData.GInfoListItem


        ' Defaults mean "no problem"; the early exits below leave the remaining codes at these
        ' values.
        chRep = "0"
        chRepLoc = "0"
        chFamily = "X"
        chRepStatut = "0"
        chRepSiteLoc = "0"

        'cond prealable' on teste une aritcle
        chCtxChar.Value = Left(strData, 1)
        ' chRep codes: 2 unknown article, 3 ticket group differs, 1 same group but different
        ' ticket code, 0 match.
        ArticleCode.Value = Trim(Mid(strData, 2, 6))
        If Not Article.Find(GGlobal.MyCompanyCode, ArticleCode) Then
            chRep = "2" ' article Inconnu
            Exit Sub
        End If
        strLabel = Article.Label.Value
        strGrpCode = GetTicketGroupCode(GGlobal.MyCompanyCode, Article.TicketCode, Article.TicketMinUnit.Value)
        chFamily = GetFamilyCharFromTicketGroupCode(strGrpCode)

        'cond sur forfait (R/M/E/A)
        If chCtxChar.Value = "R" Then
            ' For withdrawal ("R") the reference is a 3-character ticket code, resolved with
            ' minimum unit 1.
            sTmpCode.Value = Mid(strData, 8, 3)
            If GetTicketGroupCode(GGlobal.MyCompanyCode, sTmpCode, 1) <> strGrpCode Then
                chRep = "3" ' mauvais type
                Exit Sub
            End If

            ' A different ticket code is only a warning here; the status, site and rental checks
            ' still run.
            If (Article.TicketCode.Value <> sTmpCode.Value) Then
                chRep = "1" 'Mauvais forfait
            End If
        ElseIf (chCtxChar.Value = "M") Or (chCtxChar.Value = "E") Then

            ' For modification and exchange the reference is the article being replaced, compared
            ' through its own ticket group and ticket code.
            OldArticleCode.Value = Trim(Mid(strData, 8, 6))

            If Not PrevArticle.Find(GGlobal.MyCompanyCode, OldArticleCode) Then
                ' Article Inconnu
                chRep = "2"
                Exit Sub
            Else

                If GetTicketGroupCode(PrevArticle.CompanyCode, PrevArticle.TicketCode, PrevArticle.TicketMinUnit.Value) <> strGrpCode Then
                    chRep = "3" ' mauvais type
                    ' Modification stops at the first ticket mismatch, while exchange records it
                    ' and continues to the later checks.
                    If (chCtxChar.Value = "M") Then
                        Exit Sub
                    End If
                Else

                    If (Article.TicketCode.Value <> PrevArticle.TicketCode.Value) Then
                        chRep = "1" 'Mauvais forfait
                        If (chCtxChar.Value = "M") Then
                            Exit Sub
                        End If
                    End If
                End If
            End If
        End If


        ' cond sur statut
        If Article.StatusCode.Value <> UpgradeSupport.GGArticleGArticleGlobal_definst.GART.ConfRentableStatus.Value Then
            ' Pas Rentable!!! '
            If UpgradeSupport.GDataGDGlobal_definst.GD.FindInfoListItem(GGlobal.MyCompanyCode, UpgradeSupport.GGArticleGArticleGlobal_definst.GART.ConfStatus, Article.StatusCode, infoItem) Then
                ' The status label is prefixed with a space; a status missing from the configured
                ' list falls back to the EUnknownStatus message.
                strLibStatut = " " & infoItem.Label.Value
            Else
                strLibStatut = GGlobal.MMessage.FindMessage(Messages.mObjects.EUnknownStatus, Messages.mContexts.ENoComment)
            End If
            chRepStatut = "1"
        End If

        ' cond sur site 
        If (GGlobal.strMySiteCode <> "") And (Article.SiteCode.Value <> "") Then
            ' The site check only applies when both this server and the article have a site code.
            If GGlobal.strMySiteCode <> Article.SiteCode.Value Then
                'Article in another site
                chRepSiteLoc = "1"
            End If
        End If

        'Cond sur location (sauf batons)
        If chFamily <> "B" Then
            ' Poles (family "B") are never checked for an existing rental, so their rental flag
            ' stays "0".
            chRepLoc = CStr(IIf(UpgradeSupport.DrariRiaGRentGlobal_definst.GRent.IsAlreadyRent(GGlobal.MyCompanyCode, ArticleCode), "1", "0"))
        End If

    End Sub

    ''' <summary>
    ''' Data is exactly 13 characters: context letter, 6-character article code, 6-character
    ''' reference.
    ''' </summary>
    Private Function ProcessTestArticle(ByRef strData As String) As Boolean

        ' code contexte (R/M/E)
        ' code article frais (1 car. R/M/E) - 6 carac max => soit 7 char
        ' code article ancien (1 car. R) - 6 carac max  M/E => soit 7 char => le total est de 13

        Dim chCtxArticle As New VB6.FixedLengthString(1)
        Dim chCtxArtRef As New VB6.FixedLengthString(1)
        Dim strLabel As String
        Dim chFamily As New VB6.FixedLengthString(1)
        Dim chRepStatut As String
        Dim chRepSiteLoc As String
        Dim strLibStatut As String

        If Len(strData) <> 13 Then
            ProcessTestArticle = False
            Exit Function
        End If
        ' The one-character fixed strings take the first character of each code; chCtxArtRef
        ' receives chRep and chCtxArticle receives chRepLoc.
        ProcessTestArticle_(strData, chCtxArtRef.Value, chCtxArticle.Value, strLabel, chFamily.Value, chRepStatut, chRepSiteLoc, strLibStatut)

        ' Reply after the header: article code, rental flag, family, 30-character label, status
        ' flag, site flag and 30-character status label, i.e. 65 characters.
        strSend = strSend & chCtxArtRef.Value & chCtxArticle.Value & chFamily.Value & PadString(strLabel, 30) & chRepStatut & chRepSiteLoc & PadString(strLibStatut, 30)

        SendPC(strSend)
        ProcessTestArticle = True

    End Function

    ''' <summary>
    ''' Records a rental operation from a fixed 45-character record and answers "0" on success or
    ''' "1" with an error text.
    ''' </summary>
    Private Function ProcessValideLocation(ByRef strData As String) As Boolean
        ' Appelle la fonction set_article_code du module grent
        ' Code option (1 car, R/M/A/E) appelle la version retrait, modification, ajout ou echange de la ocntrole de plage
        ' Code client (7 car, format classique 'xxyyyyy') => Code client gtsk (obligatoire)
        ' Code badge (24 car, left justified space padding pour les deux codes) => Code badge (optionnel)
        ' Code Article - 6 char Max
        '    -> Pour Retrait/Modif => Article frais
        '    -> Pour echange => Article rendu

        ' Code Article - 6 char Max
        '    -> Pour Retrait/Modif/Ajout => Article frais
        '    -> Pour echange => Article rendu
        ' code ancien article (6 car. PSK. 'xxyyyy' SNP, 'xxAyyyy'code alpha) pour echange!

        Dim chCtxChar As New VB6.FixedLengthString(1)
        Dim sCodeClient, sCodeCarte As GBasic.GBString
        Dim nCodeGamme As GBasic.GBInteger
        Dim sArticleCode As GBasic.GBString
        Dim sOldArticleCode As GBasic.GBString
        Dim bTest As Boolean
        Dim strMsgError As New GUI.GErrorMessage
        Dim nSkiSurvey As New GBasic.GBInteger

        sCodeClient = New GBasic.GBString
        sCodeCarte = New GBasic.GBString
        nCodeGamme = New GBasic.GBInteger
        sArticleCode = New GBasic.GBString
        sOldArticleCode = New GBasic.GBString

        ' Par défaut = 1
        nSkiSurvey.Value = 1

        ' 7 client + 24 badge + 1 context + 1 range + 6 article + 6 old article characters = 45.
        If Len(strData) <> 45 Then
            ProcessValideLocation = False
            Exit Function
        End If

        sCodeClient.Value = Left(strData, 7)
        ' Two zeros are inserted after the first two characters, e.g. "AB12345" becomes
        ' "AB0012345".
        sCodeClient.Value = sCodeClient.Value.Insert(2, "00")

        sCodeCarte.Value = Trim(Mid(strData, 8, 24))
        chCtxChar.Value = Mid(strData, 32, 1)
        ' Val of a non-numeric character gives 0.
        nCodeGamme.Value = Val(Mid(strData, 33, 1))
        sArticleCode.Value = Trim(Mid(strData, 34, 6))
        sOldArticleCode.Value = Trim(Mid(strData, 40, 6))

        TraceServer(False, "Client <" & sCodeClient.Value & "> - Badge <" & sCodeCarte.Value & "> - Contexte=" & chCtxChar.Value & _
                    " - Case=" & CStr(nCodeGamme.Value) & " - Article <" & sArticleCode.Value & "> - OldCode <" & sOldArticleCode.Value & ">")
        ' With rental recording disabled, every request is answered as successful without any
        ' rental call.
        If GGlobal.bDontUseRental Then
            bTest = True
            GoTo Normal_Exit
        End If

        Select Case chCtxChar.Value
            ' A context letter outside R/M/A/E makes no call, so bTest stays False and the error
            ' reply is sent.
            Case "R"
                bTest = UpgradeSupport.DrariRiaGRentGlobal_definst.GRent.SetArticleCode(GGlobal.MyCompanyCode, sCodeClient, sCodeCarte, nCodeGamme, sOldArticleCode, nSkiSurvey, sArticleCode, True)
            Case "M"
                bTest = UpgradeSupport.DrariRiaGRentGlobal_definst.GRent.ChangeArticleCode(GGlobal.MyCompanyCode, sCodeClient, sCodeCarte, nCodeGamme, sOldArticleCode, sArticleCode, True)
            Case "A"
                bTest = UpgradeSupport.DrariRiaGRentGlobal_definst.GRent.AddArticle(GGlobal.MyCompanyCode, sCodeClient, sCodeCarte, nCodeGamme, sArticleCode, True)
            Case "E"
                bTest = UpgradeSupport.DrariRiaGRentGlobal_definst.GRent.ExchangeArticle(GGlobal.MyCompanyCode, sCodeClient, sCodeCarte, nCodeGamme, sOldArticleCode, sArticleCode)
        End Select

Normal_Exit:

        If bTest Then
            strSend = strSend & "0"
        Else
            strSend = strSend & "1" & "Erreur enregistrement location" & vbLf & "Contactez votre fournisseur"
        End If

        ' The terminal gets its answer before the error is shown locally.
        SendPC(strSend)

        If Not bTest Then
            GUI.GErrorMessage.Display(UpgradeSupport.DrariRiaGRentGlobal_definst.GRent.Error, True, "")
        End If

        ' Always True once the length is right, so a failed rental is reported in the reply text
        ' and never as an "80" invalid frame.
        ProcessValideLocation = True

    End Function

    ''' <summary>
    ''' Looks up a ticket with minimum unit 1; when it is unknown the label embeds the code and the
    ''' family is "X".
    ''' </summary>
    Private Function GetInfoTicket(ByRef strTicketCode As String, ByRef strLabel As String, ByRef chFamily As String) As Boolean
        Dim Ticket As New GData.GTicket
        Dim strCode As New GBasic.GBString
        Dim GrpCode As String
        Dim bRet As Boolean

        strCode.Value = strTicketCode
        bRet = UpgradeSupport.GDataGDGlobal_definst.GD.FindTicket(GGlobal.MyCompanyCode, strCode, 1, Ticket)

        If bRet Then

            strLabel = Ticket.Label.Value
            GrpCode = GetTicketGroupCode(GGlobal.MyCompanyCode, strCode, 1)
            chFamily = GetFamilyCharFromTicketGroupCode(GrpCode)

        Else
            strLabel = "Type inconnu  <" & strTicketCode & ">"
            chFamily = "X"
        End If

        GetInfoTicket = bRet
    End Function

    ''' <summary>
    ''' Because the code is passed ByRef, trimming it here also trims the caller's variable.
    ''' </summary>
    Private Function GetInfoArticle(ByRef strArticleCode As String, ByRef strLabel As String, ByRef chFamily As String) As Boolean
        Dim Article As New GGArticle.GArticle
        Dim ArticleCode As New GBasic.GBString
        Dim GrpCode As String
        Dim bRet As Boolean

        strArticleCode = Trim(strArticleCode)
        ArticleCode.Value = strArticleCode
        bRet = Article.Find(GGlobal.MyCompanyCode, ArticleCode)
        If bRet Then

            strLabel = Article.Label.Value
            GrpCode = GetTicketGroupCode(GGlobal.MyCompanyCode, Article.TicketCode, Article.TicketMinUnit.Value)
            chFamily = GetFamilyCharFromTicketGroupCode(GrpCode)

        Else
            strLabel = "Code inconnu"
            chFamily = "X"
        End If

        GetInfoArticle = bRet

    End Function

    ''' <summary>
    ''' XOR of the character codes of the first nb characters; e.g. "05" gives 48 Xor 53 = 5 and
    ''' "80" gives 56 Xor 48 = 8.
    ''' </summary>
    Private Function CalcLRC(ByRef buf As String, ByRef nb As Short) As Short
        Dim i, nLrc As Short

        nLrc = 0

        For i = 1 To nb
            nLrc = nLrc Xor Asc(Mid(buf, i, 1))
        Next i

        CalcLRC = nLrc

    End Function

    Private Enum EfrmMain
        EStartComm
        EStatusNotRentable
    End Enum

    ''' <summary>
    ''' Errors pass True so they are displayed; traffic traces pass False.
    ''' </summary>
    Private Sub TraceServer(ByRef bForceDisplay As Boolean, ByRef str_Renamed As String)
        MakeTrace(nSerialPort, str_Renamed, bForceDisplay)
    End Sub

    ''' <summary>
    ''' Opens the port with nSerialPort and strSettings; after that, all work is driven by frmRecv's
    ''' events.
    ''' </summary>
    Public Sub StartComm()

        'Si Pas de SerialPort de disponible ou déjà utilisé

        If frmRecv.StartComm(nSerialPort, strSettings) Then
            MakeTrace(nSerialPort, MMessage.FindMessage(Messages.mObjects.EKey, Messages.mContexts.ECarriageField), True)
        End If

    End Sub

    ''' <summary>
    ''' Setting the field to Nothing makes a second Dispose call do nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not frmRecv Is Nothing Then
            frmRecv.Dispose()
            frmRecv = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Sends STX, the payload, the LRC formatted by Format02X, then ETX; the LRC covers the payload
    ''' only, not STX.
    ''' </summary>
    Private Sub SendPC(ByRef buf As String)
        Dim nLen As Short
        Dim LRC As Short
        TraceServer(False, "Send <" & buf & ">")

        nLen = Len(buf)
        'Calcul du LRC par buf successifs
        LRC = CalcLRC(buf, nLen)

        'Envoi du buffer
        frmRecv.Send(Chr(GDeclaration.STX) & buf & Format02X(LRC) & Chr(GDeclaration.ETX))
    End Sub

    ''' <summary>
    ''' The literal is sent directly, so strSend and the cached reply are left as they were.
    ''' </summary>
    Private Sub SendNack()
        SendPC("80")
    End Sub

    ''' <summary>
    ''' Resolves a ticket's group code through a GTicket built from company, code and minimum unit;
    ''' a failed lookup returns an empty string.
    ''' </summary>
    Private Function GetTicketGroupCode(ByRef CompanyCode As GBasic.GBString, ByRef TicketCode As GBasic.GBString, ByRef TicketMinUnit As Short) As String
        Dim Ticket As New GData.GTicket
        Dim TicketType As New GBasic.GBString

        Ticket.CompanyCode.Value = CompanyCode.Value
        Ticket.Code.Value = TicketCode.Value
        Ticket.MinUnit = TicketMinUnit

        If Ticket.GetType_Renamed(TicketType) Then
            GetTicketGroupCode = TicketType.Value
        Else
            GetTicketGroupCode = ""
        End If
    End Function

    ''' <summary>
    ''' Maps the configured ski, boot and pole group codes to S, C and B; any other group, including
    ''' an unresolved one, gives "X".
    ''' </summary>
    Private Function GetFamilyCharFromTicketGroupCode(ByVal TicketGroupCode As String) As String
        Const FAM_BATONS As String = "B"
        Const FAM_CHAUSSURES As String = "C"
        Const FAM_SKIS As String = "S"
        Const FAM_DIVERS As String = "X"

        ' The cases are tried in order, so if two configured codes were equal the earlier family
        ' would win.
        Select Case TicketGroupCode
            Case UpgradeSupport.GGArticleGArticleGlobal_definst.GART.ConfSkis.Value
                GetFamilyCharFromTicketGroupCode = FAM_SKIS
            Case UpgradeSupport.GGArticleGArticleGlobal_definst.GART.ConfBoots.Value
                GetFamilyCharFromTicketGroupCode = FAM_CHAUSSURES
            Case UpgradeSupport.GGArticleGArticleGlobal_definst.GART.ConfSticks.Value
                GetFamilyCharFromTicketGroupCode = FAM_BATONS
            Case Else
                GetFamilyCharFromTicketGroupCode = FAM_DIVERS
        End Select
    End Function

End Class
