Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports GBasic
Imports GPLApplication

''' <summary>
''' The suite's user-interface services (the GU object): GUI's texts, the checks of the fields a
''' form validates, the splash and about boxes of the programs, and the small dialogs the modules
''' ask their users through (items, period, day, print list, delete list).
''' </summary>
Public Class GGUI
    ''' <summary>The text of an empty date field ("##/##/####" with its prompt).</summary>
    Public Const NODATE As String = "  /  /    "
    ''' <summary>The back colour of the fields a user can't change.</summary>
    Public ReadOnly GGrey As Color = Color.FromArgb(238, 238, 238)

    Private mvarInitOK As Boolean
    Private mvarMMessage As GMMessage
    Private ReadOnly mvarTranslator As GTranslator
    Private ReadOnly mvarExclusiveCheckList As New GExclusiveCheckList()
    Private mvarSplash As Form

    Public Sub New()
        mvarTranslator = New GTranslator(Me)
    End Sub

    ''' <summary>GUI's message file, G7Path\Message\GMGUI.mdb.</summary>
    Private Const MESSAGE_FILE As String = "Message\GMGUI.mdb"

    ''' <summary>
    ''' Starts GB, then reads GUI's texts from its message file. Once it has succeeded, later calls
    ''' return True at once; a failure is recorded on GB.Error and a later call tries again.
    ''' </summary>
    Public Function Init() As Boolean
        If mvarInitOK Then Return True
        If Not GBasicGlobal.GB.Init(True) Then Return False
        Dim messages As New GMMessage()
        If Not messages.Init(GBasicGlobal.GB.ConcatDirectoryFile(GBasicGlobal.GB.G7Path, MESSAGE_FILE)) Then
            GBasicGlobal.GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMMessage) & " GUI", Me.GetType.Name, "Init")
            Return False
        End If
        mvarMMessage = messages
        mvarInitOK = True
        Return True
    End Function

    ''' <summary>GUI's texts; a program that never called Init gets them read at their first use.</summary>
    Friend ReadOnly Property MMessage() As GMMessage
        Get
            If mvarMMessage Is Nothing AndAlso Not Init() Then Return New GMMessage()
            Return mvarMMessage
        End Get
    End Property

    Friend Function FindMessage(ByVal Domain As EGUIDomain, ByVal Code As Integer) As String
        Return MMessage.FindMessage(Domain, Code)
    End Function

    Public ReadOnly Property Translator() As GTranslator
        Get
            Return mvarTranslator
        End Get
    End Property

    Public ReadOnly Property ExclusiveCheckList() As GExclusiveCheckList
        Get
            Return mvarExclusiveCheckList
        End Get
    End Property

#Region "Field checks"
    ''' <summary>Shows the label of a field in red while the field is not valid; returns Valid.</summary>
    Public Function IsFieldValid(ByVal Valid As Boolean, ByVal Label As Control) As Boolean
        If Label IsNot Nothing Then Label.ForeColor = If(Valid, SystemColors.ControlText, Color.Red)
        Return Valid
    End Function

    Public Function IsDateFieldValid(ByVal Text As String) As Boolean
        Return IsDate(Text)
    End Function

    Public Function IsLongFieldValid(ByVal Text As String) As Boolean
        Dim value As Long
        Return Long.TryParse(Trim(Text), value)
    End Function

    ''' <summary>Both dates valid and the start not after the end; each label shows its own field.</summary>
    Public Function IsPeriodFieldValid(ByVal StartText As String, ByVal EndText As String, ByVal StartLabel As Control, ByVal EndLabel As Control) As Boolean
        Dim startOK As Boolean = IsFieldValid(IsDate(StartText), StartLabel)
        Dim endOK As Boolean = IsFieldValid(IsDate(EndText), EndLabel)
        If startOK AndAlso endOK AndAlso CDate(StartText) > CDate(EndText) Then
            IsFieldValid(False, StartLabel)
            IsFieldValid(False, EndLabel)
            Return False
        End If
        Return startOK AndAlso endOK
    End Function

    ''' <summary>Gives a control the focus when it can take it.</summary>
    Public Sub SetFocus(ByVal Ctrl As Control)
        If Ctrl IsNot Nothing AndAlso Ctrl.CanFocus Then Ctrl.Focus()
    End Sub
