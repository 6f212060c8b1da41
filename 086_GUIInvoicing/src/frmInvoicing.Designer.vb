Partial Class frmInvoicing
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents tmrDongle As System.Windows.Forms.Timer
	Public WithEvents mnuConfigGen As System.Windows.Forms.MenuItem
	Public WithEvents mnus6 As System.Windows.Forms.MenuItem
	Public WithEvents mnuConfigStdContract As System.Windows.Forms.MenuItem
	Public WithEvents mnuConfigBlockContract As System.Windows.Forms.MenuItem
	Public WithEvents mnuConfigGICSector As System.Windows.Forms.MenuItem
	Public WithEvents mnuConfigCommContract As System.Windows.Forms.MenuItem
	Public WithEvents mnuConfigRideContract As System.Windows.Forms.MenuItem
	Public WithEvents mnuConfig As System.Windows.Forms.MenuItem
	Public WithEvents mnuS1 As System.Windows.Forms.MenuItem
	Public WithEvents mnuExit As System.Windows.Forms.MenuItem
	Public WithEvents mnuInvoicing As System.Windows.Forms.MenuItem
	Public WithEvents mnuAdjustment As System.Windows.Forms.MenuItem
	Public WithEvents mnus2 As System.Windows.Forms.MenuItem
	Public WithEvents mnuStdContrat As System.Windows.Forms.MenuItem
	Public WithEvents mnuBlockContract As System.Windows.Forms.MenuItem
	Public WithEvents mnuBedDay As System.Windows.Forms.MenuItem
	Public WithEvents mnuCommContract As System.Windows.Forms.MenuItem
	Public WithEvents mnuRideContract As System.Windows.Forms.MenuItem
	Public WithEvents mnuReservation As System.Windows.Forms.MenuItem
	Public WithEvents mnuProduction As System.Windows.Forms.MenuItem
	Public WithEvents mnuControl As System.Windows.Forms.MenuItem
	Public WithEvents mnuValid As System.Windows.Forms.MenuItem
	Public WithEvents mnuInvoice As System.Windows.Forms.MenuItem
	Public WithEvents mnuS3 As System.Windows.Forms.MenuItem
	Public WithEvents mnuPayment As System.Windows.Forms.MenuItem
	Public WithEvents mnuCredit As System.Windows.Forms.MenuItem
	Public WithEvents mnuPiece As System.Windows.Forms.MenuItem
	Public WithEvents mnuContractCustomerFollowup As System.Windows.Forms.MenuItem
	Public WithEvents mnuFollowup As System.Windows.Forms.MenuItem
	Public WithEvents mnuAdjComContract As System.Windows.Forms.MenuItem
	Public WithEvents mnuAdjBedContract As System.Windows.Forms.MenuItem
	Public WithEvents MnuAdjRide As System.Windows.Forms.MenuItem
	Public WithEvents mnuAdjAccount As System.Windows.Forms.MenuItem
	Public WithEvents mnuHelpSom As System.Windows.Forms.MenuItem
	Public WithEvents mnuS4 As System.Windows.Forms.MenuItem
	Public WithEvents mnuAbout As System.Windows.Forms.MenuItem
	Public WithEvents mnuHelp As System.Windows.Forms.MenuItem
	Public MainMenu1 As System.Windows.Forms.MainMenu
	Friend WithEvents mnuSectorSheets As System.Windows.Forms.MenuItem
	Friend WithEvents MyToolStrip As System.Windows.Forms.ToolStrip
	Friend WithEvents ToolStripButtonConfig As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents ToolStripButtonStandard As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripButtonBedDay As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents ToolStripButtonB2BAccount As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents ToolStripButtonControl As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripButtonValidation As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripButtonPayment As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripButtonRide As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuAdjBlock As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLetter As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMailList As System.Windows.Forms.MenuItem
    Friend WithEvents StatBar As System.Windows.Forms.StatusBar
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInvoicing))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmrDongle = New System.Windows.Forms.Timer(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuInvoicing = New System.Windows.Forms.MenuItem
        Me.mnuConfig = New System.Windows.Forms.MenuItem
        Me.mnuConfigGen = New System.Windows.Forms.MenuItem
        Me.mnuConfigGICSector = New System.Windows.Forms.MenuItem
        Me.mnus6 = New System.Windows.Forms.MenuItem
        Me.mnuConfigStdContract = New System.Windows.Forms.MenuItem
        Me.mnuConfigBlockContract = New System.Windows.Forms.MenuItem
        Me.mnuConfigCommContract = New System.Windows.Forms.MenuItem
        Me.mnuConfigRideContract = New System.Windows.Forms.MenuItem
        Me.mnuS1 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuProduction = New System.Windows.Forms.MenuItem
        Me.mnuAdjustment = New System.Windows.Forms.MenuItem
        Me.mnuSectorSheets = New System.Windows.Forms.MenuItem
        Me.mnus2 = New System.Windows.Forms.MenuItem
        Me.mnuStdContrat = New System.Windows.Forms.MenuItem
        Me.mnuBlockContract = New System.Windows.Forms.MenuItem
        Me.mnuBedDay = New System.Windows.Forms.MenuItem
        Me.mnuCommContract = New System.Windows.Forms.MenuItem
        Me.mnuRideContract = New System.Windows.Forms.MenuItem
        Me.mnuReservation = New System.Windows.Forms.MenuItem
        Me.mnuPiece = New System.Windows.Forms.MenuItem
        Me.mnuInvoice = New System.Windows.Forms.MenuItem
        Me.mnuControl = New System.Windows.Forms.MenuItem
        Me.mnuValid = New System.Windows.Forms.MenuItem
        Me.mnuS3 = New System.Windows.Forms.MenuItem
        Me.mnuPayment = New System.Windows.Forms.MenuItem
        Me.mnuCredit = New System.Windows.Forms.MenuItem
        Me.mnuFollowup = New System.Windows.Forms.MenuItem
        Me.mnuContractCustomerFollowup = New System.Windows.Forms.MenuItem
        Me.mnuLetter = New System.Windows.Forms.MenuItem
        Me.mnuMailList = New System.Windows.Forms.MenuItem
        Me.mnuAdjAccount = New System.Windows.Forms.MenuItem
        Me.mnuAdjBlock = New System.Windows.Forms.MenuItem
        Me.mnuAdjBedContract = New System.Windows.Forms.MenuItem
        Me.mnuAdjComContract = New System.Windows.Forms.MenuItem
        Me.MnuAdjRide = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuHelpSom = New System.Windows.Forms.MenuItem
        Me.mnuS4 = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.StatBar = New System.Windows.Forms.StatusBar
        Me.MyToolStrip = New System.Windows.Forms.ToolStrip
        Me.ToolStripButtonConfig = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButtonStandard = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonBedDay = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonRide = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButtonB2BAccount = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButtonControl = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonValidation = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonPayment = New System.Windows.Forms.ToolStripButton
        Me.MyToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'tmrDongle
        '
        Me.tmrDongle.Enabled = True
        Me.tmrDongle.Interval = 1000
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuInvoicing, Me.mnuProduction, Me.mnuPiece, Me.mnuFollowup, Me.mnuAdjAccount, Me.mnuHelp})
        '
        'mnuInvoicing
        '
        Me.mnuInvoicing.Index = 0
        Me.mnuInvoicing.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuConfig, Me.mnuS1, Me.mnuExit})
        Me.mnuInvoicing.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuInvoicing.Text = "Facturation"
        '
        'mnuConfig
        '
        Me.mnuConfig.Index = 0
        Me.mnuConfig.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuConfigGen, Me.mnuConfigGICSector, Me.mnus6, Me.mnuConfigStdContract, Me.mnuConfigBlockContract, Me.mnuConfigCommContract, Me.mnuConfigRideContract})
        Me.mnuConfig.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuConfig.Text = "Configuration"
        '
        'mnuConfigGen
        '
        Me.mnuConfigGen.Index = 0
        Me.mnuConfigGen.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuConfigGen.Text = "General"
        '
        'mnuConfigGICSector
        '
        Me.mnuConfigGICSector.Index = 1
        Me.mnuConfigGICSector.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuConfigGICSector.Text = "Suivis Excel D3V"
        '
        'mnus6
        '
        Me.mnus6.Index = 2
        Me.mnus6.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnus6.Text = "-"
        '
        'mnuConfigStdContract
        '
        Me.mnuConfigStdContract.Index = 3
        Me.mnuConfigStdContract.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuConfigStdContract.Text = "Contrat stabdard"
        '
        'mnuConfigBlockContract
        '
        Me.mnuConfigBlockContract.Index = 4
        Me.mnuConfigBlockContract.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuConfigBlockContract.Text = "Contrat remise/tranche"
        '
        'mnuConfigCommContract
        '
        Me.mnuConfigCommContract.Index = 5
        Me.mnuConfigCommContract.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuConfigCommContract.Text = "Contrat Commission"
        '
        'mnuConfigRideContract
        '
        Me.mnuConfigRideContract.Index = 6
        Me.mnuConfigRideContract.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuConfigRideContract.Text = "mnuConfigRideContract"
        '
        'mnuS1
        '
        Me.mnuS1.Index = 1
        Me.mnuS1.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuS1.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 2
        Me.mnuExit.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuExit.Text = "Quitter"
        '
        'mnuProduction
        '
        Me.mnuProduction.Index = 1
        Me.mnuProduction.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAdjustment, Me.mnuSectorSheets, Me.mnus2, Me.mnuStdContrat, Me.mnuBlockContract, Me.mnuBedDay, Me.mnuCommContract, Me.mnuRideContract, Me.mnuReservation})
        Me.mnuProduction.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuProduction.Text = "&Production"
        '
        'mnuAdjustment
        '
        Me.mnuAdjustment.Index = 0
        Me.mnuAdjustment.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuAdjustment.Text = "&Ajustement"
        '
        'mnuSectorSheets
        '
        Me.mnuSectorSheets.Index = 1
        Me.mnuSectorSheets.Text = "Suivis Excel D3V"
        '
        'mnus2
        '
        Me.mnus2.Index = 2
        Me.mnus2.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnus2.Text = "-"
        '
        'mnuStdContrat
        '
        Me.mnuStdContrat.Index = 3
        Me.mnuStdContrat.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuStdContrat.Text = "&Contrat Standard"
        '
        'mnuBlockContract
        '
        Me.mnuBlockContract.Index = 4
        Me.mnuBlockContract.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuBlockContract.Text = "Contrat remise par &tranches"
        '
        'mnuBedDay
        '
        Me.mnuBedDay.Index = 5
        Me.mnuBedDay.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuBedDay.Text = "Contrat lit"
        '
        'mnuCommContract
        '
        Me.mnuCommContract.Index = 6
        Me.mnuCommContract.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuCommContract.Text = "Contrat commission"
        '
        'mnuRideContract
        '
        Me.mnuRideContract.Index = 7
        Me.mnuRideContract.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuRideContract.Text = "mnuRideContract"
        '
        'mnuPiece
        '
        Me.mnuPiece.Index = 2
        Me.mnuPiece.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuInvoice, Me.mnuS3, Me.mnuPayment, Me.mnuCredit})
        Me.mnuPiece.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuPiece.Text = "&Pièce"
        '
        'mnuInvoice
        '
        Me.mnuInvoice.Index = 0
        Me.mnuInvoice.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuControl, Me.mnuValid})
        Me.mnuInvoice.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuInvoice.Text = "&Facture"
        '
        'mnuControl
        '
        Me.mnuControl.Index = 0
        Me.mnuControl.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuControl.Text = ""
        '
        'mnuValid
        '
        Me.mnuValid.Index = 1
        Me.mnuValid.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuValid.Text = ""
        '
        'mnuS3
        '
        Me.mnuS3.Index = 1
        Me.mnuS3.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuS3.Text = "-"
        '
        'mnuPayment
        '
        Me.mnuPayment.Index = 2
        Me.mnuPayment.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuPayment.Text = "&Réglement"
        '
        'mnuCredit
        '
        Me.mnuCredit.Enabled = False
        Me.mnuCredit.Index = 3
        Me.mnuCredit.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuCredit.Text = "&Avoir"
        Me.mnuCredit.Visible = False
        '
        'mnuFollowup
        '
        Me.mnuFollowup.Index = 3
        Me.mnuFollowup.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuContractCustomerFollowup, Me.mnuLetter, Me.mnuMailList})
        Me.mnuFollowup.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuFollowup.Text = "&Suivi"
        '
        'mnuContractCustomerFollowup
        '
        Me.mnuContractCustomerFollowup.Index = 0
        Me.mnuContractCustomerFollowup.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuContractCustomerFollowup.Text = "&Compte client"
        '
        'mnuLetter
        '
        Me.mnuLetter.Index = 1
        Me.mnuLetter.Text = "Lettres de relance"
        '
        'mnuMailList
        '
        Me.mnuMailList.Index = 2
        Me.mnuMailList.Text = "Liste des factures par mail"
        '
        'mnuAdjAccount
        '
        Me.mnuAdjAccount.Index = 4
        Me.mnuAdjAccount.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAdjBlock, Me.mnuAdjBedContract, Me.mnuAdjComContract, Me.MnuAdjRide})
        Me.mnuAdjAccount.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuAdjAccount.Text = "&Ajustement/Comptabilité"
        '
        'mnuAdjBlock
        '
        Me.mnuAdjBlock.Index = 0
        Me.mnuAdjBlock.Text = "Contrat Remise par tranches"
        '
        'mnuAdjBedContract
        '
        Me.mnuAdjBedContract.Index = 1
        Me.mnuAdjBedContract.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuAdjBedContract.Text = "Contrat lit"
        '
        'mnuAdjComContract
        '
        Me.mnuAdjComContract.Index = 2
        Me.mnuAdjComContract.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuAdjComContract.Text = "Contrat commission"
        '
        'MnuAdjRide
        '
        Me.MnuAdjRide.Index = 3
        Me.MnuAdjRide.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.MnuAdjRide.Text = "Contrat passage"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 5
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelpSom, Me.mnuS4, Me.mnuAbout})
        Me.mnuHelp.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuHelp.Text = "&?"
        '
        'mnuHelpSom
        '
        Me.mnuHelpSom.Index = 0
        Me.mnuHelpSom.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuHelpSom.Text = ""
        '
        'mnuS4
        '
        Me.mnuS4.Index = 1
        Me.mnuS4.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuS4.Text = "-"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 2
        Me.mnuAbout.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuAbout.Text = ""
        '
        'StatBar
        '
        Me.StatBar.Location = New System.Drawing.Point(0, 371)
        Me.StatBar.Name = "StatBar"
        Me.StatBar.Size = New System.Drawing.Size(685, 15)
        Me.StatBar.TabIndex = 3
        Me.StatBar.Text = "StatusBar1"
        '
        'MyToolStrip
        '
        Me.MyToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.MyToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MyToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonConfig, Me.ToolStripSeparator1, Me.ToolStripButtonStandard, Me.ToolStripButtonBedDay, Me.ToolStripButtonRide, Me.ToolStripSeparator2, Me.ToolStripButtonB2BAccount, Me.ToolStripSeparator3, Me.ToolStripButtonControl, Me.ToolStripButtonValidation, Me.ToolStripButtonPayment})
        Me.MyToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.MyToolStrip.Name = "MyToolStrip"
        Me.MyToolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MyToolStrip.Size = New System.Drawing.Size(685, 31)
        Me.MyToolStrip.TabIndex = 5
        Me.MyToolStrip.Text = "ToolStrip1"
        '
        'ToolStripButtonConfig
        '
        Me.ToolStripButtonConfig.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonConfig.Image = CType(resources.GetObject("ToolStripButtonConfig.Image"), System.Drawing.Image)
        Me.ToolStripButtonConfig.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonConfig.Name = "ToolStripButtonConfig"
        Me.ToolStripButtonConfig.Size = New System.Drawing.Size(28, 28)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 31)
        '
        'ToolStripButtonStandard
        '
        Me.ToolStripButtonStandard.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonStandard.Image = CType(resources.GetObject("ToolStripButtonStandard.Image"), System.Drawing.Image)
        Me.ToolStripButtonStandard.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonStandard.Name = "ToolStripButtonStandard"
        Me.ToolStripButtonStandard.Size = New System.Drawing.Size(28, 28)
        '
        'ToolStripButtonBedDay
        '
        Me.ToolStripButtonBedDay.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonBedDay.Image = CType(resources.GetObject("ToolStripButtonBedDay.Image"), System.Drawing.Image)
        Me.ToolStripButtonBedDay.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonBedDay.Name = "ToolStripButtonBedDay"
        Me.ToolStripButtonBedDay.Size = New System.Drawing.Size(28, 28)
        '
        'ToolStripButtonRide
        '
        Me.ToolStripButtonRide.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonRide.Image = CType(resources.GetObject("ToolStripButtonRide.Image"), System.Drawing.Image)
        Me.ToolStripButtonRide.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonRide.Name = "ToolStripButtonRide"
        Me.ToolStripButtonRide.Size = New System.Drawing.Size(28, 28)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 31)
        '
        'ToolStripButtonB2BAccount
        '
        Me.ToolStripButtonB2BAccount.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonB2BAccount.Image = CType(resources.GetObject("ToolStripButtonB2BAccount.Image"), System.Drawing.Image)
        Me.ToolStripButtonB2BAccount.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonB2BAccount.Name = "ToolStripButtonB2BAccount"
        Me.ToolStripButtonB2BAccount.Size = New System.Drawing.Size(28, 28)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 31)
        '
        'ToolStripButtonControl
        '
        Me.ToolStripButtonControl.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonControl.Image = CType(resources.GetObject("ToolStripButtonControl.Image"), System.Drawing.Image)
        Me.ToolStripButtonControl.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonControl.Name = "ToolStripButtonControl"
        Me.ToolStripButtonControl.Size = New System.Drawing.Size(28, 28)
        '
        'ToolStripButtonValidation
        '
        Me.ToolStripButtonValidation.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonValidation.Image = CType(resources.GetObject("ToolStripButtonValidation.Image"), System.Drawing.Image)
        Me.ToolStripButtonValidation.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonValidation.Name = "ToolStripButtonValidation"
        Me.ToolStripButtonValidation.Size = New System.Drawing.Size(28, 28)
        '
        'ToolStripButtonPayment
        '
        Me.ToolStripButtonPayment.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonPayment.Image = CType(resources.GetObject("ToolStripButtonPayment.Image"), System.Drawing.Image)
        Me.ToolStripButtonPayment.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonPayment.Name = "ToolStripButtonPayment"
        Me.ToolStripButtonPayment.Size = New System.Drawing.Size(28, 28)
        '
        'frmInvoicing
        '
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.ClientSize = New System.Drawing.Size(685, 386)
        Me.Controls.Add(Me.MyToolStrip)
        Me.Controls.Add(Me.StatBar)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Location = New System.Drawing.Point(11, 53)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmInvoicing"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Facturation"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MyToolStrip.ResumeLayout(False)
        Me.MyToolStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region
End Class
