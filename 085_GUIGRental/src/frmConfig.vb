' Builds the dialog at run time, with one caption and one text box for each entry of Names, and
' reads and writes each value on GRent.RConfig by its property name. Names, the Values list and
' the caption tags share one index. Message 0 titles the form, and the OK and Cancel buttons take
' the two messages after the last caption. Dates show as times of day, booleans must match
' CStr(True) or CStr(False), and all other values must be numeric.
Option Strict Off
Option Explicit On

''' <summary>
''' The rental parameters (the Config row of the rental database, GRent.RConfig): hours, durations,
''' price coefficients, device company, wait time and repayment. OK writes them with
''' GRConfig.Update; a value that doesn't read as its type is refused.
''' </summary>
Friend Class frmConfig
    Inherits System.Windows.Forms.Form

    ''' <summary>The parameters shown, in this order; their labels are messages 1.. of domain EUIDDConfig.</summary>
    Private ReadOnly Names() As String = {"StartHour", "EndHour", "ReportHour", "HalfDayDuration", "DayDuration", _
        "AdditionalHalfDayHour", "AdditionalNightHour", "CalculateType", "Coeff4HValue", "Coeff4H", "Coeff8HValue", "Coeff8H", _
        "Coeff12HValue", "Coeff12H", "Coeff16HValue", "Coeff16H", "SDCompanyCode", "WaitTime", "Repayment"}

    Friend ReadOnly Values As New List(Of TextBox)
    Friend WithEvents cmdOK As New Button
    Friend WithEvents cmdCancel As New Button

    Public Sub New()
        MyBase.New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ' Each row takes 24 pixels, plus 40 for the buttons. With 19 names the client area is 40 +
        ' 456 = 496 high.
        ClientSize = New Drawing.Size(380, 40 + 24 * Names.Length)
        For i As Integer = 0 To Names.Length - 1
            Dim Caption As New Label
            Caption.SetBounds(8, 10 + 24 * i, 220, 20)
            ' The tag is the message number read back in Load. Caption i shows message i + 1, so
            ' the first caption is message 1.
            Caption.Tag = i + 1
            Dim Value As New TextBox
            Value.SetBounds(236, 8 + 24 * i, 136, 20)
            Controls.Add(Caption)
            Controls.Add(Value)
            Values.Add(Value)
        Next
        cmdOK.SetBounds(196, 12 + 24 * Names.Length, 84, 24)
        cmdCancel.SetBounds(288, 12 + 24 * Names.Length, 84, 24)
        Controls.Add(cmdOK)
        Controls.Add(cmdCancel)
        AcceptButton = cmdOK
        CancelButton = cmdCancel
    End Sub

    Private Function Msg(ByVal Code As Integer) As String
        Return GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDConfig, Code)
    End Function

    Private Function Item(ByVal i As Integer) As Object
        ' CallByName reads the RConfig property named Names(i), so every name must match a
        ' property of RConfig exactly. The property is read again on each call.
        Return CallByName(DrariRiaGRentGlobal_definst.GRent.RConfig, Names(i), CallType.Get)
    End Function

    Private Sub frmConfig_Load(ByVal sender As Object, ByVal args As EventArgs) Handles MyBase.Load
        Text = Msg(0)
        ' The button messages follow the captions. With 19 names, OK is message 20 and Cancel is
        ' message 21.
        cmdOK.Text = Msg(Names.Length + 1)
        cmdCancel.Text = Msg(Names.Length + 2)
        For Each c As Control In Controls
            If TypeOf c Is Label Then c.Text = Msg(CInt(c.Tag))
        Next
        For i As Integer = 0 To Names.Length - 1
            If TypeOf Item(i) Is GBasic.GBDate Then
                Values(i).Text = Format(Item(i).Value, "HH:mm:ss")
            Else
                Values(i).Text = CStr(Item(i).Value)
            End If
        Next
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal args As EventArgs) Handles cmdOK.Click
        For i As Integer = 0 To Names.Length - 1
            Dim Text As String = Trim(Values(i).Text)
            Dim Ok As Boolean
            If TypeOf Item(i) Is GBasic.GBDate Then
                Ok = IsDate(Text)
                If Ok Then Item(i).Value = CDate(Text)
            ElseIf TypeOf Item(i) Is GBasic.GBBoolean Then
                Ok = Text = CStr(True) OrElse Text = CStr(False)
                If Ok Then Item(i).Value = CBool(Text)
            Else
                Ok = IsNumeric(Text)
                ' IsNumeric checks the text, and commas then become points because Val reads only
                ' a point as the decimal separator, so "1,5" gives 1.5.
                If Ok Then Item(i).Value = Val(Text.Replace(",", "."))
            End If
            ' The first refused value stops the loop with focus on its box. Values before it are
            ' already assigned to RConfig and stay there until Update or Cancel's Find.
            If Not Ok Then
                Values(i).Focus()
                Exit Sub
            End If
        Next
        If Not DrariRiaGRentGlobal_definst.GRent.RConfig.Update() Then
            GUI.GErrorMessage.Display(DrariRiaGRentGlobal_definst.GRent.Error)
            Exit Sub
        End If
        Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal args As EventArgs) Handles cmdCancel.Click
        ' The values read back: an edit refused half-way leaves nothing changed.
        DrariRiaGRentGlobal_definst.GRent.RConfig.Find()
        Close()
    End Sub
End Class
