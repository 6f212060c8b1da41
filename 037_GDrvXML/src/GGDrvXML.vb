' Saves print requests as XML files in a save directory instead of sending them to a physical
' printer. Init must run first: it initialises the shared libraries, picks or copies the
' season-specific GDrvXML.ini, loads the message database, and reads the serial-number timeout and
' the save directory. Edit walks the copies still to print, waits for and validates a serial
' number, then calls Encode to write the file. GetStatus treats the save directory being reachable
' as the printer being Ready. Edit checks it before starting and again after each saved copy.
Imports GDevice

Class GGDrvXML
    Inherits GPrinterDriver
    Private Pr As GPrinter
    Private mvarSaveDirectory As String
    Private mvarConfig As GBasic.GConfig
    Private bInitByGUI As Boolean
    ''' <summary>
    ''' Number of seconds Edit keeps polling for a serial number, read from Param/TimeOutSNDuplicate
    ''' with a default of 10.
    ''' </summary>
    Private iTimeOutSNDuplicate As Short
    ''' <summary>
    ''' Last status returned by GetStatus inside Edit; the copy loop stops as soon as it is not
    ''' Ready.
    ''' </summary>
    Private PrPrinterState As GDeclaration.ERequestStatus

    ''' <summary>
    ''' Sets NumberOfPrinted to Quantity so the request counts as finished, then stores the
    ''' Cancelled status through UpdateInProcess.
    ''' </summary>
    Public Overrides Function Cancel(ByVal Request As GDevice.GRequest) As GDeclaration.ERequestStatus
        Dim StrResult As GDeclaration.ERequestStatus

        StrResult = GDeclaration.ERequestStatus.Cancelled
        Request.NumberOfPrinted = Request.Quantity
        Request.Status = StrResult
        Request.UpdateInProcess()
        Cancel = StrResult
    End Function

    Friend Property Config() As GBasic.GConfig
        Get
            Config = mvarConfig
        End Get
        Set(ByVal Value As GBasic.GConfig)
            mvarConfig = Value
        End Set
    End Property

    Friend ReadOnly Property IsInitByGUI() As Boolean
        Get
            Return bInitByGUI
        End Get
    End Property

    Public Property SaveDirectory() As String
        Get
            Return mvarSaveDirectory
        End Get
        Set(ByVal Value As String)
            mvarSaveDirectory = Value
        End Set
    End Property

    ''' <summary>
    ''' Shows the configuration form modally on this driver and returns True only if the save
    ''' directory is reachable once the dialog closes.
    ''' </summary>
    Public Overrides Function ConfigureAndTest(ByVal allowConfig As Boolean) As Boolean
        Dim frmTestAndConfigure As New frmConfigureAndTest
        frmTestAndConfigure.ObjPr = Me
        frmTestAndConfigure.allowConfig = allowConfig
        frmTestAndConfigure.ShowDialog()
        frmTestAndConfigure.Dispose()
        ConfigureAndTest = (GetStatus() = GDeclaration.ERequestStatus.Ready)
    End Function


    Public Overrides Function Edit(ByVal Request As GDevice.GRequest, ByRef StringToPrint As String) As GDeclaration.ERequestStatus
        Dim StrResult As GDeclaration.ERequestStatus
        Dim bRes As Boolean
        Dim i As Short
        Dim bFirstTime As Boolean
        Dim iSequence As Short
        Dim strCodeDispenser As String = String.Empty
        Dim strSerialCode As String = String.Empty

        ' Nothing is ever sent to a device, so the caller always receives an empty string.
        StringToPrint = ""
        PrPrinterState = GetStatus()
        bFirstTime = (PrPrinterState = GDeclaration.ERequestStatus.Ready)
        ' An unreachable directory stops the request before any copy is counted, and the request
        ' takes the printer state, such as PrinterOff.
        If Not bFirstTime Then
            Request.Status = PrPrinterState
            bRes = Request.UpdateInProcess()
            Edit = Request.Status
            Exit Function
        End If

        Request.Status = GDeclaration.ERequestStatus.InProcess
        bRes = Request.UpdateInProcess()
        If bFirstTime Then
            ' Resumes after the copies already done, e.g. NumberOfPrinted 2 and Quantity 5 give
            ' copies 3, 4 and 5.
            For i = Request.NumberOfPrinted + 1 To Request.Quantity
                If Request.SerialNumber.Value = "" Then
                    Dim startT As Date = Now
                    ' Wait for a request in process that already carries a serial number
                    Dim requestInProcess As New GDevice.GRequest
                    ' Polls every 250 ms, at least once, until the matching in-process request has
                    ' a serial number or the timeout passes; on timeout the serial stays empty and
                    ' the copy fails with EmptySerialNumber.
                    Do
                        bRes = GDeviceGDevGlobal_definst.GDev.FindRequestInProcess(Request.CashDeskCode, Request.Code, Request.LocalPrinterCode, Request.DistantPrinterCode, requestInProcess)
                        GBasicGBGlobal_definst.GB.FSystem.Sleep(250)
                    Loop While requestInProcess.SerialNumber.Value = "" And DateDiff(DateInterval.Second, startT, Now, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < iTimeOutSNDuplicate
                    Request.SerialNumber.Value = requestInProcess.SerialNumber.Value
                    requestInProcess = Nothing

                End If
                If Request.SerialNumber.Value <> "" Then
                    ' CheckSerialNumber splits the serial into dispenser code, serial code and
                    ' sequence, and a rejection yields InvalidSerialNumber.
                    bRes = GSDControl.GGSDControl.CheckSerialNumber(Request.SerialNumber.Value, strCodeDispenser, strSerialCode, iSequence)
                    If Not bRes Then StrResult = GDeclaration.ERequestStatus.InvalidSerialNumber
                Else
                    StrResult = GDeclaration.ERequestStatus.EmptySerialNumber
                    bRes = False
                End If
                If bRes Then
                    Dim strSN As String
                    strSN = Request.SerialNumber.Value
                    ' The serial is rewritten only for the save, e.g. "A", "B" and 3 give "A-B-3",
                    ' then restored so the request keeps its original value.
                    Request.SerialNumber.Value = strCodeDispenser & "-" & strSerialCode & "-" & iSequence
                    bRes = Encode(Request, StrResult, StringToPrint)
                    Request.SerialNumber.Value = strSN
                End If
                If bRes Then
                    ' Re-checks the directory after saving; if it is gone, copy i still counts as
                    ' printed and the request ends with the printer state.
                    PrPrinterState = GetStatus()
                    bFirstTime = (PrPrinterState = GDeclaration.ERequestStatus.Ready)
                    If Not bFirstTime Then
                        Request.Status = PrPrinterState
                        Request.NumberOfPrinted = i
                        bRes = Request.UpdateInProcess()
                        Edit = Request.Status
                        Exit Function
                    End If
                    Request.NumberOfPrinted = i
                    ' Status stays InProcess until the last copy, then becomes Ok.
                    If Request.NumberOfPrinted < Request.Quantity Then
                        Request.Status = GDeclaration.ERequestStatus.InProcess
                    Else
                        Request.Status = GDeclaration.ERequestStatus.Ok
                    End If
                    bRes = Request.UpdateInProcess()
                Else
                    ' A failed copy is not counted; because PrPrinterState is still Ready, the
                    ' loop moves on to the next copy.
                    Request.Status = StrResult
                    bRes = Request.UpdateInProcess()
                End If
                If PrPrinterState <> GDeclaration.ERequestStatus.Ready Then Exit For
            Next i
        End If
        Edit = Request.Status
    End Function

    ''' <summary>
    ''' Writes a non-duplicate request to SaveDirectory as the name returned by GetName for its
    ''' GetFileName path, plus ".xml", setting Result to Ok or SpoolerError. Duplicates are skipped,
    ''' returning True with Result left unchanged.
    ''' </summary>
    Private Function Encode(ByRef Request As GDevice.GRequest, ByRef Result As GDeclaration.ERequestStatus, ByRef StringToPrint As String) As Boolean
        Dim bRes As Boolean
        Dim F As New GBasic.GBasicFile
        Dim strFile As String

        bRes = True
        If Not Request.IsDuplicate() Then
            strFile = Request.GetFileName("")
            F.Path = strFile
            strFile = F.GetName()
            strFile = GBasicGBGlobal_definst.GB.ConcatDirectoryFile(mvarSaveDirectory, strFile)
            strFile = strFile & ".xml"
            bRes = Request.Save(strFile)
            If Not bRes Then
                Result = GDeclaration.ERequestStatus.SpoolerError
            Else
                Result = GDeclaration.ERequestStatus.Ok
            End If
            StringToPrint = ""
        End If
        Encode = bRes
    End Function

    Public Function GetPrinterName() As String
        GetPrinterName = Pr.PrinterName
    End Function

    ''' <summary>
    ''' DirIsAccessible on SaveDirectory stands in for the printer being online: Ready when it
    ''' succeeds, PrinterOff otherwise.
    ''' </summary>
    Public Overrides Function GetStatus() As GDeclaration.ERequestStatus
        If GBasicGBGlobal_definst.GB.DirIsAccessible(SaveDirectory, True) Then
            GetStatus = GDeclaration.ERequestStatus.Ready
        Else
            GetStatus = GDeclaration.ERequestStatus.PrinterOff
        End If

    End Function

    ''' <summary>
    ''' Each step runs only if every earlier step succeeded, so the first failure makes Init return
    ''' False and leaves later settings such as SaveDirectory unset.
    ''' </summary>
    Public Overrides Function Init(ByVal bBatchMode As Boolean, ByRef errorMsg As String) As Boolean
        Dim strDatabaseIni As String = ""
        Dim bRes As Boolean
        Dim strFullPath As String
        Dim strMessage As String = ""
        Dim F As New GBasic.GBString
        Dim strParBack As String = ""
        Dim strParFront As String = ""

        bRes = True
        Pr = Printer
        bRes = GBasicGBGlobal_definst.GB.Init(True)
        If bRes Then bRes = GDeviceGDevGlobal_definst.GDev.Init()
        If bRes Then bRes = GDataGDGlobal_definst.GD.Init()

        If bRes Then
            ' With an active season, the ini lives in LocalIni\<season>, and the folder is created
            ' if missing. A missing ini there is copied from LocalIni\GDrvXML.ini, or else from
            ' the model in G7Path\ModelLocalIni. Without a season, LocalIni\GDrvXML.ini is used
            ' directly.
            If GBasicGBGlobal_definst.GB.ActiveSeasonCode <> "" Then
                If Dir(GBasicGBGlobal_definst.GB.ConcatDirectoryFile(GBasicGBGlobal_definst.GB.GLocalPath, "LocalIni\" & GBasicGBGlobal_definst.GB.ActiveSeasonCode), vbDirectory) = "" Then
                    MkDir(GBasicGBGlobal_definst.GB.ConcatDirectoryFile(GBasicGBGlobal_definst.GB.GLocalPath, "LocalIni\" & GBasicGBGlobal_definst.GB.ActiveSeasonCode))
                End If
                If Dir(GBasicGBGlobal_definst.GB.ConcatDirectoryFile(GBasicGBGlobal_definst.GB.ConcatDirectoryFile(GBasicGBGlobal_definst.GB.GLocalPath, "LocalIni\" & GBasicGBGlobal_definst.GB.ActiveSeasonCode), "GDrvXML.ini"), vbNormal) = "" Then
                    If Dir(GBasicGBGlobal_definst.GB.ConcatDirectoryFile(GBasicGBGlobal_definst.GB.ConcatDirectoryFile(GBasicGBGlobal_definst.GB.GLocalPath, "LocalIni"), "GDrvXML.ini"), vbNormal) = "" Then
                        FileCopy(GBasicGBGlobal_definst.GB.ConcatDirectoryFile(GBasicGBGlobal_definst.GB.G7Path, "ModelLocalIni\GDrvXML.ini"), GBasicGBGlobal_definst.GB.ConcatDirectoryFile(GBasicGBGlobal_definst.GB.ConcatDirectoryFile(GBasicGBGlobal_definst.GB.GLocalPath, "LocalIni\" & GBasicGBGlobal_definst.GB.ActiveSeasonCode), "GDrvXML.ini"))
                    Else
                        FileCopy(GBasicGBGlobal_definst.GB.ConcatDirectoryFile(GBasicGBGlobal_definst.GB.GLocalPath, "LocalIni\GDrvXML.ini"), GBasicGBGlobal_definst.GB.ConcatDirectoryFile(GBasicGBGlobal_definst.GB.ConcatDirectoryFile(GBasicGBGlobal_definst.GB.GLocalPath, "LocalIni\" & GBasicGBGlobal_definst.GB.ActiveSeasonCode), "GDrvXML.ini"))
                    End If
                End If
                strFullPath = GBasicGBGlobal_definst.GB.ConcatDirectoryFile(GBasicGBGlobal_definst.GB.ConcatDirectoryFile(GBasicGBGlobal_definst.GB.GLocalPath, "LocalIni\" & GBasicGBGlobal_definst.GB.ActiveSeasonCode), "GDrvXML.ini")
            Else
                strFullPath = GBasicGBGlobal_definst.GB.ConcatDirectoryFile(GBasicGBGlobal_definst.GB.GLocalPath, "LocalIni\GDrvXML.ini")
            End If
            Config.Init(strFullPath)
        End If

        If bRes Then
            ' Database/Message names the message database file, resolved relative to G7Path;
            ' failing to read it reports an init error.
            bRes = Config.ReadString("Database", "Message", "", strDatabaseIni, False)
            If Not bRes Then
                GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) & " GDrvXML.ini", Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
            End If
            If bRes Then
                bRes = MMessage.Init(GBasicGBGlobal_definst.GB.ConcatDirectoryFile(GBasicGBGlobal_definst.GB.G7Path, strDatabaseIni))
                If Not bRes Then
                    GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMMessage) & " GDrvXML", Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
                End If
            End If
        End If

        If bRes Then
            bRes = Config.ReadInteger("Param", "TimeOutSNDuplicate", 10, iTimeOutSNDuplicate)
        End If

        If bRes Then
            Dim strSaveDirectory As String = ""
            ' Separate splits Printer.Param at the comma. A non-empty strParFront becomes the save
            ' directory and marks the driver as set up by the GUI; otherwise Param/SaveDirectory
            ' from the ini is used.
            F.Value = Printer.Param
            F.Separate(",", strParBack, strParFront, CompareMethod.Binary)
            If strParFront = "" Then
                Config.ReadString("Param", "SaveDirectory", "", strSaveDirectory, False)
                SaveDirectory = strSaveDirectory
            Else
                bInitByGUI = True
                SaveDirectory = strParFront
            End If
        End If
        Init = bRes
    End Function

    ''' <summary>
    ''' Runs from the constructor so Config and the module-wide MMessage exist before Init uses
    ''' them.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        Config = New GBasic.GConfig
        MMessage = New GBasic.GMMessage
        bInitByGUI = False
    End Sub

    Private Sub Class_Terminate_Renamed()
        Pr = Nothing
        Config = Nothing
        MMessage = Nothing
    End Sub
    ''' <summary>
    ''' Hands the printer to the base driver, then creates the configuration and message objects.
    ''' </summary>
    Public Sub New(ByVal Printer As GDevice.GPrinter)
        MyBase.New(Printer)
        Class_Initialize_Renamed()
    End Sub
    Public Overloads Overrides Sub Dispose()
    End Sub
End Class
