' Wraps the host libraries for ride-history and chip-card screens. Init starts each library in
' turn, reads the message database name from GWGSDControl.ini and loads the messages that the
' forms use for their labels, so it runs before any screen is shown. Display and ShowBlocked each
' open one modal form and return its answer. ShowReport and ShowConsumation loop between
' frmGetParameters and frmShowReport. They pass chip, serial, cashdesk and date filters through
' the shared fields in GGlobal, and a Back press on the report sends the user to the parameters
' form again.
Option Strict Off
Option Explicit On

Imports GWGSDControl.GDeclaration
Imports GUI.GDeclaration
Imports GDevice.GDeclaration

Public Class GGWGSDControl
    'Declarations
    Public Config As GBasic.GConfig
    ''' <summary>
    ''' Holds the value read from the Database/Message key, which Init then joins to G7Path to form
    ''' a full path.
    ''' </summary>
    Public MDataBaseName As String 'Database for GGlobal pre-load Messages
    Public bIsConnectedToSD370 As Boolean

    ''' <summary>
    ''' Each step runs only while every earlier one returned True, so the first failure skips the
    ''' rest of the chain and Init returns False.
    ''' </summary>
    Public Function Init() As Boolean

        Dim b As Boolean

        b = GBasicGBGlobal_definst.GB.Init(True)
        If b Then b = GDeviceGDevGlobal_definst.GDev.Init()
        If b Then b = GDataGDGlobal_definst.GD.Init()
        If b Then b = GUIGUIGlobal_definst.GU.Init()
        If b Then b = GUIIxnorelGUIGlobal_definst.GUG.Init()
        If b Then b = GSDControlGSDGlobal_definst.GGSDC.Init()
        ' Passes the product name of the executing assembly's version info.
        If b Then b = GGCLientGGCGlobal_definst.GGC.Init(False, FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).ProductName)
        If b Then b = GCardGCGlobal_definst.GC.Init()
        ' Copied even when an earlier step failed.
        bIsConnectedToSD370 = GSDControlGSDGlobal_definst.GGSDC.bSDControl

        ' The INI file is looked up in the INI folder under GPath.
        If b Then Config.Init(GBasicGBGlobal_definst.GB.ConcatDirectoryFile(GBasicGBGlobal_definst.GB.GPath, "INI\GWGSDControl.ini"))
        If b Then
            b = Config.ReadString("Database", "Message", "", MDataBaseName, False)
            ' This join runs even when the read failed.
            MDataBaseName = GBasicGBGlobal_definst.GB.ConcatDirectoryFile(GBasicGBGlobal_definst.GB.G7Path, MDataBaseName)
            If Not b Then
                GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) & " GWGSDControl.ini", MyBase.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
            End If
            If b Then
                ' Loads the module-wide MMessage that frmShowReport.loadMessage reads its labels
                ' from.
                b = GGlobal.MMessage.Init(MDataBaseName)
                If Not b Then
                    GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMDatabase) & " GWGSDControl", MyBase.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
                End If
            End If
        End If
        Init = b

    End Function

    ''' <summary>
    ''' Creates a fresh frmDisplay, returns its chosen action and disposes it. SelectedPermissions
    ''' is handed straight through so the form can fill it.
    ''' </summary>
    Public Function Display(ByVal ReadData As GSDControl.IReaderPermission.ReadPermissionData, _
                            ByVal CompanyCode As String, _
                            ByVal cashier As GData.GCashier, _
                            ByVal CurrentPriceGroup As GData.GPriceGroup, _
                            ByVal AllowPermCancel As Boolean, _
                            ByVal AllowPermRefund As Boolean, _
                            ByRef SelectedPermissions As GSDControl.GPermissionCollection) As GDeclaration.DisplayActionEnum
        Dim fDisp As New frmDisplay
        Display = fDisp.Display(ReadData, CompanyCode, cashier, CurrentPriceGroup, AllowPermCancel, AllowPermRefund, SelectedPermissions)
        fDisp.Dispose()
    End Function
    Public Function ShowBlocked(CompanyCode As String, ReadData As GSDControl.IReaderPermission.ReadPermissionData) As Boolean
        Dim f As New frmBlockKC
        ShowBlocked = f.Display(CompanyCode, ReadData)
        f.Dispose()
    End Function

    ''' <summary>
    ''' Resets the shared filter fields before the first prompt; ControlNum starts as "*" and every
    ''' other field starts empty. The loop runs while frmGetParameters.ShowMe returns False and ends
    ''' when it returns True.
    ''' </summary>
    Public Sub ShowReport(ByRef CompanyCode As GBasic.GBString, ByRef Name As GDeclaration.EReportControlName, ByRef mode As GDeclaration.ECallWindow)

        Dim Report As String
        Report = ""
        Chid = ""
        SerialNum = ""
        ControlNum = "*"
        CashdeskNum = ""
        StartDate = ""
        EndDate = ""

        While Not frmGetParameters.ShowMe
            Select Case Name
                Case GDeclaration.EReportControlName.ERCNRestPoint
                    'Maak SD 20 request
                    Report = GSDControlGSDGlobal_definst.GGSDC.MakeReqWebRideHistory(Chid & "-" & SerialNum, ControlNum, CashdeskNum, StartDate, EndDate)
            End Select

            ' The shared WindowMode is set before the report form opens.
            WindowMode = mode

            Dim frmShow As New frmShowReport
            frmShow.Report = Report
            frmShow.ShowDialog()
            ' The flag is read before Dispose.
            Dim bBack As Boolean = frmShow.out_Back
            frmShow.Dispose()

            ' Only Back goes round again to the parameters form; Exit or closing the window ends
            ' the method.
            If Not bBack Then Exit While

        End While

    End Sub

    ' Show Consumption 
    ' ChipID 2 numeric, Serial number 5 numeric
    ' return False if something wrong

    Public Function ShowConsumation(ByVal ChipId As GDevice.GDeclaration.EChipType, ByVal SerialNumber As String, ByVal CompanyCode As String, ByVal dummy As String) As Boolean
        ' The bSDControl mode is tested first, then bHS2Control; if neither is set the result is
        ' False. Cancelling from the parameters form still ends in a True return.
        Dim sdChid As String = vbNullString
        Dim sdSerialNum As String = vbNullString
        Dim i2 As Short
        Dim bRes As Boolean
        Dim b As Boolean
        Dim serNumber As New GBasic.GBString '7 digit total number
        Dim dStartDate As String = ""
        Dim dEndDate As String = ""
        Dim vCompanyCode As New GBasic.GBString(CompanyCode)

        If GSDControlGSDGlobal_definst.GGSDC.bSDControl Then

            ' An empty web server name ends SD mode at once with False.
            If GSDControlGSDGlobal_definst.GGSDC.WebServerName = "" Then Return False

            StartDate = ""
            EndDate = ""
            ControlNum = "*"
            CashdeskNum = ""

            ' The first check uses the chip type's integer value joined to the serial, e.g. value
            ' 2 and "12345" give "2-12345"; when it passes, no parameters prompt is shown.
            b = GSDControl.GGSDControl.CheckSerialNumber(CInt(ChipId) & "-" & SerialNumber, sdChid, sdSerialNum, i2)
            Do
                ' Keeps prompting until the entered chip and serial pass CheckSerialNumber. If
                ' ShowMe returns True, b becomes False, the Do loop exits and the method returns
                ' True.
                While Not b
                    b = Not frmGetParameters.ShowMe
                    If Not b Then Exit While
                    sdChid = Chid
                    sdSerialNum = SerialNum
                    serNumber.Value = sdChid & "-" & sdSerialNum
                    b = GSDControl.GGSDControl.CheckSerialNumber(serNumber.Value, sdChid, sdSerialNum, i2)
                End While
                If Not b Then Exit Do

                ' sd 20 request
                Chid = sdChid
                SerialNum = sdSerialNum
                serNumber.Value = sdChid & "-" & sdSerialNum

                ' A date is only taken over when non-empty, so a date from an earlier round stays
                ' in force if the field is later cleared.
                If StartDate <> "" Then
                    dStartDate = StartDate
                End If
                If EndDate <> "" Then
                    dEndDate = EndDate
                End If
                WindowMode = GDeclaration.ECallWindow.ECWSale
                Dim frmShow As frmShowReport
                frmShow = New GWGSDControl.frmShowReport
                frmShow.Report = GSDControlGSDGlobal_definst.GGSDC.MakeReqWebRideHistory(sdChid & "-" & sdSerialNum, ControlNum, CashdeskNum, dStartDate, dEndDate)
                frmShow.ShowDialog()
                Dim bBack As Boolean = frmShow.out_Back
                frmShow.Dispose()
                If Not bBack Then Exit Do
                ' Forcing b False after Back makes the next pass open the parameters form.
                b = False
            Loop

        ElseIf GSDControlGSDGlobal_definst.GGSDC.bHS2Control Then

            ' HS2 mode works with the serial number plus its check digit.
            Dim sNumWithLuhnKey As String = GDevice.GGDevice.MakeSerialNumberWithCheckDigit(ChipId, SerialNumber)

            dStartDate = ""
            dEndDate = ""
            ' Starting with bRes True skips the prompt on the first pass, so the report for the
            ' given chip appears at once.
            bRes = True
            Do
                ' Reached after Back or a failed report build. A True from ShowMe ends the loop,
                ' and the method then returns True.
                If Not bRes Then
                    bRes = Not frmGetParameters.ShowMe
                    If Not bRes Then Exit Do
                    sdChid = Chid
                    sdSerialNum = SerialNum
                    If StartDate <> "" Then
                        dStartDate = StartDate
                    End If
                    If EndDate <> "" Then
                        dEndDate = EndDate
                    End If
                    sNumWithLuhnKey = GBasic.GGBasic.FormatSerialNumberWithLuhnKey(Chid & "-" & SerialNum, True)
                End If

                If bRes Then
                    Dim ds As New GBasic.GBDate
                    Dim de As New GBasic.GBDate
                    ' Text that is not a date becomes a null date and is not passed on as a value.
                    If IsDate(dStartDate) Then
                        ds.Value = CDate(dStartDate)
                    Else
                        ds.SetDateNull()
                    End If
                    If IsDate(dEndDate) Then
                        de.Value = CDate(dEndDate)
                    Else
                        de.SetDateNull()
                    End If

                    'get error message from SD370
                    Dim iError As Short
                    ' Neither its return value nor iError is examined afterwards.
                    GSDControl.GGSDControl.CheckSerialNumber(sNumWithLuhnKey, Chid, SerialNum, iError)

                    ' do it
                    Dim fileName As String = Nothing
                    ' fileName is filled by the call and becomes the page the form opens. On
                    ' failure, bRes is False and the next pass prompts again.
                    bRes = GSDControlGSDGlobal_definst.GGSDHS2.MakeReportAllTransactions(fileName, CompanyCode, sNumWithLuhnKey, ds, de)
                    If bRes Then
                        WindowMode = GDeclaration.ECallWindow.ECWSale
                        Dim frmShow As New frmShowReport
                        frmShow.Report = fileName
                        frmShow.ShowDialog()
                        frmShow.Dispose()
                        ' Back prompts again, Refresh rebuilds the report with the same
                        ' parameters, and any other close returns True.
                        If frmShow.out_Back Then
                            bRes = False
                        ElseIf frmShow.out_Refresh Then
                            bRes = True
                        Else
                            Return True
                        End If
                    End If
                End If
            Loop
        Else
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Each new instance replaces the module-wide MMessage, which only holds messages once Init has
    ''' loaded them.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        MMessage = New GBasic.GMMessage
        Config = New GBasic.GConfig
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
End Class