#End Region

#Region "Splash and about"
    Private Shared ReadOnly Property PLApplication() As GGPLApplication
        Get
            Static app As GGPLApplication
            If app Is Nothing Then app = New GGPLApplication()
            app.Init()
            Return app
        End Get
    End Property

    ''' <summary>Shows the program's title while it starts; UnloadSplash closes it.</summary>
    Public Sub ShowSplash(ByVal Application As ApplicationEnum)
        UnloadSplash()
        Dim app As GGPLApplication = PLApplication
        mvarSplash = GForms.Splash(app.GetApplicationTitle(Application), app.GetApplicationIcon(Application), app.GetCopyright())
        mvarSplash.Show()
        mvarSplash.Refresh()
    End Sub

    Public Sub UnloadSplash()
        If mvarSplash IsNot Nothing Then
            mvarSplash.Close()
            mvarSplash = Nothing
        End If
    End Sub

    ''' <summary>The program's about box: its title, about text, copyright and the legal texts.</summary>
    Public Sub ShowAbout(ByVal Application As ApplicationEnum)
        Dim app As GGPLApplication = PLApplication
        Dim text As String = app.GetApplicationTitle(Application) & vbCrLf & app.GetApplicationAboutText(Application) & vbCrLf & vbCrLf & app.GetCopyright() & vbCrLf & app.GetProtectionLaw() & vbCrLf & app.GetDisclaimer()
        Using f As Form = GForms.About(FindMessage(EGUIDomain.EGUIDForms, EGUIForms.EFAboutTitle), text, app.GetApplicationIcon(Application))
            f.ShowDialog()
        End Using
    End Sub
#End Region

#Region "Dialogs"
    ''' <summary>
    ''' Lets the user pick among Items (shown by their ToString), Selected preselected. Returns the
    ''' items picked, none when the user cancels.
    ''' </summary>
    Public Function AskItems(ByVal Items As IEnumerable, ByVal Selected As IEnumerable, ByVal Message As String, ByVal Title As String, ByVal Mode As SelectionMode, ByVal Sorted As Boolean, ByVal CanCancel As Boolean, ByVal Icon As Icon) As Object()
        Return GForms.AskItems(Items, Selected, Message, If(Title = "", FindMessage(EGUIDomain.EGUIDForms, EGUIForms.EFChooseTitle), Title), Mode, Sorted, CanCancel, Icon)
    End Function

    ''' <summary>Asks a period between MinDate and MaxDate; Cancel tells whether the user gave it up.</summary>
    Public Sub AskPeriod(ByRef StartDate As GBDate, ByRef EndDate As GBDate, ByVal MinDate As GBDate, ByVal MaxDate As GBDate, ByRef Cancel As GBBoolean, Optional ByVal Title As String = "")
        Dim startValue As Date = StartDate.Value, endValue As Date = EndDate.Value
        Cancel.Value = Not GForms.AskPeriod(If(Title = "", FindMessage(EGUIDomain.EGUIDForms, EGUIForms.EFPeriodTitle), Title), FindMessage(EGUIDomain.EGUIDGlobalMessages, EGGUIDglobalMessages.EStartDate), FindMessage(EGUIDomain.EGUIDGlobalMessages, EGGUIDglobalMessages.EEndDate), DateOrNull(MinDate), DateOrNull(MaxDate), startValue, endValue)
        If Not Cancel.Value Then
            StartDate.Value = startValue
            EndDate.Value = endValue
        End If
    End Sub

    ''' <summary>Asks a day between MinDate and MaxDate (either may be Nothing).</summary>
    Public Sub ShowDay(ByVal MinDate As GBDate, ByVal MaxDate As GBDate, ByRef CurrentDate As GBDate, ByRef Cancel As GBBoolean)
        Dim day As Date = If(CurrentDate.DateIsNull, Today, CurrentDate.Value)
        Cancel.Value = Not GForms.AskDay(FindMessage(EGUIDomain.EGUIDForms, EGUIForms.EFDayTitle), DateOrNull(MinDate), DateOrNull(MaxDate), day)
        If Not Cancel.Value Then CurrentDate.Value = day
    End Sub

    Private Shared Function DateOrNull(ByVal Value As GBDate) As Date?
        If Value Is Nothing OrElse Value.DateIsNull Then Return Nothing
        Return Value.Value
    End Function

    ''' <summary>
    ''' Asks what to print: one of Messages (Choice receives its code, "" when cancelled) and, with
    ''' ShowDestination, where (screen or printer).
    ''' </summary>
    Public Sub ShowPrintList(ByVal Messages As GCollectionGMessage, ByRef Destination As GReportViewer.DestinationEnum, ByRef Choice As String, Optional ByVal ShowDestination As Boolean = True, Optional ByVal Title As String = "")
        Dim codes As New List(Of String), texts As New List(Of String)
        For Each m As GMessage In Messages
            codes.Add(CStr(m.Code))
            texts.Add(m.Message)
        Next
        Dim index As Integer = -1
        Dim toPrinter As Boolean = Destination = GReportViewer.DestinationEnum.Printer
        If GForms.AskPrintList(If(Title = "", FindMessage(EGUIDomain.EGUIDForms, EGUIForms.EFPrintListTitle), Title), texts, ShowDestination, index, toPrinter) AndAlso index >= 0 Then
            Choice = codes(index)
            Destination = If(toPrinter, GReportViewer.DestinationEnum.Printer, GReportViewer.DestinationEnum.crptToWindow)
        Else
            Choice = ""
        End If
    End Sub

    ''' <summary>
    ''' Shows the objects (Items) that keep DeleteList.ObjectCode from being deleted. OK is offered
    ''' only with DeleteList.EnableDelete.
    ''' </summary>
    Public Function ShowDeleteList(ByVal DeleteList As GDeleteList, ByVal Items As Collection) As DialogResult
        Dim texts As New List(Of String)
        For Each item As Object In Items
            texts.Add(CStr(item))
        Next
        Return GForms.DeleteList(FindMessage(EGUIDomain.EGUIDForms, EGUIForms.EFDeleteListTitle) & " " & DeleteList.ObjectCode, FindMessage(EGUIDomain.EGUIDForms, EGUIForms.EFDeleteList), texts, DeleteList.EnableDelete)
    End Function
