#Region "Imports directives"
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
#End Region


#Region "Internationalization directives"
Imports Torvozo.Internationalization
#End Region


Partial Class frmCard
#Region "Windows Form Designer generated code "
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
	Public WithEvents mnuCardConfig As System.Windows.Forms.MenuItem
	Public WithEvents mnuAuthTemposki As System.Windows.Forms.MenuItem
	Public WithEvents mnuAuthorization As System.Windows.Forms.MenuItem
	Public WithEvents mnuSepartor1 As System.Windows.Forms.MenuItem
	Public WithEvents mnuCardExit As System.Windows.Forms.MenuItem
	Public WithEvents mnuParam As System.Windows.Forms.MenuItem
	Public WithEvents mnuCardSystem As System.Windows.Forms.MenuItem
	Public WithEvents mnuModelCMQ As System.Windows.Forms.MenuItem
	Public WithEvents mnuModelClub As System.Windows.Forms.MenuItem
	Public WithEvents mnuModelAction As System.Windows.Forms.MenuItem
	Public WithEvents mnuModelHobbies As System.Windows.Forms.MenuItem
	Public WithEvents mnuModelDORTELINLoyalty As System.Windows.Forms.MenuItem
	Public WithEvents mnuModelFreeTime As System.Windows.Forms.MenuItem
	Public WithEvents mnuModelSeparTemposki As System.Windows.Forms.MenuItem
	Public WithEvents mnuModelTemposki As System.Windows.Forms.MenuItem
	Public WithEvents mnuModel As System.Windows.Forms.MenuItem
	Public WithEvents mnuCMQ As System.Windows.Forms.MenuItem
	Public WithEvents mnuClub As System.Windows.Forms.MenuItem
	Public WithEvents mnuAction As System.Windows.Forms.MenuItem
	Public WithEvents mnuHobbies As System.Windows.Forms.MenuItem
	Public WithEvents mnuDORTELINLoyalty As System.Windows.Forms.MenuItem
	Public WithEvents mnuSeparTemposki As System.Windows.Forms.MenuItem
	Public WithEvents mnuTemposki As System.Windows.Forms.MenuItem
	Public WithEvents mnuCardAuto As System.Windows.Forms.MenuItem
	Public WithEvents mnuCmqInter As System.Windows.Forms.MenuItem
	Public WithEvents mnuClubInter As System.Windows.Forms.MenuItem
	Public WithEvents mnuActionInter As System.Windows.Forms.MenuItem
	Public WithEvents mnuHobbiesInter As System.Windows.Forms.MenuItem
	Public WithEvents mnuSeparInterTemposki As System.Windows.Forms.MenuItem
	Public WithEvents mnuTempoInter As System.Windows.Forms.MenuItem
	Public WithEvents mnuCardInter As System.Windows.Forms.MenuItem
	Public WithEvents mnuReloadCMQ As System.Windows.Forms.MenuItem
	Public WithEvents mnuReloadClub As System.Windows.Forms.MenuItem
	Public WithEvents mnuReloadAction As System.Windows.Forms.MenuItem
	Public WithEvents mnuReloadHobbies As System.Windows.Forms.MenuItem
	Public WithEvents mnuReloadSeparTemposki As System.Windows.Forms.MenuItem
	Public WithEvents mnuReloadTempo As System.Windows.Forms.MenuItem
	Public WithEvents mnuReload As System.Windows.Forms.MenuItem
	Public WithEvents mnuCreateCMQ As System.Windows.Forms.MenuItem
	Public WithEvents mnuCreateClub As System.Windows.Forms.MenuItem
	Public WithEvents mnuCreateAction As System.Windows.Forms.MenuItem
	Public WithEvents mnuCreateHobbies As System.Windows.Forms.MenuItem
	Public WithEvents mnuCreateDORTELINLoyalty As System.Windows.Forms.MenuItem
	Public WithEvents mnuSepCreateTemposki As System.Windows.Forms.MenuItem
	Public WithEvents mnuCreateTempo As System.Windows.Forms.MenuItem
	Public WithEvents mnuSepCreateFile As System.Windows.Forms.MenuItem
	Public WithEvents mnuCreateFile As System.Windows.Forms.MenuItem
	Public WithEvents mnuCreate As System.Windows.Forms.MenuItem
	Public WithEvents mnuMainHelp As System.Windows.Forms.MenuItem
	Public WithEvents mnuSep As System.Windows.Forms.MenuItem
	Public WithEvents mnuAbout As System.Windows.Forms.MenuItem
	Public WithEvents mnuHelp As System.Windows.Forms.MenuItem
	Public MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuModelLoyaltyMiles As System.Windows.Forms.MenuItem
	Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCard))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.tmrDongle = New System.Windows.Forms.Timer(Me.components)
		Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
		Me.mnuParam = New System.Windows.Forms.MenuItem()
		Me.mnuCardConfig = New System.Windows.Forms.MenuItem()
		Me.mnuAuthorization = New System.Windows.Forms.MenuItem()
		Me.mnuAuthTemposki = New System.Windows.Forms.MenuItem()
		Me.mnuSepartor1 = New System.Windows.Forms.MenuItem()
		Me.mnuCardExit = New System.Windows.Forms.MenuItem()
		Me.mnuCardSystem = New System.Windows.Forms.MenuItem()
		Me.mnuModel = New System.Windows.Forms.MenuItem()
		Me.mnuModelCMQ = New System.Windows.Forms.MenuItem()
		Me.mnuModelClub = New System.Windows.Forms.MenuItem()
		Me.mnuModelAction = New System.Windows.Forms.MenuItem()
		Me.mnuModelHobbies = New System.Windows.Forms.MenuItem()
		Me.mnuModelDORTELINLoyalty = New System.Windows.Forms.MenuItem()
		Me.mnuModelLoyaltyMiles = New System.Windows.Forms.MenuItem()
		Me.mnuModelFreeTime = New System.Windows.Forms.MenuItem()
		Me.mnuModelSeparTemposki = New System.Windows.Forms.MenuItem()
		Me.mnuModelTemposki = New System.Windows.Forms.MenuItem()
		Me.mnuCardAuto = New System.Windows.Forms.MenuItem()
		Me.mnuCMQ = New System.Windows.Forms.MenuItem()
		Me.mnuClub = New System.Windows.Forms.MenuItem()
		Me.mnuAction = New System.Windows.Forms.MenuItem()
		Me.mnuHobbies = New System.Windows.Forms.MenuItem()
		Me.mnuDORTELINLoyalty = New System.Windows.Forms.MenuItem()
		Me.mnuSeparTemposki = New System.Windows.Forms.MenuItem()
		Me.mnuTemposki = New System.Windows.Forms.MenuItem()
		Me.mnuCardInter = New System.Windows.Forms.MenuItem()
		Me.mnuCmqInter = New System.Windows.Forms.MenuItem()
		Me.mnuClubInter = New System.Windows.Forms.MenuItem()
		Me.mnuActionInter = New System.Windows.Forms.MenuItem()
		Me.mnuHobbiesInter = New System.Windows.Forms.MenuItem()
		Me.mnuSeparInterTemposki = New System.Windows.Forms.MenuItem()
		Me.mnuTempoInter = New System.Windows.Forms.MenuItem()
		Me.mnuReload = New System.Windows.Forms.MenuItem()
		Me.mnuReloadCMQ = New System.Windows.Forms.MenuItem()
		Me.mnuReloadClub = New System.Windows.Forms.MenuItem()
		Me.mnuReloadAction = New System.Windows.Forms.MenuItem()
		Me.mnuReloadHobbies = New System.Windows.Forms.MenuItem()
		Me.mnuReloadSeparTemposki = New System.Windows.Forms.MenuItem()
		Me.mnuReloadTempo = New System.Windows.Forms.MenuItem()
		Me.mnuCreate = New System.Windows.Forms.MenuItem()
		Me.mnuCreateCMQ = New System.Windows.Forms.MenuItem()
		Me.mnuCreateClub = New System.Windows.Forms.MenuItem()
		Me.mnuCreateAction = New System.Windows.Forms.MenuItem()
		Me.mnuCreateHobbies = New System.Windows.Forms.MenuItem()
		Me.mnuCreateDORTELINLoyalty = New System.Windows.Forms.MenuItem()
		Me.mnuSepCreateTemposki = New System.Windows.Forms.MenuItem()
		Me.mnuCreateTempo = New System.Windows.Forms.MenuItem()
		Me.mnuSepCreateFile = New System.Windows.Forms.MenuItem()
		Me.mnuCreateFile = New System.Windows.Forms.MenuItem()
		Me.mnuHelp = New System.Windows.Forms.MenuItem()
		Me.mnuMainHelp = New System.Windows.Forms.MenuItem()
		Me.mnuSep = New System.Windows.Forms.MenuItem()
		Me.mnuAbout = New System.Windows.Forms.MenuItem()
		Me.StatusBar1 = New System.Windows.Forms.StatusBar()
		Me.SuspendLayout()
		'
		'tmrDongle
		'
		Me.tmrDongle.Enabled = True
		Me.tmrDongle.Interval = 1000
		'
		'MainMenu1
		'
		Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuParam, Me.mnuCardSystem, Me.mnuModel, Me.mnuCardAuto, Me.mnuCardInter, Me.mnuReload, Me.mnuCreate, Me.mnuHelp})
		'
		'mnuParam
		'
		Me.mnuParam.Index = 0
		Me.mnuParam.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCardConfig, Me.mnuAuthorization, Me.mnuSepartor1, Me.mnuCardExit})
		Me.mnuParam.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuParam.Text = "mnuParam"
		'
		'mnuCardConfig
		'
		Me.mnuCardConfig.Index = 0
		Me.mnuCardConfig.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuCardConfig.Text = "mnuCardConfig"
		'
		'mnuAuthorization
		'
		Me.mnuAuthorization.Index = 1
		Me.mnuAuthorization.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAuthTemposki})
		Me.mnuAuthorization.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuAuthorization.Text = "mnuAuthorization"
		'
		'mnuAuthTemposki
		'
		Me.mnuAuthTemposki.Index = 0
		Me.mnuAuthTemposki.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuAuthTemposki.Text = "mnuAuthTemposki"
		'
		'mnuSepartor1
		'
		Me.mnuSepartor1.Index = 2
		Me.mnuSepartor1.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuSepartor1.Text = "-"
		'
		'mnuCardExit
		'
		Me.mnuCardExit.Index = 3
		Me.mnuCardExit.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuCardExit.Text = "mnuCardExit"
		'
		'mnuCardSystem
		'
		Me.mnuCardSystem.Index = 1
		Me.mnuCardSystem.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuCardSystem.Text = "mnuCardSystem"
		'
		'mnuModel
		'
		Me.mnuModel.Index = 2
		Me.mnuModel.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuModelCMQ, Me.mnuModelClub, Me.mnuModelAction, Me.mnuModelHobbies, Me.mnuModelDORTELINLoyalty, Me.mnuModelLoyaltyMiles, Me.mnuModelFreeTime, Me.mnuModelSeparTemposki, Me.mnuModelTemposki})
		Me.mnuModel.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuModel.Text = "mnuModel"
		'
		'mnuModelCMQ
		'
		Me.mnuModelCMQ.Index = 0
		Me.mnuModelCMQ.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuModelCMQ.Text = "mnuModelCMQ"
		'
		'mnuModelClub
		'
		Me.mnuModelClub.Index = 1
		Me.mnuModelClub.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuModelClub.Text = "mnuModelClub"
		'
		'mnuModelAction
		'
		Me.mnuModelAction.Index = 2
		Me.mnuModelAction.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuModelAction.Text = "mnuModelAction"
		'
		'mnuModelHobbies
		'
		Me.mnuModelHobbies.Index = 3
		Me.mnuModelHobbies.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuModelHobbies.Text = "mnuModelHobbies"
		'
		'mnuModelDORTELINLoyalty
		'
		Me.mnuModelDORTELINLoyalty.Index = 4
		Me.mnuModelDORTELINLoyalty.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuModelDORTELINLoyalty.Text = "mnuModelDORTELINLoyalty"
		'
		'mnuModelLoyaltyMiles
		'
		Me.mnuModelLoyaltyMiles.Index = 5
		Me.mnuModelLoyaltyMiles.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuModelLoyaltyMiles.Text = "mnuModelLoyaltyMiles"
		'
		'mnuModelFreeTime
		'
		Me.mnuModelFreeTime.Index = 6
		Me.mnuModelFreeTime.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuModelFreeTime.Text = "mnuModelFreeTime"
		'
		'mnuModelSeparTemposki
		'
		Me.mnuModelSeparTemposki.Index = 7
		Me.mnuModelSeparTemposki.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuModelSeparTemposki.Text = "-"
		'
		'mnuModelTemposki
		'
		Me.mnuModelTemposki.Index = 8
		Me.mnuModelTemposki.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuModelTemposki.Text = "mnuModelTemposki"
		'
		'mnuCardAuto
		'
		Me.mnuCardAuto.Index = 3
		Me.mnuCardAuto.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCMQ, Me.mnuClub, Me.mnuAction, Me.mnuHobbies, Me.mnuDORTELINLoyalty, Me.mnuSeparTemposki, Me.mnuTemposki})
		Me.mnuCardAuto.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuCardAuto.Text = "mnuCardAuto"
		'
		'mnuCMQ
		'
		Me.mnuCMQ.Index = 0
		Me.mnuCMQ.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuCMQ.Text = "mnuCMQ"
		'
		'mnuClub
		'
		Me.mnuClub.Index = 1
		Me.mnuClub.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuClub.Text = "mnuClub"
		'
		'mnuAction
		'
		Me.mnuAction.Index = 2
		Me.mnuAction.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuAction.Text = "mnuAction"
		'
		'mnuHobbies
		'
		Me.mnuHobbies.Index = 3
		Me.mnuHobbies.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuHobbies.Text = "mnuHobbies"
		'
		'mnuDORTELINLoyalty
		'
		Me.mnuDORTELINLoyalty.Index = 4
		Me.mnuDORTELINLoyalty.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuDORTELINLoyalty.Text = "mnuDORTELINLoyalty"
		'
		'mnuSeparTemposki
		'
		Me.mnuSeparTemposki.Index = 5
		Me.mnuSeparTemposki.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuSeparTemposki.Text = "-"
		'
		'mnuTemposki
		'
		Me.mnuTemposki.Index = 6
		Me.mnuTemposki.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuTemposki.Text = "mnuTemposki"
		'
		'mnuCardInter
		'
		Me.mnuCardInter.Index = 4
		Me.mnuCardInter.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCmqInter, Me.mnuClubInter, Me.mnuActionInter, Me.mnuHobbiesInter, Me.mnuSeparInterTemposki, Me.mnuTempoInter})
		Me.mnuCardInter.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuCardInter.Text = "mnuCardInter"
		'
		'mnuCmqInter
		'
		Me.mnuCmqInter.Index = 0
		Me.mnuCmqInter.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuCmqInter.Text = "mnuCmqInter"
		'
		'mnuClubInter
		'
		Me.mnuClubInter.Index = 1
		Me.mnuClubInter.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuClubInter.Text = "mnuClubInter"
		'
		'mnuActionInter
		'
		Me.mnuActionInter.Index = 2
		Me.mnuActionInter.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuActionInter.Text = "mnuActionInter"
		'
		'mnuHobbiesInter
		'
		Me.mnuHobbiesInter.Index = 3
		Me.mnuHobbiesInter.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuHobbiesInter.Text = "mnuHobbiesInter"
		'
		'mnuSeparInterTemposki
		'
		Me.mnuSeparInterTemposki.Index = 4
		Me.mnuSeparInterTemposki.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuSeparInterTemposki.Text = "-"
		'
		'mnuTempoInter
		'
		Me.mnuTempoInter.Index = 5
		Me.mnuTempoInter.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuTempoInter.Text = "mnuTempoInter"
		'
		'mnuReload
		'
		Me.mnuReload.Index = 5
		Me.mnuReload.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuReloadCMQ, Me.mnuReloadClub, Me.mnuReloadAction, Me.mnuReloadHobbies, Me.mnuReloadSeparTemposki, Me.mnuReloadTempo})
		Me.mnuReload.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuReload.Text = "mnuReload"
		'
		'mnuReloadCMQ
		'
		Me.mnuReloadCMQ.Index = 0
		Me.mnuReloadCMQ.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuReloadCMQ.Text = "mnuReloadCMQ"
		'
		'mnuReloadClub
		'
		Me.mnuReloadClub.Index = 1
		Me.mnuReloadClub.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuReloadClub.Text = "mnuReloadClub"
		'
		'mnuReloadAction
		'
		Me.mnuReloadAction.Index = 2
		Me.mnuReloadAction.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuReloadAction.Text = "mnuReloadAction"
		'
		'mnuReloadHobbies
		'
		Me.mnuReloadHobbies.Index = 3
		Me.mnuReloadHobbies.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuReloadHobbies.Text = "mnuReloadHobbies"
		'
		'mnuReloadSeparTemposki
		'
		Me.mnuReloadSeparTemposki.Index = 4
		Me.mnuReloadSeparTemposki.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuReloadSeparTemposki.Text = "-"
		'
		'mnuReloadTempo
		'
		Me.mnuReloadTempo.Index = 5
		Me.mnuReloadTempo.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuReloadTempo.Text = "mnuReloadTempo"
		'
		'mnuCreate
		'
		Me.mnuCreate.Index = 6
		Me.mnuCreate.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCreateCMQ, Me.mnuCreateClub, Me.mnuCreateAction, Me.mnuCreateHobbies, Me.mnuCreateDORTELINLoyalty, Me.mnuSepCreateTemposki, Me.mnuCreateTempo, Me.mnuSepCreateFile, Me.mnuCreateFile})
		Me.mnuCreate.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuCreate.Text = "mnuCreate"
		'
		'mnuCreateCMQ
		'
		Me.mnuCreateCMQ.Index = 0
		Me.mnuCreateCMQ.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuCreateCMQ.Text = "mnuCreateCMQ"
		'
		'mnuCreateClub
		'
		Me.mnuCreateClub.Index = 1
		Me.mnuCreateClub.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuCreateClub.Text = "mnuCreateClub"
		'
		'mnuCreateAction
		'
		Me.mnuCreateAction.Index = 2
		Me.mnuCreateAction.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuCreateAction.Text = "mnuCreateAction"
		'
		'mnuCreateHobbies
		'
		Me.mnuCreateHobbies.Index = 3
		Me.mnuCreateHobbies.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuCreateHobbies.Text = "mnuCreateHobbies"
		'
		'mnuCreateDORTELINLoyalty
		'
		Me.mnuCreateDORTELINLoyalty.Index = 4
		Me.mnuCreateDORTELINLoyalty.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuCreateDORTELINLoyalty.Text = "mnuCreateDORTELINLoyalty"
		'
		'mnuSepCreateTemposki
		'
		Me.mnuSepCreateTemposki.Index = 5
		Me.mnuSepCreateTemposki.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuSepCreateTemposki.Text = "-"
		'
		'mnuCreateTempo
		'
		Me.mnuCreateTempo.Index = 6
		Me.mnuCreateTempo.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuCreateTempo.Text = "mnuCreateTempo"
		'
		'mnuSepCreateFile
		'
		Me.mnuSepCreateFile.Index = 7
		Me.mnuSepCreateFile.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuSepCreateFile.Text = "-"
		'
		'mnuCreateFile
		'
		Me.mnuCreateFile.Index = 8
		Me.mnuCreateFile.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuCreateFile.Text = "mnuCreateFile"
		'
		'mnuHelp
		'
		Me.mnuHelp.Index = 7
		Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuMainHelp, Me.mnuSep, Me.mnuAbout})
		Me.mnuHelp.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuHelp.Text = "?"
		'
		'mnuMainHelp
		'
		Me.mnuMainHelp.Index = 0
		Me.mnuMainHelp.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuMainHelp.Text = "mnuMainHelp"
		'
		'mnuSep
		'
		Me.mnuSep.Index = 1
		Me.mnuSep.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuSep.Text = "-"
		'
		'mnuAbout
		'
		Me.mnuAbout.Index = 2
		Me.mnuAbout.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuAbout.Text = "mnuAbout"
		'
		'StatusBar1
		'
		Me.StatusBar1.Location = New System.Drawing.Point(0, 460)
		Me.StatusBar1.Name = "StatusBar1"
		Me.StatusBar1.Size = New System.Drawing.Size(618, 22)
		Me.StatusBar1.TabIndex = 1
		Me.StatusBar1.Text = "StatusBar1"
		'
		'frmCard
		'
		Me.BackColor = System.Drawing.SystemColors.AppWorkspace
		Me.ClientSize = New System.Drawing.Size(618, 482)
		Me.Controls.Add(Me.StatusBar1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.IsMdiContainer = True
		Me.Location = New System.Drawing.Point(11, 49)
		Me.Menu = Me.MainMenu1
		Me.Name = "frmCard"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text = "Monétique"
		Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
		Me.ResumeLayout(False)
	End Sub
#End Region 
End Class
