Partial Class frmGlobalConfig
	Inherits System.Windows.Forms.Form

    Friend WithEvents txtSub2 As System.Windows.Forms.TextBox
    Friend WithEvents lblSub2 As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lblLang2 As System.Windows.Forms.Label
    Friend WithEvents lblLang1 As System.Windows.Forms.Label
    Public WithEvents cmdDel As System.Windows.Forms.Button
    Public WithEvents lstOut As System.Windows.Forms.ListBox
    Public WithEvents lstIn As System.Windows.Forms.ListBox
    Public WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents grpStorePdf As System.Windows.Forms.GroupBox
    Friend WithEvents cmdBrowseStoreFolder As System.Windows.Forms.Button
    Friend WithEvents lblStoreFolder As System.Windows.Forms.Label
    Friend WithEvents txtStoreFolder As System.Windows.Forms.TextBox
    Friend WithEvents chkStoreInvoice As System.Windows.Forms.CheckBox
    Friend WithEvents ListStart As C1.Win.C1TrueDBGrid.C1TrueDBGrid
End Class
