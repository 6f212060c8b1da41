' Keeps a per-season local DAO database whose CCashState table records, for each cash-desk state,
' how far it has got: stopped, transmitted, accounted. The table is filled from two sources.
' InitControlSale reads the GUI sale SCashStateControl rows of one desk, and ReceiveControlSale
' takes ZIP archives made by SendControlSale on other desks, opens each with
' InsertFileInControlSale and merges its rows. ConnectGControlSale must open MDBCS before any
' query. Both merges walk two InternalRef-ordered recordsets side by side, recompute ControlState
' from the Status bits, and then write updates and inserts in one transaction.
Option Strict Off
Option Explicit On
Imports GData.GData
Imports GBasic.GDeclaration


Public Class GControlSale

    ''' <summary>
    ''' The constructor also stores this object in the global MDBControlSale, so both names refer to
    ''' the same connection.
    ''' </summary>
    Public MDBCS As GBasic.GMDBDAO
    ''' <summary>
    ''' Set only by ConnectGControlSale; SendControlSale zips this path.
    ''' </summary>
    Public strPathControlSale As String
    ''' <summary>
    ''' Group name given to ZipFiles on send and compared with the unzipped folder name on receive.
    ''' </summary>
    Private Const ID_CONTROL_SALE As String = "CONTROL_SALE"

    ''' <summary>
    ''' Codes passed to GADMI.Error.Init by ReceiveControlSale.
    ''' </summary>
    Private Enum Error_Renamed
        EBadZipFile
        EDiskEmpty
        EMakeTempDir
        ESeasonNotValid
    End Enum

    'Bits of the Status field of a cash state
    <Flags()> _
    Private Enum ECashStateBits
        ''' <summary>
        ''' In both merge methods, a stored row that still has this bit is always replaced by the
        ''' incoming row.
        ''' </summary>
        ECSBOpened = 1
        ECSBStopped = 2
        ECSBTransmitted = 4
        ECSBAccounted = 8
        ECSBAdjusted = 32
    End Enum

    Public Sub New()
        MDBCS = New GBasic.GMDBDAO
        MDBControlSale = MDBCS
    End Sub

    Public Function ConnectGControlSale() As Boolean
        Dim strFileName As String
        Dim SeasonPath As String
        Dim bRes As Boolean
        strFileName = ""
        bRes = config.ReadString("Database", "GControlSale", "", strFileName, False)

        If bRes Then
            SeasonPath = GBasicGlobal.GB.GLocalPath & "\LOCALDB\" & GBasicGlobal.GB.ActiveSeasonCode

            ' MkDir creates only this last folder level, so LOCALDB itself must already exist.
            If Dir(SeasonPath, FileAttribute.Directory) = "" Then
                MkDir(SeasonPath)
            End If
            strPathControlSale = SeasonPath & "\" & strFileName
            ' The model copy is made only when no file exists yet, so control data gathered
            ' earlier in the season is kept.
            If Dir(strPathControlSale) = "" Then
                FileCopy(GBasicGlobal.GB.G7Path & "\ModelLocalDB\" & strFileName, strPathControlSale)
            End If
            bRes = MDBCS.Init(strPathControlSale)

        End If
        ConnectGControlSale = bRes
    End Function

    Public Sub DisconnectGControlSale()

        MDBCS.Dispose()

    End Sub
    'Execute a query with result
    Function ExecuteQueryWithResult(ByRef req As String, ByRef rs As DAO.Recordset, ByRef nbr As Integer) As Boolean
        ' Runs the query on the local control database; rs and nbr are filled through their ByRef
        ' arguments.
        ExecuteQueryWithResult = MDBCS.ExecuteQueryWithResult(req, rs, nbr)
    End Function

    ''' <summary>
    ''' Looks the state up in GT by company and InternalRef. When it is found, the function sets the
    ''' Transmitted bit and copies the position and accounting date, then returns True so the caller
    ''' marks the row changed. When it is not found, nothing is touched and it returns False.
    ''' </summary>
    Private Function CheckTransmitted(ByRef CCashState As GCCashState) As Boolean
        Dim GAccountState As GTransmission.GAccountState

        GAccountState = New GTransmission.GAccountState

        CheckTransmitted = False
        If GT.FindAccountState(CCashState.CompanyCode, CCashState.InternalRef, GAccountState) Then
            CheckTransmitted = True
            CCashState.Status = CCashState.Status Or ECashStateBits.ECSBTransmitted

            CCashState.PositionNumber = GAccountState.PositionNumber
            CCashState.AccountingDate.Value = GAccountState.AccountingDate.Value
        End If
    End Function

    ''' <summary>
    ''' Compares the accounted and adjusted bits (mask 8 Or 32 = 40), the position and the
    ''' accounting date with the GA copy. E.g. local Status 6 and GA Status 9: the masked values 0
    ''' and 8 differ, so the new Status is (6 And 6) Or (9 And 40) = 14. The rebuild keeps only bits
    ''' 2 and 4 from the local value, so the Opened bit is dropped here.
    ''' </summary>
    Private Function CheckAccounted(ByRef CCashState As GCCashState) As Boolean
        Dim GCashState As GAccount.GCashState

        GCashState = New GAccount.GCashState

        CheckAccounted = False
        If GA.FindCashState(CCashState.CompanyCode, CCashState.InternalRef, GCashState) Then
            If (CCashState.Status And (ECashStateBits.ECSBAccounted Or ECashStateBits.ECSBAdjusted)) <> (GCashState.Status And (ECashStateBits.ECSBAccounted Or ECashStateBits.ECSBAdjusted)) Or CCashState.PositionNumber <> GCashState.PositionNumber Or CCashState.AccountingDate.Value <> GCashState.AccountingDate.Value Then
                CheckAccounted = True
                ' Bits 2 and 4 are kept from the local value; bits 8 and 32 are taken from GA.
                CCashState.Status = (CCashState.Status And (ECashStateBits.ECSBStopped Or ECashStateBits.ECSBTransmitted)) Or (GCashState.Status And (ECashStateBits.ECSBAccounted Or ECashStateBits.ECSBAdjusted))
                CCashState.PositionNumber = GCashState.PositionNumber
                CCashState.AccountingDate.Value = GCashState.AccountingDate.Value
            End If
        Else
            ' With no GA record, only the Accounted bit is taken back. The subtraction runs only
            ' when bit 8 is set, so it clears just that bit and leaves Adjusted as it is.
            If (CCashState.Status And ECashStateBits.ECSBAccounted) <> 0 Then
                CheckAccounted = True
                CCashState.Status = CCashState.Status - ECashStateBits.ECSBAccounted
            End If
        End If
    End Function

    'Init a GCCashState from a rs. If bControlSale is set, ControlState and IsAjusted are read too. If ForGuiSale is set, the Comment is not read
    Private Sub InitCCashState(ByRef CCashState As GCCashState, ByVal rs As DAO.Recordset, ByVal bControlSale As Boolean, ByVal ForGuiSale As Boolean)
        ' Reads the current row only; the caller moves the cursor. Text fields go through SQLToVB,
        ' and the numeric and date fields are assigned straight from Field.Value.
        With CCashState

            .CompanyCode.SQLToVB(rs.Fields("CompanyCode").Value)
            .InternalRef.SQLToVB(rs.Fields("InternalRef").Value)
            .UserCode.SQLToVB(rs.Fields("UserCode").Value)
            .CashDeskCode.SQLToVB(rs.Fields("CashDeskCode").Value)
            .CashDeskModelCode.SQLToVB(rs.Fields("CashDeskModelCode").Value)
            .CreationDate.Value = rs.Fields("CreationDate").Value
            .PositionNumber = rs.Fields("PositionNumber").Value
            .AccountingDate.Value = rs.Fields("AccountingDate").Value
            .NumFirstTicket = rs.Fields("NumFirstTicket").Value
            .NumLastTicket = rs.Fields("NumLastTicket").Value
            .Status = rs.Fields("Status").Value
            .TurnOver.Value = rs.Fields("TurnOver").Value
            If Not ForGuiSale Then
                .Comment.SQLToVB(rs.Fields("Comment").Value)
            End If

            If bControlSale Then
                .ControlState = rs.Fields("ControlState").Value
                .IsAjusted.Value = rs.Fields("IsAjusted").Value
            End If
        End With
    End Sub
    'clever gestion of scashcash control state
    Private Function SetControlStateInit(ByRef Status As Short, ByRef bCentral As Boolean) As Short
        ' The checks run in order and the first unmet one decides. Central sites check stopped,
        ' then accounted; other sites check stopped, then transmitted. E.g. Status 3 on a
        ' non-central site is stopped but not transmitted, giving ECCSSNotTransmitted; Status 1
        ' gives ECCSSNotStopped on either.
        If bCentral Then
            If (Status And ECashStateBits.ECSBStopped) <> ECashStateBits.ECSBStopped Then
                'cash desk not stopped
                SetControlStateInit = GDeclaration.EControlCashStateStatus.ECCSSNotStopped
            ElseIf (Status And ECashStateBits.ECSBAccounted) <> ECashStateBits.ECSBAccounted Then
                'cash desk not acounted
                SetControlStateInit = GDeclaration.EControlCashStateStatus.ECCSSNotAcounted
            Else
                'cash desk accounted
                SetControlStateInit = GDeclaration.EControlCashStateStatus.ECCSSOK
            End If
        Else
            If (Status And ECashStateBits.ECSBStopped) <> ECashStateBits.ECSBStopped Then
                'cash desk not stopped
                SetControlStateInit = GDeclaration.EControlCashStateStatus.ECCSSNotStopped
            ElseIf (Status And ECashStateBits.ECSBTransmitted) <> ECashStateBits.ECSBTransmitted Then
                'Gcashdesk not transmitted
                SetControlStateInit = GDeclaration.EControlCashStateStatus.ECCSSNotTransmitted
            Else
                'Gcashdesk transmitted
                SetControlStateInit = GDeclaration.EControlCashStateStatus.ECCSSOK
            End If
        End If
    End Function

    ''' <summary>
    ''' Requires stopped, transmitted and accounted, in that order. E.g. Status 6 gives
    ''' ECCSSNotAcounted and 14 gives ECCSSOK. Status 12 gives ECCSSNotStopped even though it is
    ''' accounted.
    ''' </summary>
    Private Function SetControlStateReceive(ByRef Status As Short) As Short
        If (Status And ECashStateBits.ECSBStopped) <> ECashStateBits.ECSBStopped Then
            'cash desk not stopped
            SetControlStateReceive = GDeclaration.EControlCashStateStatus.ECCSSNotStopped
        ElseIf (Status And ECashStateBits.ECSBTransmitted) <> ECashStateBits.ECSBTransmitted Then
            'cash desk not transmitted
            SetControlStateReceive = GDeclaration.EControlCashStateStatus.ECCSSNotTransmitted
        ElseIf (Status And ECashStateBits.ECSBAccounted) <> ECashStateBits.ECSBAccounted Then
            'cash desk not acounted
            SetControlStateReceive = GDeclaration.EControlCashStateStatus.ECCSSNotAcounted
        Else
            SetControlStateReceive = GDeclaration.EControlCashStateStatus.ECCSSOK
        End If

    End Function

    ''' <summary>
    ''' The source is the desk's SCashStateControl rows from MyGGUISale; the target is the local
    ''' CCashState rows for the same company and desk. It returns False if either query fails.
    ''' </summary>
    Public Function InitControlSale(ByRef CompanyCode As GBasic.GBString, ByRef CashDeskCode As GBasic.GBString, ByRef bCentral As Boolean) As Boolean
        Dim req As String
        Dim rs As DAO.Recordset
        Dim RsControlSale As DAO.Recordset
        Dim Nbr As Integer
        Dim CCashState As GCCashState
        Dim NewCCashStateCollection As Collection
        Dim UpdateCCashStateCollection As Collection
        Dim EventEOF As Boolean

        rs = Nothing
        RsControlSale = Nothing

        NewCCashStateCollection = New Collection
        UpdateCCashStateCollection = New Collection

        req = "SELECT * from SCashStateControl WHERE CompanyCode" & CompanyCode.VBtoSQLEgal & " AND CashDeskCode" & CashDeskCode.VBtoSQLEgal & " ORDER BY InternalRef"
        If MyGGUISale.ExecuteQueryWithResult(req, rs, Nbr) Then
            req = "SELECT * from CCashState WHERE CompanyCode" & CompanyCode.VBtoSQLEgal & " AND CashDeskCode" & CashDeskCode.VBtoSQLEgal & " ORDER BY InternalRef"
            If MDBCS.ExecuteQueryWithResult(req, RsControlSale, Nbr) Then
                ' Merge walk: both recordsets are sorted by InternalRef, so the local cursor only
                ' moves forward and stops at the first ref that is not smaller than the source
                ' ref.
                While Not rs.EOF

                    Dim CashStateInternalRef As String
                    CashStateInternalRef = GBasic.GBString.ConvertFromSQL(rs.Fields("InternalRef").Value)

                    Dim RsControlSaleIntrnalRef As String = Nothing
                    While Not RsControlSale.EOF
                        RsControlSaleIntrnalRef = GBasic.GBString.ConvertFromSQL(RsControlSale.Fields("InternalRef").Value)
                        If RsControlSaleIntrnalRef >= CashStateInternalRef Then Exit While
                        RsControlSale.MoveNext()
                    End While


                    CCashState = New GCCashState()
                    ' Set when no local row matches: either the local cursor ran out, or it
                    ' stopped at a larger ref. E.g. source A, C against local A, B, D: for C the
                    ' cursor skips B and stops at D, so C is new. OrElse skips the comparison when
                    ' the local set is at EOF.
                    EventEOF = RsControlSale.EOF OrElse RsControlSaleIntrnalRef <> CashStateInternalRef

                    Dim CashStateChanged As Boolean = False

                    If EventEOF Then
                        InitCCashState(CCashState, rs, False, True)
                    Else
                        ' A local row still marked opened is replaced by the source row and
                        ' flagged changed. Otherwise the stored row is kept, including its
                        ' ControlState and IsAjusted columns.
                        If (CShort(RsControlSale.Fields("Status").Value) And ECashStateBits.ECSBOpened) = ECashStateBits.ECSBOpened Then
                            CashStateChanged = True
                            InitCCashState(CCashState, rs, False, True)
                        Else
                            InitCCashState(CCashState, RsControlSale, True, False)
                        End If
                    End If

                    ' Non-central sites query GT only for states that are stopped but not yet
                    ' transmitted.
                    If Not bCentral And (CCashState.Status And ECashStateBits.ECSBStopped) = ECashStateBits.ECSBStopped And Not ((CCashState.Status And ECashStateBits.ECSBTransmitted) = ECashStateBits.ECSBTransmitted) Then
                        CashStateChanged = CashStateChanged Or CheckTransmitted(CCashState)
                    End If
                    ' Central sites check every stopped state against GA.
                    If bCentral And (CCashState.Status And ECashStateBits.ECSBStopped) = ECashStateBits.ECSBStopped Then
                        CashStateChanged = CashStateChanged Or CheckAccounted(CCashState)
                    End If

                    ' ControlState and IsAjusted are always recomputed from Status, overriding any
                    ' stored values.
                    CCashState.ControlState = SetControlStateInit(CCashState.Status, bCentral)

                    CCashState.IsAjusted.Value = (CCashState.Status And ECashStateBits.ECSBAdjusted) = ECashStateBits.ECSBAdjusted

                    ' Unmatched rows are queued for insert. Matched rows are queued for update
                    ' only when something changed, so unchanged rows are not rewritten.
                    If EventEOF Then
                        NewCCashStateCollection.Add(CCashState)
                    ElseIf CashStateChanged Then
                        UpdateCCashStateCollection.Add(CCashState)
                    End If
                    CCashState = Nothing
                    rs.MoveNext()
                End While

                RsControlSale.Close()
                rs.Close()

                ' Central sites also re-check rows received from other desks (VBtoSQLDiff). Only
                ' rows with the Transmitted bit are checked, and they are queued only when
                ' CheckAccounted reports a change; their ControlState follows the receive rules.
                If bCentral Then
                    req = "SELECT * from CCashState WHERE CompanyCode" & CompanyCode.VBtoSQLEgal & " AND CashDeskCode" & CashDeskCode.VBtoSQLDiff & " ORDER BY InternalRef"
                    If MDBCS.ExecuteQueryWithResult(req, RsControlSale, Nbr) Then
                        While Not RsControlSale.EOF

                            CCashState = New GCCashState
                            InitCCashState(CCashState, RsControlSale, True, False)
                            If (CCashState.Status And ECashStateBits.ECSBTransmitted) = ECashStateBits.ECSBTransmitted Then
                                If CheckAccounted(CCashState) Then
                                    CCashState.ControlState = SetControlStateReceive(CCashState.Status)
                                    CCashState.IsAjusted.Value = (CCashState.Status And ECashStateBits.ECSBAdjusted) = ECashStateBits.ECSBAdjusted
                                    UpdateCCashStateCollection.Add(CCashState)
                                End If
                            End If
                            CCashState = Nothing
                            RsControlSale.MoveNext()
                        End While
                        RsControlSale.Close()
                    Else
                        ' Returns False before any write; the earlier recordsets are already
                        ' closed.
                        Exit Function
                    End If
                End If

                ' All updates go first, then the inserts, in one transaction. The first failed
                ' write stops the loop, and EndTransaction receives that False. If
                ' BeginTransaction fails, nothing is written and False is returned.
                Dim trans As Boolean = MDBCS.BeginTransaction()
                If trans Then
                    For Each CCashState In UpdateCCashStateCollection
                        Dim trys As Boolean = False
                        trans = CCashState.Update(trys)
                        If Not trans Then Exit For
                    Next
                    If trans Then
                        For Each CCashState In NewCCashStateCollection
                            Dim trys As Boolean = False
                            trans = CCashState.AddNew(trys)
                            If Not trans Then Exit For
                        Next
                    End If
                    MDBCS.EndTransaction(trans)
                End If

                InitControlSale = trans

            End If
        End If

    End Function

    ''' <summary>
    ''' Deletes this company's rows whose CashDeskCode is matched by VBtoSQLDiff, the same filter
    ''' InitControlSale uses for received desks. The result is ExecuteQuery's.
    ''' </summary>
    Public Function ResetControlSale(ByRef CompanyCode As GBasic.GBString, ByRef CashDeskCode As GBasic.GBString) As Boolean
        Dim req As String

        req = " DELETE FROM CCashState"
        req = req & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        req = req & " AND CashDeskCode" & CashDeskCode.VBtoSQLDiff

        ResetControlSale = MDBCS.ExecuteQuery(req)
    End Function

    ''' <summary>
    ''' The archive name is GB.Drive followed directly by "&lt;company&gt;-&lt;desk&gt;.ZIP", so
    ''' GB.Drive must end with a separator. E.g. company C1 and desk 02 give &lt;drive&gt;C1-02.ZIP.
    ''' GSeason.ini travels with the database so the receiver can check the season. The function
    ''' returns False when the drive is not accessible.
    ''' </summary>
    Public Function SendControlSale(ByRef CompanyCode As GBasic.GBString, ByRef CashDeskCode As GBasic.GBString) As Boolean
        Dim FileNames As GBasic.GCollectionString
        Dim ZipName As String
        Dim Drive As GBasic.GDrive

        FileNames = New GBasic.GCollectionString

        SendControlSale = False

        Drive = New GBasic.GDrive
        Drive.Value = GB.Drive

        If Drive.IsAccessible(True, True, False) Then
            ZipName = GB.Drive & CompanyCode.Value & "-" & CashDeskCode.Value & ".ZIP"


            FileNames.Add(strPathControlSale, Nothing, Nothing, Nothing)
            FileNames.Add(GBasicGlobal.GB.GPath & "\INI\GSeason.ini", Nothing, Nothing, Nothing)

            ' Compression factor 5 and the ID_CONTROL_SALE group name are passed to GB.ZIPFiles.
            SendControlSale = GB.ZIPFiles(ID_CONTROL_SALE, FileNames, ZipName, False, False, True, "", "", CType(5, GBasic.GDeclaration.EZipFactor), False)

        End If

    End Function

    ''' <summary>
    ''' Processes every "&lt;company&gt;-*.ZIP" on the drive in turn, stops at the first archive
    ''' that fails, and returns the last result.
    ''' </summary>
    Public Function ReceiveControlSale(ByRef CompanyCode As GBasic.GBString) As Boolean
        Dim Drive As GBasic.GDrive
        Dim FileName As String
        Dim FolderName As String
        Dim CashDeskZIP As GBasic.GBString
        Dim sp1 As Integer
        Dim sp2 As Integer
        Dim nbr As Integer
        Dim files() As String
        Dim i As Integer
        Dim res As Boolean
        Dim folderFiles As String
        Dim config As GBasic.GConfig
        Dim seasonCode As String

        FolderName = ""
        CashDeskZIP = New GBasic.GBString
        files = Nothing
        config = New GBasic.GConfig
        seasonCode = ""

        ReceiveControlSale = False

        If Not GB.MakeDirectory(GB.Temp) Then
            GADMI.Error.Init(MMessage, GDeclaration.EGADMDomain.EGADMDGMControlSale, Error_Renamed.EMakeTempDir, CType(1, GBasic.GDeclaration.EErrorLevel), "GControlSale", "ReceiveControlSale", GB.Temp, "", 0, "")
            Exit Function
        End If

        Drive = New GBasic.GDrive
        Drive.Value = GB.Drive

        If Not Drive.IsAccessible(False, True, False) Then
            Exit Function
        End If


        nbr = 0
        ' The "-?*" pattern needs at least one character after the dash. The files array is filled
        ' from index 1, so index 0 stays unused.
        FileName = Dir(GB.Drive & CompanyCode.Value & "-?*.ZIP")
        While FileName <> ""
            nbr = nbr + 1
            ReDim Preserve files(nbr)
            files(nbr) = FileName
            FileName = Dir()
        End While

        If nbr = 0 Then
            GADMI.Error.Init(MMessage, GDeclaration.EGADMDomain.EGADMDGMControlSale, Error_Renamed.EDiskEmpty, CType(1, GBasic.GDeclaration.EErrorLevel), "GControlSale", "ReceiveControlSale", "", "", 0, "")
            Exit Function
        End If

        For i = 1 To nbr
            FileName = files(i)
            ' The desk code sits between the first dash and the first dot after it. E.g.
            ' "C1-02.ZIP" gives sp1 3 and sp2 6, so Mid returns 2 characters from position 4:
            ' "02".
            sp1 = InStr(FileName, "-")
            sp2 = InStr(sp1, FileName, ".")

            CashDeskZIP.Value = Mid(FileName, sp1 + 1, sp2 - (sp1 + 1))

            FileName = GB.Drive & FileName

            ' Temp is emptied before each unzip, so the *.mdb search finds only this archive's
            ' database.
            GB.DeleteFilesInDirectory(GB.Temp, "*.*", Nothing)
            res = GB.UnZIPFiles(FileName, GB.Temp, "*.*", FolderName)

            If res Then
                config.Init(GB.Temp & "\GSeason.ini")
                Call config.ReadString("Season", "Code", "", seasonCode, False)
                ' The archive is accepted only if the season code in its own GSeason.ini equals
                ' the active season.
                res = seasonCode = GB.ActiveSeasonCode
                If Not res Then
                    GADMI.Error.Init(MMessage, GDeclaration.EGADMDomain.EGADMDGMControlSale, Error_Renamed.ESeasonNotValid, CType(1, GBasic.GDeclaration.EErrorLevel), "GControlSale", "ReceiveControlSale", FileName & " : <" & seasonCode & ">", "", 0, "")
                End If
            End If

            If res Then
                folderFiles = Dir(GB.Temp & "\*.mdb")
                ' UnZIPFiles must report the CONTROL_SALE group as the folder name, and a database
                ' file must be present; otherwise EBadZipFile is raised.
                res = FolderName = ID_CONTROL_SALE And folderFiles <> ""
                If res Then
                    res = InsertFileInControlSale(GB.Temp & "\" & folderFiles, CompanyCode, CashDeskZIP)
                Else
                    GADMI.Error.Init(MMessage, GDeclaration.EGADMDomain.EGADMDGMControlSale, Error_Renamed.EBadZipFile, CType(1, GBasic.GDeclaration.EErrorLevel), "GControlSale", "ReceiveControlSale", FileName, "", 0, "")
                End If
            End If
            ' Archives merged before a failure stay written, because each InsertFileInControlSale
            ' call ends its own transaction.
            If Not res Then
                Exit For
            End If
        Next
        ' Reached after the loop whether it ended normally or at a failure.
        GB.DeleteAllDirectory(GB.Temp)
        ReceiveControlSale = res
    End Function

    ''' <summary>
    ''' Opens the received database as a second connection and merges its CCashState rows for the
    ''' company and desk into the local table. It returns False if the received database cannot be
    ''' opened or either query fails.
    ''' </summary>
    Public Function InsertFileInControlSale(ByRef strFileName As String, ByRef CompanyCode As GBasic.GBString, ByRef CashDeskZIP As GBasic.GBString) As Boolean
        Dim req As String
        Dim MDBCSissue As GBasic.GMDBDAO
        Dim rsI As DAO.Recordset
        Dim rsC As DAO.Recordset
        Dim Nbr As Integer
        Dim CCashState As GCCashState
        Dim NewCCashStateCollection As Collection
        Dim UpdateCCashStateCollection As Collection
        Dim EventEOF As Boolean
        Dim trys As Boolean

        MDBCSissue = New GBasic.GMDBDAO

        rsI = Nothing
        rsC = Nothing

        NewCCashStateCollection = New Collection
        UpdateCCashStateCollection = New Collection

        InsertFileInControlSale = False

        If MDBCSissue.Init(strFileName) Then

            req = "SELECT * from CCashState WHERE CompanyCode" & CompanyCode.VBtoSQLEgal & " AND CashDeskCode" & CashDeskZIP.VBtoSQLEgal & " ORDER BY InternalRef"
            If MDBCS.ExecuteQueryWithResult(req, rsC, Nbr) Then
                req = "SELECT * from CCashState WHERE CompanyCode" & CompanyCode.VBtoSQLEgal & " AND CashDeskCode" & CashDeskZIP.VBtoSQLEgal & " ORDER BY InternalRef"
                If MDBCSissue.ExecuteQueryWithResult(req, rsI, Nbr) Then
                    While Not rsI.EOF

                        Dim ICashStateInternalRef As String
                        Dim CCashStateInternalRef As String = Nothing

                        ICashStateInternalRef = GBasic.GBString.ConvertFromSQL(rsI.Fields("InternalRef").Value)

                        While Not rsC.EOF
                            CCashStateInternalRef = GBasic.GBString.ConvertFromSQL(rsC.Fields("InternalRef").Value)
                            If CCashStateInternalRef >= ICashStateInternalRef Then Exit While
                            rsC.MoveNext()
                        End While


                        CCashState = New GCCashState()
                        ' Same match test as in InitControlSale: True means the incoming ref has
                        ' no local row.
                        EventEOF = rsC.EOF OrElse CCashStateInternalRef <> ICashStateInternalRef

                        Dim CashStateChanged As Boolean = False
                        If EventEOF Then
                            InitCCashState(CCashState, rsI, True, False)
                        Else
                            Dim CStatus As Short = CShort(rsC.Fields("Status").Value)
                            Dim IStatus As Short = CShort(rsI.Fields("Status").Value)
                            ' The received row wins when the local row is still opened, or when
                            ' the local row is not yet transmitted and its Status differs. E.g.
                            ' local 3 with received 7 takes the received row, but local 6 with
                            ' received 14 keeps the local row. CheckAccounted then brings in the
                            ' accounted bit from GA.
                            If (CStatus And ECashStateBits.ECSBOpened) = ECashStateBits.ECSBOpened Then
                                CashStateChanged = True
                                InitCCashState(CCashState, rsI, True, False)
                            ElseIf Not ((CStatus And ECashStateBits.ECSBTransmitted) = ECashStateBits.ECSBTransmitted) And Not (IStatus = CStatus) Then
                                CashStateChanged = True
                                InitCCashState(CCashState, rsI, True, False)
                            Else
                                InitCCashState(CCashState, rsC, True, False)
                            End If
                        End If

                        ' Every transmitted row is compared with GA, whichever side it came from.
                        If (CCashState.Status And ECashStateBits.ECSBTransmitted) = ECashStateBits.ECSBTransmitted Then
                            CashStateChanged = CashStateChanged Or CheckAccounted(CCashState)
                        End If

                        ' The receive rules are used here because these rows come from other
                        ' desks.
                        CCashState.ControlState = SetControlStateReceive(CCashState.Status)
                        CCashState.IsAjusted.Value = (CCashState.Status And ECashStateBits.ECSBAdjusted) = ECashStateBits.ECSBAdjusted

                        If EventEOF Then
                            NewCCashStateCollection.Add(CCashState)
                        ElseIf CashStateChanged Then
                            UpdateCCashStateCollection.Add(CCashState)
                        End If
                        CCashState = Nothing
                        rsI.MoveNext()
                    End While

                    rsC.Close()
                    rsI.Close()

                    ' Updates then inserts in one transaction, as in InitControlSale; the first
                    ' failed write ends both loops.
                    Dim trans As Boolean = MDBCS.BeginTransaction()
                    If trans Then
                        For Each CCashState In UpdateCCashStateCollection
                            trys = False
                            trans = CCashState.Update(trys)
                            If Not trans Then Exit For
                        Next
                        If trans Then
                            For Each CCashState In NewCCashStateCollection
                                trys = False
                                trans = CCashState.AddNew(trys)
                                If Not trans Then Exit For
                            Next
                        End If
                        MDBCS.EndTransaction(trans)
                    End If
                    ' The received database is released once the merge ends, and also on the
                    ' query-failure paths below.
                    MDBCSissue.Dispose()

                    InsertFileInControlSale = trans

                Else
                    rsC.Close()
                    MDBCSissue.Dispose()
                End If
            Else
                MDBCSissue.Dispose()
            End If
        End If

    End Function

    Private Function ShiftExisting(ByVal pathFileName As String) As Boolean
        ' Only checks that the file exists.
        ShiftExisting = System.IO.File.Exists(pathFileName)
    End Function

    ''' <summary>
    ''' Starts as conformable. A missing file gives True with damaged False, and an unreadable file
    ''' gives True with damaged True. When a control row is found, the result comes from
    ''' VerifySCashStateFromSCashStateControl, and on failure the cause is copied from GB.Error.
    ''' With no control row the result stays True.
    ''' </summary>
    Private Function ShiftConformable(ByVal companyCode As String, ByVal internalRef As String, ByVal pathFileName As String, ByRef damaged As Boolean, ByRef notConformableCause As String) As Boolean
        Dim GSCashStateControl As GGGUISale.GSCashStateControl

        ShiftConformable = True
        damaged = False
        If ShiftExisting(pathFileName) Then
            If GSL.GetSCashStateFromFile(pathFileName) Then
                GSCashStateControl = New GGGUISale.GSCashStateControl
                If GGGUISale.GSCashStateControl.FindSCashStateControlFromInternalRef(New GBasic.GBString(companyCode), _
                                                                                     New GBasic.GBString(internalRef), _
                                                                                     GSCashStateControl) Then
                    ShiftConformable = GSCashStateControl.VerifySCashStateFromSCashStateControl()
                    If Not ShiftConformable Then
                        notConformableCause = GB.Error.message.Message
                    End If
                End If
            Else
                damaged = True
            End If
        End If
    End Function
    ''' <summary>
    ''' Rows are matched by company, user, model, cash desk, position and accounting date, not by
    ''' InternalRef. The result reflects only the CCashState delete.
    ''' </summary>
    Public Function DeleteCCashState(ByRef CompanyCode As GBasic.GBString, ByRef CCashState As GCCashState) As Boolean
        Dim req As String

        ' The same filter is built once for each database, and the date is formatted by
        ' DateVBtoSQL with driver type 1 in both. The result of this first delete is not checked.
        req = "DELETE FROM SCashStateControl WHERE CompanyCode" & CompanyCode.VBtoSQLEgal & " AND UserCode" & CCashState.UserCode.VBtoSQLEgal
        req = req & " AND CashDeskModelCode" & CCashState.CashDeskModelCode.VBtoSQLEgal
        req = req & " AND CashDeskCode" & CCashState.CashDeskCode.VBtoSQLEgal
        req = req & " AND PositionNumber= " & CCashState.PositionNumber
        req = req & " AND AccountingDate=" & CCashState.AccountingDate.DateVBtoSQL(CType(1, GBasic.GDeclaration.EDBDriverType))
        MyGGUISale.ExecuteQuery(req)

        req = "DELETE FROM CCashState WHERE CompanyCode" & CompanyCode.VBtoSQLEgal & " AND UserCode" & CCashState.UserCode.VBtoSQLEgal
        req = req & " AND CashDeskModelCode" & CCashState.CashDeskModelCode.VBtoSQLEgal
        req = req & " AND CashDeskCode" & CCashState.CashDeskCode.VBtoSQLEgal
        req = req & " AND PositionNumber= " & CCashState.PositionNumber
        req = req & " AND AccountingDate=" & CCashState.AccountingDate.DateVBtoSQL(CType(1, GBasic.GDeclaration.EDBDriverType))
        DeleteCCashState = MDBCS.ExecuteQuery(req)

    End Function

End Class