#End Region

#Region "Shared tools"
    ''' <summary>Lets the user choose a picture file; FileName receives it. True when one was chosen.</summary>
    Public Shared Function PicBrowser(ByRef FileName As String) As Boolean
        Using dlg As New OpenFileDialog()
            dlg.Filter = "Images|*.bmp;*.jpg;*.jpeg;*.gif;*.png;*.ico|*.*|*.*"
            dlg.FileName = FileName
            If dlg.ShowDialog() <> DialogResult.OK Then Return False
            FileName = dlg.FileName
            Return True
        End Using
    End Function

    ''' <summary>Lets the user choose a folder, from DefaultPath; "" when cancelled.</summary>
    Public Shared Function ShowFolders(ByVal Title As String, ByVal DefaultPath As String) As String
        Using dlg As New FolderBrowserDialog()
            dlg.Description = Title
            If Not String.IsNullOrEmpty(DefaultPath) Then dlg.SelectedPath = DefaultPath
            If dlg.ShowDialog() <> DialogResult.OK Then Return ""
            Return dlg.SelectedPath
        End Using
    End Function

    Public Shared Function ConvertImageToIcon(ByVal Picture As Image) As Icon
        If Picture Is Nothing Then Return Nothing
        Using bmp As New Bitmap(Picture, 32, 32)
            Return Icon.FromHandle(bmp.GetHicon())
        End Using
    End Function

    ''' <summary>Prints Text in Font on the default printer, or on the one chosen when AskPrinter.</summary>
    Public Shared Sub PrintText(ByVal Text As String, ByVal Font As Font, ByVal PrinterName As String, ByVal AskPrinter As Boolean)
        Dim lines() As String = Split(Text.Replace(vbCrLf, vbLf), vbLf)
        Dim index As Integer = 0
        Using doc As New Printing.PrintDocument()
            If Not String.IsNullOrEmpty(PrinterName) Then doc.PrinterSettings.PrinterName = PrinterName
            If AskPrinter Then
                Using dlg As New PrintDialog()
                    dlg.Document = doc
                    If dlg.ShowDialog() <> DialogResult.OK Then Return
                End Using
            End If
            AddHandler doc.PrintPage, Sub(sender As Object, e As Printing.PrintPageEventArgs)
                                          Dim y As Single = e.MarginBounds.Top
                                          Do While index < lines.Length AndAlso y + Font.GetHeight(e.Graphics) <= e.MarginBounds.Bottom
                                              e.Graphics.DrawString(lines(index), Font, Brushes.Black, e.MarginBounds.Left, y)
                                              y += Font.GetHeight(e.Graphics)
                                              index += 1
                                          Loop
                                          e.HasMorePages = index < lines.Length
                                      End Sub
            doc.Print()
        End Using
    End Sub

    ''' <summary>Sends the mail Param describes through its server; False (recorded on GB.Error) when it fails.</summary>
    Public Shared Function SendToEMail(ByVal Param As MSMailParam) As Boolean
        Return Param.Send()
    End Function
