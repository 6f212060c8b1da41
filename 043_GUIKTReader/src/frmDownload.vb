''' <summary>
''' Lets the user pick which pools to send, then builds and sends a download. On load it sets the
''' captions, loads the saved pool settings and lists each tPPO entry as "ponr: pobz", checked when
''' enabled. On send the checks are copied back into tPPO, and at least one must be checked. The
''' pool settings are saved, and the download is then built and sent.
''' </summary>
Friend Class frmDownload
	Inherits System.Windows.Forms.Form

    Private Enum EMsg
        ETitle
        EcmdSend
        EcmdQuit
        ErrSelectAPool
        ELoadOK
    End Enum

    Const MSGDOM As EDomain = EDomain.EDfrmdownload

	Private Sub cmdQuit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQuit.Click
        Me.Close()
    End Sub

    Private Sub cmdSend_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSend.Click
        Dim i, Fin As Integer
        Dim AtLeastOne As Boolean

        ' List item i stands for tPPO(i) because InitList added the items in array order, so this
        ' holds only while tPPO starts at index 0.
        Fin = UBound(tPPO)
        For i = LBound(tPPO) To Fin
            tPPO(i).enabled = lstPool.GetItemChecked(i)
            If lstPool.GetItemChecked(i) Then AtLeastOne = True
        Next i

        ' If no pool is checked, nothing is saved, built or sent.
        If Not AtLeastOne Then
            MsgBox(MMsg.GetMsg(EDomain.EDfrmdownload, EMsg.ErrSelectAPool))
            Exit Sub
        End If
        ' Ok , save the pool conf
        Cfg.SavePool()

        Me.Cursor = Cursors.WaitCursor

        ' The success message appears only when both the build and the send return True.
        If SD370.BuildDownload() Then
            If SendKT(tDownload) Then
                MsgBox(MMsg.GetMsg(EDomain.EDfrmdownload, EMsg.ELoadOK), MsgBoxStyle.Information)
            End If
        End If
        Me.Cursor = Cursors.Default

        DisplayState("")
    End Sub

    Private Sub InitList()
        Dim i As Integer

        lstPool.Items.Clear()
        For i = LBound(tPPO) To UBound(tPPO)
            lstPool.Items.Add(tPPO(i).ponr.ToString & ": " & tPPO(i).pobz)
            If tPPO(i).enabled Then lstPool.SetItemChecked(i, True)
        Next

    End Sub

    Private Sub LoadMessage()
        Me.Text = MMsg.GetMsg(EDomain.EDfrmdownload, EMsg.ETitle)
        cmdSend.Text = MMsg.GetMsg(EDomain.EDfrmdownload, EMsg.EcmdSend)
        cmdQuit.Text = MMsg.GetMsg(EDomain.EDfrmdownload, EMsg.EcmdQuit)
    End Sub

    Private Sub frmDownload_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadMessage()
        ' The pools are loaded before InitList so the checks show the saved enabled flags.
        Cfg.LoadPool()
        InitList()
    End Sub

End Class
