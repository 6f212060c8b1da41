Friend Class frmConfig
	Inherits System.Windows.Forms.Form
	
    Private Enum EMsg
        ETitle
        EPort
        ELanguage
        EcmdOk
        EcmdCancel
    End Enum

    Const MSGDOM As EDomain = EDomain.EDfrmConfig

	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
        ' Set Com port if modified
        If cboPort.SelectedItem IsNot Nothing AndAlso CStr(cboPort.SelectedItem).StartsWith("COM") Then
            ' Port names are "COM" followed by a number, so "COM12" gives 12; a port of another name
            ' (Linux's /dev/ttyS0) leaves the saved number as it is.
            Cfg.nCommPort = Integer.Parse(CStr(cboPort.SelectedItem).Substring(3))
        End If
        Cfg.strCurrentLanguage = CType(cboLanguage.SelectedItem, Language).Code
        ' Switch the message language before saving, so messages shown from now on use the new
        ' choice.
        MMsg.strLanguage = Cfg.strCurrentLanguage
        Cfg.SaveConfig()
        Me.Close()
    End Sub

    Private Sub LoadMessage()
        Me.Text = MMsg.GetMsg(EDomain.EDfrmConfig, EMsg.ETitle)
        lblLanguage.Text = MMsg.GetMsg(EDomain.EDfrmConfig, EMsg.ELanguage)
        lblPort.Text = MMsg.GetMsg(EDomain.EDfrmConfig, EMsg.EPort)
        cmdOk.Text = MMsg.GetMsg(EDomain.EDfrmConfig, EMsg.EcmdOk)
        cmdCancel.Text = MMsg.GetMsg(EDomain.EDfrmConfig, EMsg.EcmdCancel)
    End Sub

    Private Sub frmConfig_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim myPortList As String()
        LoadMessage()
        cboLanguage.Items.AddRange(Languages)
        myPortList = IO.Ports.SerialPort.GetPortNames
        ' This is a string sort, so "COM10" comes before "COM2".
        Array.Sort(myPortList, New CaseInsensitiveComparer)
        cboPort.Items.AddRange(myPortList)
        ' If the saved port is no longer present, nothing is selected and the check below picks
        ' the first port.
        cboPort.SelectedItem = "COM" & CStr(Cfg.nCommPort)
        ' Select first COM port if no default set
        If ((cboPort.SelectedIndex < 0) And (cboPort.Items.Count > 0)) Then
            cboPort.SelectedIndex = 0
        End If
        ' Select the current language. If not found, select the first item
        For Each item As Language In Languages
            If item.Code.Equals(Cfg.strCurrentLanguage, StringComparison.InvariantCultureIgnoreCase) Then
                cboLanguage.SelectedItem = item
                Exit For
            End If
        Next
        ' This needs Languages to have at least one entry.
        If (cboLanguage.SelectedIndex < 0) Then
            cboLanguage.SelectedIndex = 0
        End If
    End Sub
End Class