#End Region
End Class

''' <summary>The GU object: one GGUI shared by every GUIGlobal.</summary>
Public Class GUIGlobal
    Private Shared mvarGU As GGUI

    Public Shared ReadOnly Property GU() As GGUI
        Get
            If mvarGU Is Nothing Then mvarGU = New GGUI()
            Return mvarGU
        End Get
    End Property
End Class

''' <summary>A CheckedListBox of which at most one item (exactly one when mandatory) is checked.</summary>
Public Class GExclusiveCheckList
    ''' <summary>The index of the checked item; -1 when none.</summary>
    Public Function FindSelectedItem(ByVal List As CheckedListBox) As Short
        If List.CheckedIndices.Count = 0 Then Return -1
        Return CShort(List.CheckedIndices(0))
    End Function

    ''' <summary>In ItemCheck: checking an item unchecks the others; the checked item can't be unchecked.</summary>
    Public Sub MakeExclusive(ByVal List As CheckedListBox, ByVal e As ItemCheckEventArgs)
        If e.NewValue = CheckState.Unchecked Then
            If List.CheckedIndices.Count = 1 AndAlso List.CheckedIndices(0) = e.Index Then e.NewValue = CheckState.Checked
            Return
        End If
        UncheckOthers(List, e.Index)
    End Sub

    ''' <summary>In ItemCheck: checking an item unchecks the others; none may stay checked.</summary>
    Public Sub MakeExclusiveNotMandatory(ByVal List As CheckedListBox, ByVal e As ItemCheckEventArgs)
        If e.NewValue = CheckState.Checked Then UncheckOthers(List, e.Index)
    End Sub

    Private Shared Sub UncheckOthers(ByVal List As CheckedListBox, ByVal Index As Integer)
        For i As Integer = List.CheckedIndices.Count - 1 To 0 Step -1
            Dim other As Integer = List.CheckedIndices(i)
            If other <> Index Then List.SetItemChecked(other, False)
        Next
    End Sub
End Class

''' <summary>What GU.ShowDeleteList shows: the object to delete and whether it may be deleted anyway.</summary>
Public Class GDeleteList
    Public Property ObjectCode() As String = ""
    Public Property EnableDelete() As Boolean
End Class

''' <summary>
''' Runs a procedure once the current event is over and the window it opens is shown (a form that
''' prints itself as soon as it is loaded).
''' </summary>
Public Class GLaunch
    Public Delegate Sub LaunchProcedure()
    Private ReadOnly mvarTimer As New Timer()
    Private ReadOnly mvarProcedure As LaunchProcedure

    Public Sub New(ByVal Procedure As LaunchProcedure)
        mvarProcedure = Procedure
        mvarTimer.Interval = 1
        AddHandler mvarTimer.Tick, AddressOf Launch
        mvarTimer.Start()
    End Sub

    Private Sub Launch(ByVal sender As Object, ByVal e As EventArgs)
        mvarTimer.Stop()
        mvarTimer.Dispose()
        mvarProcedure()
    End Sub
End Class

''' <summary>The calculator the forms offer beside their amounts.</summary>
Public Class GCalculate
    Public Shared Sub Show()
        GForms.Calculate(GUIGlobal.GU.FindMessage(EGUIDomain.EGUIDForms, EGUIForms.EFCalculateTitle)).Show()
    End Sub
End Class
