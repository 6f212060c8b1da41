' Builds the suite's small Windows Forms dialogs in code and shows them. NewDialog makes a
' fixed-size form whose OK and optional Cancel buttons close it through their DialogResult, and
' AddLabel adds labels that span the form's width. Each Ask or list function fills its controls
' from its arguments and calls ShowDialog, and it hands values back by return value or ByRef only
' when the result is OK; these functions dispose their form. Splash, About and Calculate return
' forms that the caller shows and closes. frmMailMessage copies an MSMailParam into text boxes
' when it loads and writes them back only when it is closed with OK.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic

''' <summary>GUI's small dialogs, laid out in code; their captions come from GUI's message file.</summary>
Friend Module GForms
    ''' <summary>
    ''' Global texts such as OK and Cancel come through GU's translator.
    ''' </summary>
    Private Function Text(ByVal Message As EGGUIDglobalMessages) As String
        Return GUIGlobal.GU.Translator.GetGlobalMessage(Message)
    End Function

    ''' <summary>
    ''' Dialog captions come from the forms domain of GU's message lookup.
    ''' </summary>
    Private Function FormText(ByVal Message As EGUIForms) As String
        Return GUIGlobal.GU.FindMessage(EGUIDomain.EGUIDForms, Message)
    End Function

    ''' <summary>A dialog of the given title with its OK (and Cancel) buttons at the bottom.</summary>
    Private Function NewDialog(ByVal Title As String, ByVal Width As Integer, ByVal Height As Integer, Optional ByVal WithCancel As Boolean = True) As Form
        Dim f As New Form()
        f.Text = Title
        f.FormBorderStyle = FormBorderStyle.FixedDialog
        f.StartPosition = FormStartPosition.CenterScreen
        f.MinimizeBox = False
        f.MaximizeBox = False
        f.ShowInTaskbar = False
        f.ClientSize = New Size(Width, Height)
        ' The button names cmdOK and cmdCancel let DeleteList and Calculate find the buttons later
        ' through f.Controls("cmdOK").
        Dim ok As New Button() With {.Name = "cmdOK", .Text = Text(EGGUIDglobalMessages.EOK), .DialogResult = DialogResult.OK}
        ' With Cancel, OK sits 170 px from the right edge and Cancel 85 px; for a width of 360, OK
        ' is at 190 and Cancel at 275, 80 wide each with a 5 px gap, 32 px above the bottom.
        ok.SetBounds(Width - If(WithCancel, 170, 85), Height - 32, 80, 24)
        f.Controls.Add(ok)
        f.AcceptButton = ok
        If WithCancel Then
            Dim cancel As New Button() With {.Name = "cmdCancel", .Text = Text(EGGUIDglobalMessages.ECancel), .DialogResult = DialogResult.Cancel}
            cancel.SetBounds(Width - 85, Height - 32, 80, 24)
            f.Controls.Add(cancel)
            f.CancelButton = cancel
        End If
        Return f
    End Function

    Private Function AddLabel(ByVal f As Form, ByVal Caption As String, ByVal Top As Integer, Optional ByVal Height As Integer = 20) As Label
        Dim l As New Label() With {.Text = Caption, .AutoSize = False}
        ' The label keeps an 8 px margin on each side, and AutoSize is off so long text wraps
        ' inside Height.
        l.SetBounds(8, Top, f.ClientSize.Width - 16, Height)
        f.Controls.Add(l)
        Return l
    End Function

    Public Function Splash(ByVal Title As String, ByVal AppIcon As Icon, ByVal Copyright As String) As Form
        ' With no control box the user cannot close the splash, so the caller must close it
        ' (GGUI.UnloadSplash does).
        Dim f As New Form() With {.FormBorderStyle = FormBorderStyle.FixedSingle, .ControlBox = False, .StartPosition = FormStartPosition.CenterScreen, .ShowInTaskbar = False, .Text = Title, .Icon = AppIcon}
        f.ClientSize = New Size(400, 120)
        ' A missing icon leaves the picture box empty instead of failing on ToBitmap.
        Dim pic As New PictureBox() With {.Image = If(AppIcon Is Nothing, Nothing, AppIcon.ToBitmap()), .SizeMode = PictureBoxSizeMode.CenterImage}
        pic.SetBounds(8, 8, 48, 48)
        f.Controls.Add(pic)
        AddLabel(f, Title, 20).Left = 64
        AddLabel(f, Copyright, 80).Left = 64
        Return f
    End Function

    Public Function About(ByVal Title As String, ByVal Body As String, ByVal AppIcon As Icon) As Form
        Dim f As Form = NewDialog(Title, 440, 260, False)
        f.Icon = AppIcon
        ' A height of 210 fills the client area above the button row, which starts at 260 - 32 =
        ' 228.
        AddLabel(f, Body, 8, 210)
        Return f
    End Function

    Public Function AskItems(ByVal Items As IEnumerable, ByVal Selected As IEnumerable, ByVal Message As String, ByVal Title As String, ByVal Mode As SelectionMode, ByVal Sorted As Boolean, ByVal CanCancel As Boolean, ByVal AppIcon As Icon) As Object()
        Using f As Form = NewDialog(Title, 360, 300, CanCancel)
            If AppIcon IsNot Nothing Then f.Icon = AppIcon
            AddLabel(f, Message, 8, 32)
            Dim list As New ListBox() With {.Name = "lstItems", .SelectionMode = Mode, .Sorted = Sorted}
            list.SetBounds(8, 44, 344, 212)
            ' Items are shown by their ToString, in the order given unless Sorted is set.
            For Each item As Object In Items
                list.Items.Add(item)
            Next
            If Selected IsNot Nothing Then
                For Each item As Object In Selected
                    ' IndexOf matches by Equals, and selected values missing from Items are
                    ' skipped; SetSelected is refused in SelectionMode.None, so that mode
                    ' preselects nothing.
                    Dim i As Integer = list.Items.IndexOf(item)
                    If i >= 0 AndAlso Mode <> SelectionMode.None Then list.SetSelected(i, True)
                Next
            End If
            f.Controls.Add(list)
            ' Cancel or the close box returns an empty array, never Nothing.
            If f.ShowDialog() <> DialogResult.OK Then Return New Object() {}
            ' Upper bound Count - 1: with nothing selected this is picked(-1), an empty array.
            Dim picked(list.SelectedItems.Count - 1) As Object
            list.SelectedItems.CopyTo(picked, 0)
            Return picked
        End Using
    End Function

    Public Function AskPeriod(ByVal Title As String, ByVal StartCaption As String, ByVal EndCaption As String, ByVal MinDate As Date?, ByVal MaxDate As Date?, ByRef StartDate As Date, ByRef EndDate As Date) As Boolean
        Using f As Form = NewDialog(Title, 300, 120)
            Dim pickers(1) As DateTimePicker
            For i As Integer = 0 To 1
                AddLabel(f, If(i = 0, StartCaption, EndCaption), 12 + i * 30).Width = 120
                pickers(i) = New DateTimePicker() With {.Format = DateTimePickerFormat.Short}
                pickers(i).SetBounds(136, 10 + i * 30, 150, 24)
                ' Bounds are set before the value because a DateTimePicker rejects a value outside
                ' MinDate..MaxDate.
                If MinDate.HasValue Then pickers(i).MinDate = MinDate.Value
                If MaxDate.HasValue Then pickers(i).MaxDate = MaxDate.Value
                f.Controls.Add(pickers(i))
            Next
            ' Clamp pulls the incoming dates into range first, so the assignment cannot fail.
            pickers(0).Value = Clamp(StartDate, pickers(0))
            pickers(1).Value = Clamp(EndDate, pickers(1))
            If f.ShowDialog() <> DialogResult.OK Then Return False
            ' .Date drops any time part, so the caller always gets midnight dates.
            StartDate = pickers(0).Value.Date
            EndDate = pickers(1).Value.Date
            Return True
        End Using
    End Function

    ''' <summary>
    ''' Example: a Value of 1 January with MinDate 1 March returns 1 March; a value inside the range
    ''' comes back unchanged.
    ''' </summary>
    Private Function Clamp(ByVal Value As Date, ByVal Picker As DateTimePicker) As Date
        If Value < Picker.MinDate Then Return Picker.MinDate
        If Value > Picker.MaxDate Then Return Picker.MaxDate
        Return Value
    End Function

    Public Function AskDay(ByVal Title As String, ByVal MinDate As Date?, ByVal MaxDate As Date?, ByRef Day As Date) As Boolean
        Using f As Form = NewDialog(Title, 250, 220)
            Dim calendar As New MonthCalendar() With {.MaxSelectionCount = 1}
            calendar.Location = New Point(8, 8)
            If MinDate.HasValue Then calendar.MinDate = MinDate.Value
            If MaxDate.HasValue Then calendar.MaxDate = MaxDate.Value
            ' A day outside the range is not set, and the calendar keeps its own default
            ' selection.
            If Day >= calendar.MinDate AndAlso Day <= calendar.MaxDate Then calendar.SetDate(Day)
            f.Controls.Add(calendar)
            If f.ShowDialog() <> DialogResult.OK Then Return False
            ' MaxSelectionCount is 1, so SelectionStart is the single chosen day.
            Day = calendar.SelectionStart.Date
            Return True
        End Using
    End Function

    ''' <summary>Index receives the chosen item, ToPrinter the destination (when asked).</summary>
    Public Function AskPrintList(ByVal Title As String, ByVal Items As List(Of String), ByVal AskDestination As Boolean, ByRef Index As Integer, ByRef ToPrinter As Boolean) As Boolean
        Using f As Form = NewDialog(Title, 320, 220)
            Dim list As New ListBox() With {.Name = "lstChoice"}
            list.SetBounds(8, 8, 304, 130)
            ' The list is not sorted, so SelectedIndex equals the item's position in Items, which
            ' GGUI.ShowPrintList uses to find the matching code.
            list.Items.AddRange(Items.ToArray())
            ' The first item is preselected; with an empty list, Index comes back as -1 on OK.
            If list.Items.Count > 0 Then list.SelectedIndex = 0
            f.Controls.Add(list)
            ' Both radio buttons start from the incoming ToPrinter and stay hidden unless
            ' AskDestination is set.
            Dim screenOption As New RadioButton() With {.Name = "optScreen", .Text = FormText(EGUIForms.EFScreen), .Checked = Not ToPrinter, .Visible = AskDestination}
            Dim printerOption As New RadioButton() With {.Name = "optPrinter", .Text = FormText(EGUIForms.EFPrinter), .Checked = ToPrinter, .Visible = AskDestination}
            screenOption.SetBounds(8, 146, 140, 22)
            printerOption.SetBounds(160, 146, 140, 22)
            f.Controls.Add(screenOption)
            f.Controls.Add(printerOption)
            If f.ShowDialog() <> DialogResult.OK Then Return False
            Index = list.SelectedIndex
            ' When the destination was not asked, ToPrinter is always returned False.
            ToPrinter = AskDestination AndAlso printerOption.Checked
            Return True
        End Using
    End Function

    Public Function DeleteList(ByVal Title As String, ByVal Message As String, ByVal Items As List(Of String), ByVal EnableDelete As Boolean) As DialogResult
        Using f As Form = NewDialog(Title, 360, 260)
            AddLabel(f, Message, 8, 32)
            ' SelectionMode.None makes the list display-only.
            Dim list As New ListBox() With {.Name = "lstLinked", .SelectionMode = SelectionMode.None}
            list.SetBounds(8, 44, 344, 172)
            list.Items.AddRange(Items.ToArray())
            f.Controls.Add(list)
            ' With OK disabled, the result can only come from Cancel or the close box.
            f.Controls("cmdOK").Enabled = EnableDelete
            Return f.ShowDialog()
        End Using
    End Function

    ''' <summary>A calculator: the expression typed is worked out on Enter.</summary>
    Public Function Calculate(ByVal Title As String) As Form
        Dim f As Form = NewDialog(Title, 260, 70, False)
        Dim expression As New TextBox() With {.Name = "txtExpression"}
        expression.SetBounds(8, 8, 244, 22)
        f.Controls.Add(expression)
        ' Clearing AcceptButton lets Enter reach the text box's KeyDown instead of pressing OK.
        f.AcceptButton = Nothing
        AddHandler expression.KeyDown, Sub(sender As Object, e As KeyEventArgs)
                                           If e.KeyCode <> Keys.Enter Then Return
                                           ' Suppressing the key press keeps Enter from reaching
                                           ' the text box after it is handled.
                                           e.SuppressKeyPress = True
                                           Try
                                               ' DataTable.Compute evaluates the arithmetic, and
                                               ' commas become dots first, so "1,5*2" is computed
                                               ' as "1.5*2" and gives 3. An invalid expression
                                               ' throws; the catch beeps and leaves the text as it
                                               ' was.
                                               expression.Text = CStr(New DataTable().Compute(expression.Text.Replace(",", "."), ""))
                                           Catch ex As Exception
                                               System.Media.SystemSounds.Beep.Play()
                                           End Try
                                           ' The text is selected so that the next typing replaces
                                           ' the result.
                                           expression.SelectAll()
                                       End Sub
        ' GCalculate shows this form modeless, so the button's DialogResult alone does not close
        ' it.
        AddHandler f.Controls("cmdOK").Click, Sub() f.Close()
        Return f
    End Function
