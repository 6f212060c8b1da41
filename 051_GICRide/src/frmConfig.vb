' showMe must be the entry point because it stores the cashier, loads the texts and the current
' setting, and only then opens the window modally. OK first sets GICRI.PriceGroup in memory and
' then writes the ini value. If the write succeeds, the window closes. If it fails, GB.Error is
' shown and the window stays open, so the operator can try again or cancel. Cancel closes the
' window and changes nothing.
Option Strict Off
Option Explicit On

''' <summary>
''' The ride contracts' invoicing settings: whether invoices are made per price group
''' (GICRide.ini [InvoiceConfig] PriceGroup). Saving needs the cashier's right SFConfigUpd.
''' </summary>
Friend Class frmConfig
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These values are the message codes inside domain EGICRDfrmConfig, so their order matters:
    ''' ETitle is 0 and EchkPriceGroup is 1.
    ''' </summary>
    Private Enum EfrmConfig
        ETitle
        EchkPriceGroup
    End Enum

    Friend WithEvents chkPriceGroup As New System.Windows.Forms.CheckBox
    Friend WithEvents cmdOK As New System.Windows.Forms.Button
    Friend WithEvents cmdCancel As New System.Windows.Forms.Button
    Private Cashier As GData.GCashier

    Public Sub New()
        MyBase.New()
        chkPriceGroup.SetBounds(12, 12, 300, 24)
        cmdOK.SetBounds(132, 48, 85, 25)
        cmdCancel.SetBounds(227, 48, 85, 25)
        Controls.AddRange(New System.Windows.Forms.Control() {chkPriceGroup, cmdOK, cmdCancel})
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New System.Drawing.Size(324, 85)
        AcceptButton = cmdOK
        CancelButton = cmdCancel
    End Sub

    Public Sub showMe(ByRef PCashier As GData.GCashier)
        Cashier = PCashier
        Text = GGlobal.MMessage.FindMessage(GDeclaration.EGICRDomain.EGICRDfrmConfig, EfrmConfig.ETitle)
        chkPriceGroup.Text = GGlobal.MMessage.FindMessage(GDeclaration.EGICRDomain.EGICRDfrmConfig, EfrmConfig.EchkPriceGroup)
        cmdOK.Text = GUI.GUIGlobal.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
        cmdCancel.Text = GUI.GUIGlobal.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)
        ' The box is only ever set to Checked or Unchecked, never Indeterminate.
        chkPriceGroup.CheckState = IIf(GGlobal.GICRI.PriceGroup.Value, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
        ' Without the right, the operator can still see the setting but cannot save it; Cancel
        ' stays enabled.
        cmdOK.Enabled = Cashier.Allow("SFConfigUpd")
        ShowDialog()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        GGlobal.GICRI.PriceGroup.Value = chkPriceGroup.CheckState = System.Windows.Forms.CheckState.Checked
        ' CShort of the CheckState writes 1 for Checked and 0 for Unchecked.
        If GGlobal.Config.WriteInteger("InvoiceConfig", "PriceGroup", CShort(chkPriceGroup.CheckState)) Then
            Close()
        Else
            ' The window is not closed here, so the setting can be changed and saved again.
            GUI.GErrorMessage.Display(GBasicGBGlobal_definst.GB.Error, True, "")
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Close()
    End Sub
End Class
