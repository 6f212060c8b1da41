Option Strict Off
Option Explicit On

Imports GBasic

''' <summary>
''' A list window of definitions: their rows in a grid to add (Add: Mono's DataGridView fails on a
''' bound grid's new row), change and delete, saved together;
''' with a run action, the row's Code is run (a batch or an import) and the outcome shown in the status bar. It
''' opens in the program's main window when that is an MDI container.
''' </summary>
Friend Class frmList
    Inherits Form

    Private ReadOnly mvarDefinition As GDefinitionTable
    Private ReadOnly mvarRun As Func(Of String, Boolean)
    Private ReadOnly mvarMessage As GMMessage
    Private mvarTable As DataTable

    Friend WithEvents grdList As New DataGridView
    Friend WithEvents tlbList As New ToolStrip
    Friend WithEvents btnAdd As New ToolStripButton
    Friend WithEvents btnSave As New ToolStripButton
    Friend WithEvents btnRun As New ToolStripButton
    Friend WithEvents btnClose As New ToolStripButton
    Friend stbList As New StatusStrip
    Friend lblStatus As New ToolStripStatusLabel

    Public Shared Function Open(ByVal Title As String, ByVal Definition As GDefinitionTable, ByVal Run As Func(Of String, Boolean), ByVal Message As GMMessage) As frmList
        Dim f As New frmList(Title, Definition, Run, Message)
        For Each owner As Form In Application.OpenForms
            If owner.IsMdiContainer Then
                f.MdiParent = owner
                Exit For
            End If
        Next
        f.Show()
        Return f
    End Function

    Private Sub New(ByVal Title As String, ByVal Definition As GDefinitionTable, ByVal Run As Func(Of String, Boolean), ByVal Message As GMMessage)
        mvarDefinition = Definition
        mvarRun = Run
        mvarMessage = Message
        Text = Title
        ClientSize = New Size(640, 360)
        btnAdd.Text = GUI.GUIGlobal.GU.Translator.GetGlobalMessage(GUI.EGGUIDglobalMessages.EAdd)
        btnSave.Text = Message.FindMessage(EGGExportDomain.EGEDList, EListCaption.ELSave)
        btnRun.Text = Message.FindMessage(EGGExportDomain.EGEDList, EListCaption.ELRun)
        btnRun.Visible = Run IsNot Nothing
        btnClose.Text = Message.FindMessage(EGGExportDomain.EGEDList, EListCaption.ELClose)
        tlbList.Items.AddRange(New ToolStripItem() {btnAdd, btnSave, btnRun, btnClose})
        stbList.Items.Add(lblStatus)
        grdList.Dock = DockStyle.Fill
        grdList.AllowUserToAddRows = False
        grdList.AllowUserToDeleteRows = True
        Controls.Add(grdList)
        Controls.Add(tlbList)
        Controls.Add(stbList)
    End Sub

    Private Sub frmList_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        mvarTable = mvarDefinition.Load()
        If mvarTable Is Nothing Then
            lblStatus.Text = GB.Error.message.Message
            Return
        End If
        grdList.DataSource = mvarTable
    End Sub

    ''' <summary>A new row at the end of the list, its first cell current.</summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        If mvarTable Is Nothing OrElse Not grdList.EndEdit() Then Return
        mvarTable.Rows.Add(mvarTable.NewRow())
        grdList.CurrentCell = grdList.Rows(grdList.Rows.Count - 1).Cells(0)
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        grdList.EndEdit()
        If mvarTable Is Nothing Then Return
        ' The row being edited too, not its cell only.
        BindingContext(mvarTable).EndCurrentEdit()
        lblStatus.Text = If(mvarDefinition.Save(mvarTable), mvarMessage.FindMessage(EGGExportDomain.EGEDList, EListCaption.ELSaved), GB.Error.message.Message)
    End Sub

    ''' <summary>Runs the current row's Code.</summary>
    Private Sub btnRun_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRun.Click
        If grdList.CurrentRow Is Nothing OrElse grdList.CurrentRow.IsNewRow Then Return
        Dim code As String = CStr(grdList.CurrentRow.Cells("Code").Value).Trim()
        Cursor = Cursors.WaitCursor
        Dim ok As Boolean = mvarRun(code)
        Cursor = Cursors.Default
        lblStatus.Text = code & ": " & mvarMessage.FindMessage(EGGExportDomain.EGEDList, If(ok, EListCaption.ELRunOK, EListCaption.ELRunFailed))
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Close()
    End Sub
End Class
