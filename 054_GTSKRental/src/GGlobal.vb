' Runs the program as a single instance and sets it up, then serves the configured serial ports.
' Main parses the command-line switches into the global flags and initializes the services through
' GGTSKRental. It then makes sure the active season has its own ini file and reads the message
' database, ports, company code and site code from it. Last, it starts one GServerKT per port and
' runs the main window. MakeTrace and MakeDump send trace text to the window list box and to one
' file per port, and the hex helpers format and parse two-digit byte values.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Torvozo.Internationalization

Module GGlobal

    Private Enum EGGlobal
        ENoSerialPorts = 0
    End Enum

    Public UI As GGTSKRental

    Public MDataBaseName As String

    Public strMySiteCode As String
    Public bOpenRentalQuery As Boolean
    Public bDontUseRental As Boolean

    Public bDumpXmit As Boolean 'dump en hex.ascii la transmission question + reponse

    Public bTraceApp As Boolean 'affiche dans la list box les trace app.
    Public bSaveTraceToFile As Boolean 'stocke les trace dans un fichier 'c:\kt_comxx.txt'

    Public AppMainWindow As frmMain

    '==> Global for all the application

    Public MMessage As GBasic.GMMessage = New GBasic.GMMessage
    Public Config As GBasic.GConfig = New GBasic.GConfig
    Public MyCompanyCode As GBasic.GBString = New GBasic.GBString
    ''' <summary>
    ''' Holds one started server per entry of the ini [Ports] section, filled by Main through
    ''' AddNewServer.
    ''' </summary>
    Public collServerKT As Collection = New Collection

    ''' <summary>
    ''' Port and settings are assigned before StartComm, and the server joins the collection only
    ''' after StartComm returns.
    ''' </summary>
    Private Sub AddNewServer(ByRef nSerialPort As Short, ByRef strSetting As String)
        Dim newServer As GTSKRental.GServerKT = New GTSKRental.GServerKT()

        newServer.strSettings = strSetting
        newServer.nSerialPort = nSerialPort

        newServer.StartComm()

        collServerKT.Add(newServer)
    End Sub

    ''' <summary>
    ''' Splits the command line on spaces into tokens, each either a key or key=value, and compares
    ''' the key case-insensitively. For example "-t -q" sets bTraceApp and bOpenRentalQuery. An
    ''' unknown key shows a message and parsing continues.
    ''' </summary>
    Public Sub TraiteLigneCommande()
        Dim s_tmp$
        Dim cmd$
        Dim v$
        Dim strValeur$
        Dim p As Short
        Dim bEncore As Boolean

        s_tmp = VB.Trim(Command())
        If s_tmp = "" Then Exit Sub

        ' The loop ends after the token that has no space after it, and LTrim swallows repeated
        ' spaces between tokens.
        Do While Not bEncore
            p = InStr(s_tmp, " ")
            If p = 0 Then
                cmd = s_tmp
                bEncore = True
            Else
                cmd = Left(s_tmp, p - 1)
                s_tmp = LTrim(Mid(s_tmp, p + 1))
            End If

            p = InStr(cmd, "=")
            If p = 0 Then
                v = cmd
            Else
                v = Left(cmd, p - 1)
                strValeur = Mid(cmd, p + 1)
            End If

            v = UCase(v)
            Select Case (v)
                Case "-D" 'dump
                    bDumpXmit = True
                Case "-F" 'Fichier
                    bSaveTraceToFile = True
                Case "-L" 'Fermeture des Locations
                    bOpenRentalQuery = False
                Case "-Q" 'ouverture des locations
                    bOpenRentalQuery = True
                Case "-R" 'Stop Rental
                    bDontUseRental = True
                Case "-T" 'Trace
                    bTraceApp = True
                Case Else
                    MsgBox("Mot clef <" & cmd & "> non reconnu dans ligne de commande" & vbNewLine & Command())
            End Select
        Loop
    End Sub

    <STAThread()>
    Public Sub Main()
        Try
            ' The returned array includes this process, so UBound > 0 means at least two processes
            ' share the name.
            If UBound(Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)) > 0 Then
                MsgBox("Impossible de lancer deux fois ce module", , "Lancement du module refusé")
                Exit Sub
            End If

            ' Must run before UI.Init, which passes bOpenRentalQuery to the rental service.
            TraiteLigneCommande()

            UI = New GGTSKRental()

            Dim bSuccess As Boolean

            bSuccess = UI.Init()
            If Not (bSuccess) Then
                MsgBox("Erreur initialisation (UI.Init)")
                Exit Sub
            End If

            ' ActiveSeasonCode is usable only after UI.Init has initialized GB.
            If (UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonCode = "") Then
                MsgBox("Pas de saison active")
                Exit Sub
            End If

            ' On the first run of a season, its folder is created and the base
            ' LocalIni\GTSKRental.ini is copied into it. Later runs then read and keep the
            ' season's own copy.
            If Dir(UpgradeSupport.GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\" & UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonCode, FileAttribute.Directory) = "" Then
                MkDir(UpgradeSupport.GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\" & UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonCode)
            End If

            If Dir(UpgradeSupport.GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\" & UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonCode & "\GTSKRental.ini") = "" Then
                FileCopy(UpgradeSupport.GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\GTSKRental.ini", UpgradeSupport.GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\" & UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonCode & "\GTSKRental.ini")
            End If

            Dim strIniFile As String
            Dim Ports As Short
            Dim Names() As String
            Dim Values() As String
            Dim CodeCompany As String

            strIniFile = UpgradeSupport.GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\" & UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonCode & "\GTSKRental.ini"
            Config.Init(strIniFile)

            ' The Message key is a file name relative to G7Path. If it cannot be read, bSuccess
            ' stays False and the error display below is reached.
            bSuccess = Config.ReadString("Database", "Message", "", MDataBaseName, False)
            If bSuccess Then
                MDataBaseName = UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path + "\" + MDataBaseName
                If Not MMessage.Init(MDataBaseName) Then
                    MsgBox("Erreur ouverture base de message")
                    Exit Sub
                End If
            End If

            ' Fills Ports with the entry count, Names with the port numbers as text and Values
            ' with each port's settings string.
            If bSuccess Then bSuccess = Config.ReadSection("Ports", Ports, Names, Values)

            If bSuccess Then
                ' With a single company, its code comes from the data layer. Otherwise it must be
                ' set in the [Config] section.
                If UpgradeSupport.GDataGDGlobal_definst.GD.NumberOfCompany = 1 Then
                    MyCompanyCode.Value = UpgradeSupport.GDataGDGlobal_definst.GD.CompanyCode.Value
                Else
                    bSuccess = Config.ReadString("Config", "CompanyCode", "", CodeCompany, False)
                    MyCompanyCode.Value = VB.Trim(CodeCompany)
                End If
            End If

            ' The result is ignored, so a missing SiteCode leaves an empty site code and does not
            ' stop startup.
            If bSuccess Then Config.ReadString("Param", "SiteCode", "", strMySiteCode, False)

            strMySiteCode = VB.Trim(strMySiteCode)

            ' Any earlier failure is reported through GB.Error before exiting.
            If Not (bSuccess) Then
                Dim o_err As GUI.GErrorMessage
                Dim bMsg As Boolean
                o_err = New GUI.GErrorMessage
                bMsg = o_err.Display(UpgradeSupport.GBasicGBGlobal_definst.GB.[Error], True, "")
                Exit Sub
            End If

            If Ports = 0 Then
                MsgBox(MMessage.FindMessage(1, 0))
                Exit Sub
            End If

            ' The window is created before the servers so that Display has a list box if they
            ' trace.
            AppMainWindow = New frmMain

            For i As Short = 0 To Ports - 1
                ' Each key is a port number as text, so an entry "3" gives port 3, shown as COM3
                ' in traces.
                AddNewServer(CType(Val(Names(i)), Short), Values(i))
            Next
            Application.Run(AppMainWindow)
        Finally
            ' Runs on every exit path, including the early Exit Sub returns above.
            ResourceFileManager.MyInstance.Dispose()
        End Try
    End Sub

    Private Sub Display(ByRef str_Renamed As String)
        With AppMainWindow.lst
            ' The oldest line is dropped once more than 100 are present, so the list holds at most
            ' 101. TopIndex then scrolls to the newest line.
            If .Items.Count > 100 Then
                .Items.RemoveAt(0)
            End If
            .Items.Add(str_Renamed)
            .TopIndex = .Items.Count - 1
        End With
    End Sub

    ''' <summary>
    ''' Prefixes the current time and COM port, shows the line only with -T or bForceDisplay, and
    ''' appends it to the port file only with -F.
    ''' </summary>
    Public Sub MakeTrace(ByRef nPort As Short, ByRef strTrace As String, Optional ByRef bForceDisplay As Boolean = False)
        Dim str As String

        str = CStr(Now) + " COM" + CStr(nPort) + ": " + strTrace
        If bTraceApp Or bForceDisplay Then
            Display(str)
        End If
        If bSaveTraceToFile Then
            WriteTraceToFile(False, nPort, str)
        End If
    End Sub

    Public Sub MakeDump(ByRef nPort As Short, ByRef strDump As String)
        ' Writes whatever bSaveTraceToFile says, so callers decide when dumps are produced.
        WriteTraceToFile(True, nPort, strDump)
    End Sub

    'ATTENTION: Ne marche pas correctement avec 2 serveurs KT
    Private Sub WriteTraceToFile(ByRef bDump As Boolean, ByRef nPort As Short, ByRef str_Renamed As String)
        ' Per-port flag, valid for ports 0 to 20, that records whether the last write was a dump
        ' left without a line end. The next normal trace line then starts on a fresh line.
        Static TB_bDumpPending(20) As Boolean ' Maximum number of ports
        Dim nFile As Short
        On Error GoTo ErrEcrTrace

        nFile = FreeFile
        FileOpen(nFile, "c:\kt_com" + CStr(nPort) + ".txt", OpenMode.Append)
        If TB_bDumpPending(nPort) And Not bDump Then
            PrintLine(nFile)
        End If
        If bDump Then
            Print(nFile, str_Renamed)
        Else
            PrintLine(nFile, str_Renamed)
        End If
        FileClose(nFile)
        TB_bDumpPending(nPort) = bDump
        Exit Sub

' Any error closes the file and the text is dropped without notice.
ErrEcrTrace:
        FileClose(nFile)
    End Sub

    Public Function PadString(ByRef str_Renamed As String, ByRef nb As Short) As String
        ' Pads with spaces or cuts to exactly nb characters: ("AB", 4) gives "AB  " and ("ABCDE",
        ' 3) gives "ABC".
        PadString = VB.Left(str_Renamed & New String(" ", nb), nb)
    End Function

    Public Function Format02X(ByVal vv As Short) As String
        ' Keeps the last two hex digits: 10 gives "0A" and 300 (hex 12C) gives "2C".
        Format02X = VB.Right("00" & Hex(vv), 2)
    End Function

    Public Function DecodeByte(ByRef buf As String, ByRef nStart As Short) As Short
        ' Reads two hex characters at the 1-based position nStart: ("0A1F", 3) reads "1F" and
        ' returns 31.
        DecodeByte = Val("&h" & VB.Mid(buf, nStart, 2))
    End Function

End Module
