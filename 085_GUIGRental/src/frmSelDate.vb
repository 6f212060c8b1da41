' Shows a small dialog where the user picks a date and an hour, then writes the pair as one string
' into cell (row, col) of Z. The caller must set Z, row, col and TypeList before showing the form.
' Load centres the form, loads the captions and fills both fields with the current date and time.
' Each edit re-checks both fields to enable OK. OK writes the cell and Cancel leaves it untouched;
' Enter and Escape trigger the same handlers.
Option Strict Off
Option Explicit On
Imports GUI.GUITools
Imports Microsoft.VisualBasic.Compatibility

Friend Class frmSelDate
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Positions in message group 21 (EUIDDSelDate), as LoadMessage reads them.
	''' </summary>
	Private Enum Label
		ETitle = 0
		ELCancel = 1
		ELOK = 2
		EStartdate = 3
		EEstEndDate = 4
		ERealEndDate = 5
		ElblDate = 6
		ElblHour = 7
	End Enum
	
    ''' <summary>
    ''' This is the grid that cmdOK_Click writes into, at the cell given by row and col.
    ''' </summary>
    Public Z As GUI.GXArray
    Public TypeList As GDeclaration.EReportCriteria
    Public row As Short
    Public col As Short

    ''' <summary>
    ''' This helper centres the form; Load assigns Frm before it calls CenterScreen.
    ''' </summary>
    Private MyForm As New GUI.GForm

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Close()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
        Dim MyStr As String

        MyStr = ""
        ' If either field fails to parse, MyStr stays empty and the cell is cleared. This can
        ' happen because Enter calls this handler even while OK is disabled.
        If IsDate(mskDate.Text) And IsDate(mskhour.Text) Then
            ' The value is always stored as day/month/year and hour:minute, whatever culture the
            ' fields were shown in.
            MyStr = VB6.Format(mskDate.Text, "dd/mm/yyyy") & " " & VB6.Format(mskhour.Text, "hh:nn")
        End If

        Z.Value(row, col) = MyStr

        Close()
    End Sub

    Private Sub frmSelDate_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        mskDate.Focus()
    End Sub

    Private Sub frmSelDate_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        Select Case KeyCode

            Case System.Windows.Forms.Keys.Enter
                cmdOK_Click(cmdOk, New System.EventArgs())

            Case System.Windows.Forms.Keys.Escape
                cmdCancel_Click(cmdCancel, New System.EventArgs())

        End Select
    End Sub

    Private Sub frmSelDate_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        MyForm.Frm = Me
        MyForm.CenterScreen()

        ' The wait cursor covers only the message lookups in LoadMessage.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Call LoadMessage()
        ' The date default uses the current culture's short date form, which IsDate then parses.
        mskDate.Text = Today.ToString("d")
        mskhour.Text = VB6.Format(Now, "hh:nn")
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub LoadMessage()
        Dim i As Short

        Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDSelDate, Label.ETitle)
        i = TypeList

        ' TypeList minus 4 gives the message position for the title suffix, so a TypeList of 7
        ' selects position 3 (EStartdate).
        Text = Text & " " & GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDSelDate, i - 4)
        cmdCancel.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDSelDate, Label.ELCancel)
        cmdOk.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDSelDate, Label.ELOK)
        lblHour.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDSelDate, Label.ElblHour)
        lblDate.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDSelDate, Label.ElblDate)
    End Sub

    ''' <summary>
    ''' OK stays enabled only while both fields parse as dates; the Change handlers of both fields
    ''' call this on every edit.
    ''' </summary>
    Private Sub UpdateContext()
        Dim NewState As Boolean

        NewState = True
        If Not IsDate(mskDate.Text) Then
            NewState = False
        End If
        If Not IsDate(mskhour.Text) Then
            NewState = False
        End If
        cmdOk.Enabled = NewState
    End Sub

    Private Sub mskDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskDate.Change
        UpdateContext()
    End Sub

    Private Sub mskhour_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskhour.Change
        UpdateContext()
    End Sub
End Class
