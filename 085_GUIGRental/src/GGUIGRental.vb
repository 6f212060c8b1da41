' Runs the rental program's start-up and keeps the state its screens share. main lets only one
' copy of the process run, reads the command-line mode into GGUIGRental.Query, and calls Init,
' which starts the libraries in order and reads the local ini file. It then shows the connect
' dialog and starts the MDI window. ShowForm drives a modal list form through the shared
' ShowAction and FormToShow values. CurRows keeps one saved display string per screen number.
Option Strict Off
Option Explicit On

Imports GPLApplication
Imports GData
Imports GGCLIENT
Imports GSale
Imports DrariRia
Imports GUI
Imports GGArticle
Imports GBCS = GBasicCS
Imports Torvozo.Internationalization

Module GGlobal
    Public UI As GGUIGRental
    ''' <summary>
    ''' Keys are screen numbers turned into text by Trim(Str(Key)). ChangeCurRows keeps at most one
    ''' string per key.
    ''' </summary>
    Public CurRows As New Collection
    Private Const CDIRECT As String = "direct"
    Private Const CQUERY As String = "query"

    ''' <summary>
    ''' Read by ShowForm after each modal dialog closes, to choose what it does next.
    ''' </summary>
    Public Enum EShowAction
        ECancel = 0
        EShowList = 1
        EShowNew = 2
        EShowMdi = 3
        EFocusMdi = 4
    End Enum

    Public MHelp As New GBasic.GMHelp
    Public MMessage As New GBasic.GMMessage
    Public Config As New GBasic.GConfig
    Public MDIMainWindow As frmRental

    Public ShowAction As EShowAction
    Public FormToShow As System.Windows.Forms.Form

    ''' <summary>
    ''' Loops until a case exits. After each modal ShowDialog returns, it acts on whatever
    ''' ShowAction and FormToShow hold at that moment, so a dialog can change them to open an MDI
    ''' child, focus one, or show another form modally first.
    ''' </summary>
    Public Sub ShowForm(ByVal frmList As System.Windows.Forms.Form)
        ShowAction = EShowAction.EShowList
        Do While True
            Select Case ShowAction
                Case EShowAction.ECancel
                    Exit Do
                Case EShowAction.EShowMdi
                    FormToShow.MdiParent = MDIMainWindow
                    FormToShow.Show()
                    Exit Do
                Case EShowAction.EFocusMdi
                    FormToShow.WindowState = System.Windows.Forms.FormWindowState.Normal
                    FormToShow.Focus()
                    Exit Do
                Case EShowAction.EShowList
                    ' Set to ECancel before the list opens, so closing the list without changing
                    ' ShowAction ends the loop.
                    ShowAction = EShowAction.ECancel
                    FormToShow = frmList
                    FormToShow.ShowDialog()
                Case EShowAction.EShowNew
                    ' After the new form closes, the loop goes back to EShowList and shows the
                    ' list again.
                    ShowAction = EShowAction.EShowList
                    FormToShow.ShowDialog()
            End Select
        Loop
    End Sub

    <System.STAThread()> _
    Public Sub main()
        Call GBCS.HandleException.ActivateExceptionHandler()
        Try

            ' UBound is the count minus one, so a result above 0 means another process with this
            ' name is already running, and this copy quits.
            If UBound(Diagnostics.Process.GetProcessesByName(Diagnostics.Process.GetCurrentProcess.ProcessName)) > 0 Then
                Exit Sub
            End If

            UI = New GGUIGRental

            ' "query" sets query mode. "direct", an empty command line or any other value clears
            ' it.
            Select Case Trim(Command)
                Case CDIRECT
                    UI.Query = False
                Case CQUERY
                    UI.Query = True
                Case Else
                    UI.Query = False
            End Select

            If UI.Init = False Then Exit Sub

            ' Screen connect
            Dim FcConnect As New frmConnect
            If (FcConnect.ShowDialog <> System.Windows.Forms.DialogResult.OK) Then Exit Sub

            MDIMainWindow = New frmRental

            Application.Run(MDIMainWindow)

        Finally
            ' Runs on every way out of main, including the early Exit Sub lines and a failed Init.
            ResourceFileManager.MyInstance.Dispose()
        End Try

    End Sub

    Public Sub ChangeCurRows(ByRef Key As Short, ByRef v As String)

        'Change user rows
        'nbr is the number of change 0
        'mean no change add only 1 change for each screen
        If CurRows.Contains(Trim(Str(Key))) Then CurRows.Remove(Trim(Str(Key)))
        ' Str puts a leading space before a positive number, for example 5 gives " 5", so Trim
        ' makes the key "5". The Remove above is needed because Collection.Add throws on a key
        ' that already exists.
        CurRows.Add(v, Trim(Str(Key)), , )

    End Sub

    Public Function GetCurRows(ByRef Key As Short) As String

        'Given the screen number, collection CurRows return user rows
        ' Fails if no rows were stored for this key.
        GetCurRows = CurRows.Item(Trim(Str(Key)))
    End Function

    ''' <summary>
    ''' When nbr is zero or less, an empty string is stored, so the key always exists after this
    ''' call.
    ''' </summary>
    Public Sub SaveCurRows(ByRef Key As Short, ByRef nbr As Short, ByRef v As String)

        'if change in screen then nbr <>0
        'Save display string when MDIMainWindow.Close Or Resize
        If nbr > 0 Then
            ChangeCurRows(Key, v)
        Else
            ChangeCurRows(Key, "")
        End If
    End Sub

