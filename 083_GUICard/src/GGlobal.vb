' Holds the program's shared state and its entry point. main allows a single running instance,
' initialises GGUICard, requires frmConnect to return OK, and then runs frmCard as the main
' window. The CurRows helpers keep one string per numeric key.
Imports System
Imports GPLApplication
Imports GGCLient
Imports GData
Imports GUI
Imports System.Diagnostics
Imports Torvozo.Internationalization
Imports GBasicCS

Module GGlobal

    Public UI As GGUICard
    Public MHelp As GBasic.GMHelp
    Public MMessage As GBasic.GMMessage
    Public Config As GBasic.GConfig
    Public CurRows As Collection
    Public TypeLot As GCard.GDeclaration.ECardGroupType 'MQ,CLUB,CYCLE
    Public TypeCard As Byte
    Public CardComponent As GBCard.GCardComponent
    Public MDIMainWindow As frmCard

    Public Sub main()
        HandleException.ActivateExceptionHandler()
        System.Windows.Forms.Application.EnableVisualStyles()
        System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(False)
        Try


            ' The returned array includes this process, so UBound above zero means another copy is
            ' already running.
            If UBound(Process.GetProcessesByName(Process.GetCurrentProcess().ProcessName)) > 0 Then Return
            UI = New GGUICard
            If UI.Init() = False Then
                Return
            End If
            Dim fc As New frmConnect
            If fc.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return
            MDIMainWindow = New frmCard
            System.Windows.Forms.Application.Run(MDIMainWindow)
        Finally
            ' This runs on every exit, including the early returns.
            Torvozo.Internationalization.ResourceFileManager.MyInstance.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Keys are the trimmed Str of the number, so 5 becomes "5". The key must already exist,
    ''' because Remove fails on a missing key.
    ''' </summary>
    Public Sub ChangeCurRows(ByRef Key As Short, ByRef v As String)
        CurRows.Remove(Trim(Str(Key)))
        CurRows.Add(v, Trim(Str(Key)))
    End Sub
    Public Function GetCurRows(ByRef Key As Short) As String

        GetCurRows = CurRows.Item(Trim(Str(Key)))

    End Function

    Public Sub SaveCurRows(ByRef Key As Short, ByRef nbr As Short, ByRef v As String)
        ' A count of zero or less stores an empty string instead of v.
        If nbr > 0 Then
            ChangeCurRows(Key, v)
        Else
            ChangeCurRows(Key, "")
        End If

    End Sub
End Module