End Module

''' <summary>The mail a report is sent with: its sender, copies, subject and text, edited before sending.</summary>
Public Class frmMailMessage
    Inherits Form

    ''' <summary>MsgModify: the text of the mails of a print run; ExportAction: of an export sent by mail.</summary>
    Public Enum EmsgMode
        MsgModify = 0
        ExportAction = 1
    End Enum

    Public Property MailParam() As MSMailParam
    Public Property mode() As EmsgMode

    ''' <summary>
    ''' Holds the text boxes by field name; the constructor fills it, and OnLoad and OnFormClosing
    ''' read it.
    ''' </summary>
    Private ReadOnly mvarFields As New Dictionary(Of String, TextBox)

    Public Sub New()
        Text = GUIGlobal.GU.FindMessage(EGUIDomain.EGUIDForms, EGUIForms.EFMailTitle)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(420, 330)
        ' captions and names are parallel arrays, so index i gives both the label text and the key
        ' of a field; index 4 is the message body.
        Dim captions() As EGUIForms = {EGUIForms.EFMailFrom, EGUIForms.EFMailCc, EGUIForms.EFMailBcc, EGUIForms.EFMailSubject, EGUIForms.EFMail}
        Dim names() As String = {"From", "Cc", "Bcc", "Subject", "Message"}
        For i As Integer = 0 To names.Length - 1
            Dim l As New Label() With {.Text = GUIGlobal.GU.FindMessage(EGUIDomain.EGUIDForms, captions(i))}
            l.SetBounds(8, 10 + i * 28, 90, 20)
            ' Only the fifth field, Message, is multiline with a vertical scroll bar.
            Dim t As New TextBox() With {.Name = "txt" & names(i), .Multiline = (i = 4), .ScrollBars = If(i = 4, ScrollBars.Vertical, ScrollBars.None)}
            ' Rows are 28 px apart; for example, Subject (i = 3) has its top at 92, and Message
            ' runs from 120 to 290, just above the buttons at 298.
            t.SetBounds(100, 8 + i * 28, 312, If(i = 4, 170, 22))
            Controls.Add(l)
            Controls.Add(t)
            mvarFields(names(i)) = t
        Next
        Dim ok As New Button() With {.Name = "cmdOK", .Text = GUIGlobal.GU.Translator.GetGlobalMessage(EGGUIDglobalMessages.EOK), .DialogResult = DialogResult.OK}
        ok.SetBounds(250, 298, 80, 24)
        Dim cancel As New Button() With {.Name = "cmdCancel", .Text = GUIGlobal.GU.Translator.GetGlobalMessage(EGGUIDglobalMessages.ECancel), .DialogResult = DialogResult.Cancel}
        cancel.SetBounds(334, 298, 80, 24)
        Controls.Add(ok)
        Controls.Add(cancel)
        CancelButton = cancel
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        ' MailParam must be assigned before the form is shown, since loading reads it directly.
        mvarFields("From").Text = MailParam.MSMail_From
        mvarFields("Cc").Text = MailParam.MSMail_ccList
        mvarFields("Bcc").Text = MailParam.MSMail_bccList
        mvarFields("Subject").Text = MailParam.MSMail_Subject
        mvarFields("Message").Text = MailParam.MSMail_Message
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        ' Only an OK close writes back; Cancel or the close box leaves MailParam as it was.
        If DialogResult = DialogResult.OK Then
            MailParam.MSMail_From = mvarFields("From").Text
            MailParam.MSMail_ccList = mvarFields("Cc").Text
            MailParam.MSMail_bccList = mvarFields("Bcc").Text
            MailParam.MSMail_Subject = mvarFields("Subject").Text
            MailParam.MSMail_Message = mvarFields("Message").Text
        End If
        ' The base call comes after the copy, so FormClosing handlers already see the edited
        ' MailParam.
        MyBase.OnFormClosing(e)
    End Sub
End Class