End Module


Class GGUIGRental
    ' Server managment
    Public Company As New GData.GCompany
    Public Cashier As New GData.GCashier

    ' Network managment
    Public MDataBaseName As String
    Public PictureName As String
    Public ReturnList As Boolean


    ' GRent information
    Public GCompany As String
    Public SiteCode As New GBasic.GBString

    ' GUIArticle information
    Private Const CGCOMPANY As String = "ADMIN"

    Private DriverType As String
    Private PathFile As String

    Public StartDate As New GBasic.GBDate
    Public EndDate As New GBasic.GBDate

    Public MGUIRental As New GMGUIRental

    Public PrintQuality As Short
    Public ReportNameFromModel As Boolean

    Public Query As Boolean

    Public Function Init() As Boolean
        Dim Initialized As Boolean
        Dim ReturnListValue As Short
        Dim ReportNameInt As Short
        Initialized = True
        ' Each of the first three calls overwrites Initialized, so only the GD.Init result decides
        ' whether GRent.Init runs.
        Initialized = GGPLApplication_definst.Init
        Initialized = GU.Init
        GU.ShowSplash(15)
        Initialized = GD.Init
        If Initialized = True Then
            Initialized = GRent.Init(GD.CompanyCode, Query)
        End If
        If Initialized = True Then
            Initialized = GART.Init()
        End If
        If Initialized = True Then
            Call Config.Init(GB.GLocalPath & "\LocalIni\GUIGRental.ini")
        End If
        If Initialized = True Then
            Initialized = Config.ReadString("Database", "Message", "", MDataBaseName, False)
            MDataBaseName = GB.G7Path & "\" & MDataBaseName
            If Initialized = True Then
                Initialized = MMessage.Init(MDataBaseName)
            End If
        End If

        If Initialized = True Then
            If Initialized = True Then
                Initialized = Config.ReadInteger("Parameters", "ReturnList", 1, ReturnListValue)
            End If
            If Initialized = True Then
                ReturnList = (ReturnListValue = 1)
            End If
        End If

        ' A missing or unreadable StartDate or EndDate does not fail start-up. The date falls back
        ' to the current time.
        Dim StartValue As Date
        If Initialized = True Then
            Initialized = Config.ReadDate("Parameters", "StartDate", StartValue)
            If Initialized = True Then
                StartDate.Value = StartValue
            Else
                Initialized = True
                StartDate.Value = Now
            End If
        End If

        Dim EndValue As Date
        If Initialized = True Then
            Initialized = Config.ReadDate("Parameters", "EndDate", EndValue)
            If Initialized = True Then
                EndDate.Value = EndValue
            Else
                Initialized = True
                EndDate.Value = Now
            End If
        End If

        If Initialized = True Then
            ' The result of this read is ignored. Any value other than 1 leaves
            ' ReportNameFromModel false.
            Config.ReadInteger("Report", "ReportName", 0, ReportNameInt)
            If ReportNameInt = 1 Then
                ReportNameFromModel = True
            Else
                ReportNameFromModel = False
            End If
        End If

        If Initialized = True Then
            Initialized = Config.ReadString("Parameters", "Picture", "", PictureName, False)
            If Initialized = False Then
                PictureName = ""
                Initialized = True
            End If
        End If

        If Initialized = True Then
            Dim helpfile As String = ""

            ' The result of the HelpFile read becomes the value Init returns.
            Initialized = Config.ReadString("Help", "HelpFile", "", helpfile, False)

            MHelp.FileName = GB.GHelpPath & "\" & helpfile
        End If

        ' These run even when an earlier step failed, and the splash is always unloaded.
        GCompany = CGCOMPANY
        SiteCode.Value = GRent.SiteCode.Value

        GU.UnloadSplash()
        Init = Initialized
    End Function

    ''' <summary>
    ''' Counts the distinct groups among the three, and moves them so that the distinct ones come
    ''' first. For example, (A, A, B) gives nbGrp 2 and grp2 becomes B. (A, B, B) and (A, B, A)
    ''' already have their two distinct groups first.
    ''' </summary>
    Public Sub GiveGrp(ByRef grp1 As DrariRia.GDeclaration.ERentalBookGrpCriteria, ByRef grp2 As DrariRia.GDeclaration.ERentalBookGrpCriteria, ByRef grp3 As DrariRia.GDeclaration.ERentalBookGrpCriteria, ByRef nbGrp As Short)
        If grp1 = grp2 And grp2 = grp3 And grp1 = grp3 Then
            nbGrp = 1
        ElseIf grp1 = grp2 Or grp2 = grp3 Or grp1 = grp3 Then
            nbGrp = 2
            If grp1 = grp2 Then grp2 = grp3
        Else
            nbGrp = 3
        End If
    End Sub

    Public Sub Save()

        ' Writes to the same keys Init reads, so the dates come back on the next start.
        Config.WriteDate("Parameters", "StartDate", UI.StartDate.Value)
        Config.WriteDate("Parameters", "EndDate", UI.EndDate.Value)

    End Sub


End Class
