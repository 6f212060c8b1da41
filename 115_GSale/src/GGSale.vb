Option Strict Off
Option Explicit On

Imports System.IO
Imports GBasic

''' <summary>
''' The sale library (the GSL object): the cash states and their operations. A cash state is a
''' database file of its own, made from the model G7Path\ModelDB\GSale.mdb: while it is open
''' GPath\DB\company\company-cashier-model-cashdesk.mdb, once stopped
''' GPath\DB\company\yyyyMMdd\company-cashier-model-cashdesk-position.mdb (its accounting date).
''' One cash state is in hand at a time (SCashState). GPath\INI\GSale.ini [Database] DSN names
''' the sales' shared database (by default GData: the unique ticket numbers), [Database] Model
''' the model file (in G7Path).
''' Failures are recorded on GB.Error and answered with False.
''' </summary>
Public Class GGSale
    Private mvarInitOK As Boolean
    Private mvarMDB As GMDB
    Private mvarShift As GMDB
    Private mvarModel As String = ""
    Private mvarSCashState As GSCashState
    ''' <summary>Where FindNextOperation and FindNextSOperationFromTransaction stand.</summary>
    Private mvarLastOperation As Double
    Private mvarTransactionCode As Long
    Private mvarTransactionOperation As Double

    Private Shared ReadOnly Property GB() As GGBasic
        Get
            Return GBasicGlobal.GB
        End Get
    End Property

    ''' <summary>The cash state in hand; Nothing when none is connected.</summary>
    Public ReadOnly Property SCashState() As GSCashState
        Get
            Return mvarSCashState
        End Get
    End Property

    ''' <summary>Starts GB, reads GSale.ini and opens the shared database. Runs once.</summary>
    Public Function Init() As Boolean
        If mvarInitOK Then Return True
        If Not GB.Init(True) Then Return False
        Dim config As New GConfig(GB.GPath & "\INI\GSale.ini")
        Dim dsn As String = ""
        config.ReadString("Database", "DSN", "GData", dsn)
        config.ReadString("Database", "Model", "ModelDB\GSale.mdb", mvarModel)
        mvarModel = Path.Combine(GB.G7Path, mvarModel.Replace("\"c, Path.DirectorySeparatorChar))
        mvarMDB = New GMDB()
        If Not mvarMDB.Init(dsn) Then
            mvarMDB = Nothing
            Return False
        End If
        mvarInitOK = True
        Return True
    End Function

    Private Sub Fail(ByVal Method As String, ByVal Message As String, Optional ByVal Info As String = "")
        GB.Error.InitWithString(Message, EErrorLevel.EError, "GGSale", Method, Info)
    End Sub

    ''' <summary>The connection to the cash state in hand; Nothing (error recorded) when none.</summary>
    Friend Function Shift(ByVal Method As String) As GMDB
        If mvarShift Is Nothing Then Fail(Method, GGBasic.MessageForInit(GGBasic.EInitMessages.EIMDatabase) & " GSale")
        Return mvarShift
    End Function

    '--- Cash state files

    Private Shared Function CompanyFolder(ByVal CompanyCode As String) As String
        Return Path.Combine(Path.Combine(GB.GPath, "DB"), CompanyCode)
    End Function
    Private Shared Function CurrentFile(ByVal CompanyCode As String, ByVal UserCode As String, ByVal CashDeskModelCode As String, ByVal CashDeskCode As String) As String
        Return Path.Combine(CompanyFolder(CompanyCode), CompanyCode & "-" & UserCode & "-" & CashDeskModelCode & "-" & CashDeskCode & ".mdb")
    End Function
    Private Shared Function StoppedFolder(ByVal CompanyCode As String, ByVal AccountingDate As Date) As String
        Return Path.Combine(CompanyFolder(CompanyCode), AccountingDate.ToString("yyyyMMdd"))
    End Function
    Private Shared Function StoppedFile(ByVal SCashState As GSCashState, ByVal AccountingDate As Date) As String
        Return Path.Combine(StoppedFolder(SCashState.CompanyCode.Value, AccountingDate), SCashState.Prefix & "-" & SCashState.PositionNumber & ".mdb")
    End Function

    ''' <summary>Connects the cash state file FileName and reads its cash state.</summary>
    Private Function Connect(ByVal FileName As String, ByVal Method As String) As Boolean
        DisconnectSCashState()
        If Not File.Exists(FileName) Then
            Fail(Method, GGBasic.MessageForInit(GGBasic.EInitMessages.EIMFile) & " " & FileName, FileName)
            Return False
        End If
        Dim db As New GMDB()
        If Not db.InitAccess(FileName) Then Return False
        Dim list As List(Of GSCashState) = GRecord.FindAll(Of GSCashState)(db, "SCashState", GSCashState.Columns, "")
        If list Is Nothing OrElse list.Count <> 1 Then
            If list IsNot Nothing Then Fail(Method, GGBasic.MessageForInit(GGBasic.EInitMessages.EIMDatabase) & " " & FileName, FileName)
            db.Dispose()
            Return False
        End If
        mvarShift = db
        mvarSCashState = list(0)
        mvarLastOperation = 0
        Return True
    End Function

    ''' <summary>Closes the cash state in hand.</summary>
    Public Sub DisconnectSCashState()
        If mvarShift IsNot Nothing Then mvarShift.Dispose()
        mvarShift = Nothing
        mvarSCashState = Nothing
    End Sub

    ''' <summary>Takes in hand the open cash state of the cashier, model and cash desk; False when there is none.</summary>
    Public Function GetCurrentSCashState(ByVal CompanyCode As GBString, ByVal UserCode As GBString, ByVal CashDeskModelCode As GBString, ByVal CashDeskCode As GBString) As Boolean
        Dim file As String = CurrentFile(CompanyCode.Value, UserCode.Value, CashDeskModelCode.Value, CashDeskCode.Value)
        Return IO.File.Exists(file) AndAlso Connect(file, "GetCurrentSCashState")
    End Function

    ''' <summary>Opens a new cash state for the cashier, model and cash desk (from the model file) and takes it in hand.</summary>
    Public Function CreateCurrentSCashState(ByVal CompanyCode As GBString, ByVal UserCode As GBString, ByVal CashDeskModelCode As GBString, ByVal CashDeskCode As GBString) As Boolean
        Dim file As String = CurrentFile(CompanyCode.Value, UserCode.Value, CashDeskModelCode.Value, CashDeskCode.Value)
        DisconnectSCashState()
        Try
            Directory.CreateDirectory(CompanyFolder(CompanyCode.Value))
            IO.File.Copy(mvarModel, file, True)
        Catch ex As Exception
            Fail("CreateCurrentSCashState", ex.Message, mvarModel)
            Return False
        End Try
        Dim cs As New GSCashState()
        cs.CompanyCode.Value = CompanyCode.Value
        cs.InternalRef.Value = GB.InternalRef().ToString("0", Globalization.CultureInfo.InvariantCulture)
        cs.UserCode.Value = UserCode.Value
        cs.CashDeskModelCode.Value = CashDeskModelCode.Value
        cs.CashDeskCode.Value = CashDeskCode.Value
        cs.OpenDate.Value = Now
        cs.Status = ECashStateStatus.ECSOpened
        Using db As New GMDB()
            If db.InitAccess(file) AndAlso GRecord.Insert(db, "SCashState", cs, GSCashState.Columns) Then
                db.Dispose()
                Return Connect(file, "CreateCurrentSCashState")
            End If
        End Using
        IO.File.Delete(file)
        Return False
    End Function

    ''' <summary>
    ''' Stops the cash state in hand on AccountingDate: it gets the next position of its cash desk,
    ''' cashier and model on that date and its file moves to that date's folder, where it stays in
    ''' hand.
    ''' </summary>
    Public Function StopCashDesk(ByVal AccountingDate As GBDate) As Boolean
        Dim db As GMDB = Shift("StopCashDesk")
        If db Is Nothing Then Return False
        Dim cs As GSCashState = mvarSCashState
        Dim source As String = CurrentFile(cs.CompanyCode.Value, cs.UserCode.Value, cs.CashDeskModelCode.Value, cs.CashDeskCode.Value)
        Dim folder As String = StoppedFolder(cs.CompanyCode.Value, AccountingDate.Value)
        Try
            Directory.CreateDirectory(folder)
            cs.PositionNumber = Directory.GetFiles(folder, cs.Prefix & "-*.mdb").Length + 1
        Catch ex As Exception
            Fail("StopCashDesk", ex.Message, folder)
            Return False
        End Try
        cs.AccountingDate.Value = AccountingDate.Value.Date
        cs.CloseDate.Value = Now
        cs.Status = (cs.Status And Not ECashStateStatus.ECSOpened) Or ECashStateStatus.ECSStopped
        If Not GRecord.Update(db, "SCashState", cs, GSCashState.Columns, {"InternalRef"}) Then Return False
        DisconnectSCashState()
        Dim target As String = StoppedFile(cs, AccountingDate.Value)
        Try
            IO.File.Move(source, target)
        Catch ex As Exception
            Fail("StopCashDesk", ex.Message, target)
            Return False
        End Try
        Return Connect(target, "StopCashDesk")
    End Function

    ''' <summary>
    ''' Takes in hand the stopped cash state of SCashState's cashier, model, cash desk and position
    ''' on AccountingDate; SCashState receives what its file holds.
    ''' </summary>
    Public Function ConnectSCashState(ByVal SCashState As GSCashState, ByVal AccountingDate As GBDate) As Boolean
        If Not Connect(StoppedFile(SCashState, AccountingDate.Value), "ConnectSCashState") Then Return False
        GRecord.CopyFrom(SCashState, mvarSCashState, GSCashState.Columns)
        Return True
    End Function

    ''' <summary>Takes in hand the cash state of the file PathFileName; False when it can't be read.</summary>
    Public Function GetSCashStateFromFile(ByVal PathFileName As String) As Boolean
        Return Connect(PathFileName, "GetSCashStateFromFile")
    End Function

    Public Function BeginTransaction() As Boolean
        Dim db As GMDB = Shift("BeginTransaction")
        Return db IsNot Nothing AndAlso db.BeginTransaction()
    End Function
    Public Function EndTransaction(ByVal GCommit As Boolean) As Boolean
        Dim db As GMDB = Shift("EndTransaction")
        Return db IsNot Nothing AndAlso db.EndTransaction(GCommit)
    End Function

    '--- Operations of the cash state in hand

    ''' <summary>Writes SOperation into the cash state in hand: added when its InternalRef is new, else updated. The callers pass 1 for NbOperation.</summary>
    Public Function AddNewUpdateSOperation(ByVal SOperation As GSOperation, ByVal NbOperation As Integer, ByVal GCommit As Boolean) As Boolean
        Dim found As New GSOperation()
        If FindSOperation(SOperation.InternalRef, found) Then Return SOperation.Update(GCommit)
        Return Shift("AddNewUpdateSOperation") IsNot Nothing AndAlso SOperation.AddNew(GCommit)
    End Function

    ''' <summary>The operation InternalRef into SOperation; False when there is none.</summary>
    Public Function FindSOperation(ByVal InternalRef As Double, ByRef SOperation As GSOperation) As Boolean
        Return Take(GSOperation.FindAll("InternalRef=?", InternalRef), SOperation)
    End Function

    Private Shared Function Take(ByVal List As List(Of GSOperation), ByRef SOperation As GSOperation) As Boolean
        If List Is Nothing OrElse List.Count = 0 Then Return False
        If SOperation Is Nothing Then SOperation = New GSOperation()
        SOperation.CopyFrom(List(0))
        Return True
    End Function

    ''' <summary>The operation after the last one found this way (from the first) into SOperation.</summary>
    Public Function FindNextOperation(ByRef SOperation As GSOperation) As Boolean
        If Not Take(GSOperation.FindAll("InternalRef>? ORDER BY InternalRef", mvarLastOperation), SOperation) Then Return False
        mvarLastOperation = SOperation.InternalRef
        Return True
    End Function

    Friend Function FindFirstSOperationFromTransaction(ByVal TransactionCode As Long, ByRef SOperation As GSOperation) As Boolean
        mvarTransactionCode = TransactionCode
        mvarTransactionOperation = Double.MinValue
        Return FindNextSOperationFromTransaction(SOperation)
    End Function
    ''' <summary>The next operation of the transaction SCashState.FindFirstSOperationFromTransactionEx started, into SOperation.</summary>
    Public Function FindNextSOperationFromTransaction(ByRef SOperation As GSOperation) As Boolean
        If Not Take(GSOperation.FindAll("TransactionCode=? AND InternalRef>? ORDER BY InternalRef", mvarTransactionCode, mvarTransactionOperation), SOperation) Then Return False
        mvarTransactionOperation = SOperation.InternalRef
        Return True
    End Function

    ''' <summary>Operations that sell a product (tickets, their discounts, nights, pass exchanges).</summary>
    Public Function IsSaleOperation(ByVal OperationType As EOperation) As Boolean
        Select Case OperationType
            Case EOperation.EOPTicket, EOperation.EOPTicketDiscount, EOperation.EOPBedDay, EOperation.EPassExchange
                Return True
        End Select
        Return False
    End Function
    Public Function IsPaymentOperation(ByVal OperationType As EOperation) As Boolean
        Return OperationType = EOperation.EOPPayment
    End Function

    '--- Stock taken down for the sales (GStock's adjustment)

    ''' <summary>The quantity of the ticket sold in the cash state in hand whose stock is not yet taken down.</summary>
    Public Function GetNotAlreadyStoredQuantity(ByVal TicketCode As GBString, ByVal TicketMinUnit As Integer, ByRef TicketQuantity As Integer) As Boolean
        Dim list As List(Of GSOperation) = GSOperation.FindAll("TicketCode=? AND TicketMinUnit=? AND IsAlreadyStored=0", TicketCode.Value, TicketMinUnit)
        TicketQuantity = 0
        If list Is Nothing Then Return False
        For Each op As GSOperation In list
            If IsSaleOperation(op.OperationType) Then TicketQuantity += op.Quantity
        Next
        Return True
    End Function

    ''' <summary>Marks the sales of the ticket (of the company CompanyCode) in the cash state CashStateRef, which must be in hand.</summary>
    Public Function UpdateIsAlreadyStored(ByVal TicketCode As GBString, ByVal TicketMinUnit As Integer, ByVal Value As GBBoolean, ByVal CashStateRef As GBString, ByVal CompanyCode As GBString, ByVal GCommit As Boolean) As Boolean
        Dim db As GMDB = Shift("UpdateIsAlreadyStored")
        If db Is Nothing Then Return False
        If mvarSCashState.InternalRef.Value <> CashStateRef.Value Then
            Fail("UpdateIsAlreadyStored", GGBasic.MessageForInit(GGBasic.EInitMessages.EIMDatabase) & " " & CashStateRef.Value)
            Return False
        End If
        Return GRecord.InTransaction(db, GCommit, Function() db.ExecuteParameterQuery("UPDATE SOperation SET IsAlreadyStored=? WHERE TicketCompanyCode=? AND TicketCode=? AND TicketMinUnit=?",
                                                                                      GRecord.ParameterValue(Value), CompanyCode.Value, TicketCode.Value, TicketMinUnit))
    End Function

    '--- Unique ticket numbers (shared database)

    ''' <summary>Gives back the ticket number BarCode reserved for a sale that was not made.</summary>
    Public Function DeleteTemposkiNumber(ByVal BarCode As GBString, ByVal GCommit As Boolean) As Boolean
        If mvarMDB Is Nothing Then
            Fail("DeleteTemposkiNumber", GGBasic.MessageForInit(GGBasic.EInitMessages.EIMDatabase) & " GSale")
            Return False
        End If
        Return GRecord.InTransaction(mvarMDB, GCommit, Function() mvarMDB.ExecuteParameterQuery("DELETE FROM TemposkiNumber WHERE BarCode=?", BarCode.Value))
    End Function
End Class

''' <summary>Each part's handle on the sale library: every instance gives the same GGSale (GSL).</summary>
Public Class GSLGlobal
    Private Shared ReadOnly mvarGSL As New GGSale()

    Friend Shared ReadOnly Property Instance() As GGSale
        Get
            Return mvarGSL
        End Get
    End Property
    Public ReadOnly Property GSL() As GGSale
        Get
            Return mvarGSL
        End Get
    End Property
End Class

''' <summary>The sale library's global object for files that import GSale.GSaleGlobal.</summary>
Public Module GSaleGlobal
    Public ReadOnly Property GSL() As GGSale
        Get
            Return GSLGlobal.Instance
        End Get
    End Property
End Module
