' Main window of the card program. Form load must run first: it titles the window, fills the menu
' captions from the message store, seeds the shared CurRows collection, and sets each card-type
' menu entry. A company feature flag decides whether an entry is shown, and the cashier's right or
' admin status decides whether it is enabled. Menu clicks either open a modal list dialog through
' shared globals or fetch a card component into GGlobal.CardComponent and pass it to the card
' create, reload or authorization dialogs. Popup handlers reset Enabled on the private-card
' submenus each time they open. A timer checks the dongle and, on failure, closes the form through
' a flag that makes the closing handler skip its confirmation.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
#Region "Internationalization directives"
Imports Torvozo.Internationalization
#End Region

Partial Friend Class frmCard
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Wraps the designer's StatusBar1 and is created in frmCard_Load, so it stays Nothing until
	''' the form has loaded.
	''' </summary>
	Public MyStatusBar As GUI.GStatusBar
	''' <summary>
	''' The dongle timer reads its Count and checks the dongle only while this collection is empty.
	''' </summary>
	Public MDIs As New Collection
	Public MDIKey As Integer
	''' <summary>
	''' frmCard_Load points its Frm at this window before setting its Title.
	''' </summary>
	Public MyForm As New GUI.GForm
    ''' <summary>
    ''' Stays False for ordinary closes; only the dongle timer sets it.
    ''' </summary>
    Dim bUnloadBecauseDongle As Boolean
	
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
        InitializeComponent()
	End Sub
	
	''' <summary>
	''' Centers a child form inside this form's client area. Example: a client width of 800 and a
	''' child width of 301 give (800-301)/2 = 249.5, which CInt rounds to the even 250. A child
	''' wider than the client area gets a negative Left.
	''' </summary>
	Public Sub CenterMDI(ByVal M As System.Windows.Forms.Form)
		M.Left = CInt((Me.ClientRectangle.Width - M.Width) / 2)
		M.Top = CInt((Me.ClientRectangle.Height - M.Height) / 2)
	End Sub
	
	''' <summary>
	''' Sets every menu caption from the message store under the card data domain, keyed by an
	''' ELabel id. The forbidden-list, reload and create items reuse the same *Card labels as the
	''' automatic-list items, so changing one message changes several captions at once.
	''' </summary>
	Private Sub LoadMessage()
		mnuParam.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuParam)
		mnuCardAuto.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuCard)
		mnuCardInter.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuCardNot)
		mnuModel.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuModel)
		mnuReload.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuReload)
		mnuCardExit.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuCardExit)
		mnuCardConfig.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuCardConfig)
		mnuCardSystem.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuCardSystem)
		mnuModelCMQ.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuCMQ)
		mnuModelClub.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuCLUB)
		mnuModelTemposki.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuTemposki)
		mnuModelAction.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuActionnaire)
		mnuModelHobbies.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuMulti)
        mnuModelDORTELINLoyalty.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuDORTELINLoyalty)
        mnuModelLoyaltyMiles.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuLoyaltyMiles)
		mnuModelFreeTime.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuFreeTime)
		mnuCMQ.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuCMQCard)
		mnuClub.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuCLUBCard)
		mnuTemposki.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuTemposkiCard)
		mnuAction.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuActionnaireCard)
		mnuHobbies.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuMultiCard)
		mnuDORTELINLoyalty.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuDORTELINLoyaltyCard)
		mnuCmqInter.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuCMQCard)
		mnuClubInter.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuCLUBCard)
		mnuActionInter.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuActionnaireCard)
		mnuHobbiesInter.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuMultiCard)
		mnuTempoInter.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuTemposkiCard)
		mnuReloadCMQ.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuCMQCard)
		mnuReloadClub.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuCLUBCard)
		mnuReloadAction.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuActionnaireCard)
		mnuReloadHobbies.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuMultiCard)
		mnuReloadTempo.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuTemposkiCard)
		mnuCreateCMQ.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuCMQCard)
		mnuCreateClub.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuCLUBCard)
		mnuCreateAction.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuActionnaireCard)
		mnuCreateHobbies.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuMultiCard)
		mnuCreateTempo.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuTemposkiCard)
		mnuCreateDORTELINLoyalty.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuDORTELINLoyaltyCard)
		mnuCreate.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuMake)
		mnuCreateFile.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuCreateFile)
		mnuHelp.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuHelp)
		mnuMainHelp.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuMainHelp)
		mnuAbout.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuAbout)
		mnuAuthorization.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuAuthorization)
		mnuAuthTemposki.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDCard, ELabel.EmnuAuthTemposki)
	End Sub
	
	''' <summary>
	''' Shows or hides one submenu item and, when hiding, also hides its parent once no child is
	''' left visible. Showing never touches the parent, so a parent hidden by an earlier call stays
	''' hidden even if a later call shows one of its children. The ByRef parameters are only read.
	''' </summary>
	Private Sub SetSubMenuVisible(ByRef MainMenu As System.Windows.Forms.MenuItem, ByRef SubMenu As System.Windows.Forms.MenuItem, ByRef bVisible As Boolean)
		Dim i As System.Windows.Forms.MenuItem
		'Si vide alors cacher le menu racine
		If bVisible = False Then
			SubMenu.Visible = False
			' The loop also sees SubMenu itself, already hidden above, so only another visible
			' child, separators included, keeps the parent shown.
			For	Each i In MainMenu.MenuItems
				If i.Visible Then
					Exit Sub
				End If
			Next i
						
			' Reached only when every child of MainMenu is hidden.
			MainMenu.Visible = False
		Else
			SubMenu.Visible = True
		End If
	End Sub
	
	''' <summary>
	''' Sets up the window for the logged-in cashier. A card-type entry is visible when the company
	''' feature flag (Company.Allow) is on, and enabled when the cashier holds the matching right
	''' (Cashier.Allow) or is an admin. A feature the company has but the cashier lacks therefore
	''' shows greyed out.
	''' </summary>
	Private Sub frmCard_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim bDispatch As Boolean
		Dim FileName As String
		Dim bCntrMarque As Boolean
		Dim bVisible As Boolean
		
		Me.Icon = UpgradeSupport.GGPLApplication_definst.GetApplicationIcon(GPLApplication.ApplicationEnum.GuiCard)
		LoadMessage()
		
		
		' The model, automatic-list and forbidden-list menus, the card-system item and the
		' authorization menu are shown only when this is True.
		bDispatch = GGlobal.UI.CashDesk.IsCentral
		
		MyForm.Frm = Me
		' With Option Strict Off, the negated Boolean becomes 1 for True and 0 for False, so this
		' branch runs exactly when the cashier is an admin. Admins are titled by their code and
		' others by surname and name.
		If - GGlobal.UI.Cashier.IsAdmin Then 
			MyForm.Title(GPLApplication.ApplicationEnum.GuiCard, GGlobal.UI.Company.Name.Value, GGlobal.UI.Cashier.Code.Value, "")
		Else
			MyForm.Title(GPLApplication.ApplicationEnum.GuiCard, GGlobal.UI.Company.Name.Value, GGlobal.UI.Cashier.Surname.Value & " " & GGlobal.UI.Cashier.Name.Value, "")
		End If
				
		MyStatusBar = New GUI.GStatusBar(StatusBar1)
		
		
		' Builds a fresh collection that holds an empty file name under two keys made from enum
		' values. Str puts a leading space before a positive number and Trim drops it, so a value
		' of 5 would be stored under "5". Collection.Add throws on a duplicate key, so the two
		' enum values must differ.
		FileName = ""
		GGlobal.CurRows = New Collection
		GGlobal.CurRows.Add(FileName, Trim(Str(GDeclaration.EUIDataDomain.EUIDDCMQList)))
		GGlobal.CurRows.Add(FileName, Trim(Str(GDeclaration.EUIDataDomain.EUIDDModelCMQList)))
		
		' Set before the per-card blocks, so when this is False those blocks can only keep the
		' model menu hidden and never show it again.
		mnuModel.Visible = bDispatch
		
		' The company flag decides visibility of the create and reload menus, and the cashier's
		' own right (below) decides Enabled. Admins see and can use both either way.
		mnuCreate.Visible = GGlobal.UI.Cashier.IsAdmin Or GGlobal.UI.Company.Allow("SEPCreateCard")
		mnuReload.Visible = GGlobal.UI.Cashier.IsAdmin Or GGlobal.UI.Company.Allow("SEPReloadCard")
		
		
		mnuCreate.Enabled = GGlobal.UI.Cashier.IsAdmin Or GGlobal.UI.Cashier.Allow("SEPCreateCard")
		mnuReload.Enabled = GGlobal.UI.Cashier.IsAdmin Or GGlobal.UI.Cashier.Allow("SEPReloadCard")
		
		' The card-system item also needs a central desk to be visible, while its Enabled depends
		' only on the cashier right or admin status.
		mnuCardSystem.Visible = (GGlobal.UI.Cashier.IsAdmin Or GGlobal.UI.Company.Allow("SEPCardSystem")) And bDispatch
		mnuCardSystem.Enabled = GGlobal.UI.Cashier.IsAdmin Or GGlobal.UI.Cashier.Allow("SEPCardSystem")
		mnuCardAuto.Visible = bDispatch
		mnuCardInter.Visible = bDispatch
		' Shown only to admins on a central desk, with no company flag involved.
		mnuAuthorization.Visible = GGlobal.UI.Cashier.IsAdmin And bDispatch
		
		' Only admins keep the create-file item; once every other create item is hidden as well,
		' this call hides the whole create menu.
		SetSubMenuVisible(mnuCreate, mnuCreateFile, GGlobal.UI.Cashier.IsAdmin)
		
		' Each card-type block below follows one pattern. The company flag decides visibility in
		' the automatic-list, model, forbidden-list, reload and create menus. The cashier flag or
		' admin status decides Enabled. bCntrMarque keeps its name across the blocks but holds
		' each type's company flag in turn.
		bCntrMarque = GGlobal.UI.Company.Allow("SEPContreMarque")
		bVisible = GGlobal.UI.Cashier.Allow("SEPContreMarque") Or GGlobal.UI.Cashier.IsAdmin
		SetSubMenuVisible(mnuCardAuto, mnuCMQ, bCntrMarque)
		SetSubMenuVisible(mnuModel, mnuModelCMQ, bCntrMarque)
		SetSubMenuVisible(mnuCardInter, mnuCmqInter, bCntrMarque)
		SetSubMenuVisible(mnuReload, mnuReloadCMQ, bCntrMarque)
		SetSubMenuVisible(mnuCreate, mnuCreateCMQ, bCntrMarque)
		
		mnuCMQ.Enabled = bVisible
		mnuModelCMQ.Enabled = bVisible
		mnuCmqInter.Enabled = bVisible
		mnuReloadCMQ.Enabled = bVisible
		mnuCreateCMQ.Enabled = bVisible
		
		
		bCntrMarque = GGlobal.UI.Company.Allow("SEPClubCard")
		bVisible = GGlobal.UI.Cashier.Allow("SEPClubCard") Or GGlobal.UI.Cashier.IsAdmin
		SetSubMenuVisible(mnuCardAuto, mnuClub, bCntrMarque)
		SetSubMenuVisible(mnuModel, mnuModelClub, bCntrMarque)
		SetSubMenuVisible(mnuCardInter, mnuClubInter, bCntrMarque)
		SetSubMenuVisible(mnuReload, mnuReloadClub, bCntrMarque)
		SetSubMenuVisible(mnuCreate, mnuCreateClub, bCntrMarque)
		
		mnuClub.Enabled = bVisible
		mnuModelClub.Enabled = bVisible
		mnuClubInter.Enabled = bVisible
		mnuReloadClub.Enabled = bVisible
		mnuCreateClub.Enabled = bVisible
		
		bCntrMarque = GGlobal.UI.Company.Allow("SEPActionCard")
		bVisible = GGlobal.UI.Cashier.Allow("SEPActionCard") Or GGlobal.UI.Cashier.IsAdmin
		SetSubMenuVisible(mnuCardAuto, mnuAction, bCntrMarque)
		SetSubMenuVisible(mnuModel, mnuModelAction, bCntrMarque)
		SetSubMenuVisible(mnuCardInter, mnuActionInter, bCntrMarque)
		SetSubMenuVisible(mnuReload, mnuReloadAction, bCntrMarque)
		SetSubMenuVisible(mnuCreate, mnuCreateAction, bCntrMarque)
		
		mnuAction.Enabled = bVisible
		mnuModelAction.Enabled = bVisible
		mnuActionInter.Enabled = bVisible
		mnuReloadAction.Enabled = bVisible
		mnuCreateAction.Enabled = bVisible
		
		
		bCntrMarque = GGlobal.UI.Company.Allow("SEPHobbiesCard")
		bVisible = GGlobal.UI.Cashier.Allow("SEPHobbiesCard") Or GGlobal.UI.Cashier.IsAdmin
		SetSubMenuVisible(mnuCardAuto, mnuHobbies, bCntrMarque)
		SetSubMenuVisible(mnuModel, mnuModelHobbies, bCntrMarque)
		SetSubMenuVisible(mnuCardInter, mnuHobbiesInter, bCntrMarque)
		SetSubMenuVisible(mnuReload, mnuReloadHobbies, bCntrMarque)
		SetSubMenuVisible(mnuCreate, mnuCreateHobbies, bCntrMarque)
		
		mnuHobbies.Enabled = bVisible
		mnuModelHobbies.Enabled = bVisible
		mnuHobbiesInter.Enabled = bVisible
		mnuReloadHobbies.Enabled = bVisible
		mnuCreateHobbies.Enabled = bVisible
		
		bCntrMarque = GGlobal.UI.Company.Allow("SEPSTGMLoyaltyCard")
		bVisible = GGlobal.UI.Cashier.Allow("SEPSTGMLoyaltyCard") Or GGlobal.UI.Cashier.IsAdmin
		' The loyalty item under the automatic list is always hidden, whatever the flags. If
		' nothing else in that menu is visible, this can also hide the automatic-list menu. Only
		' the model and create loyalty entries follow the company flag.
		SetSubMenuVisible(mnuCardAuto, mnuDORTELINLoyalty, False)
		SetSubMenuVisible(mnuModel, mnuModelDORTELINLoyalty, bCntrMarque)
		SetSubMenuVisible(mnuCreate, mnuCreateDORTELINLoyalty, bCntrMarque)
		
		mnuModelDORTELINLoyalty.Enabled = bVisible
		mnuDORTELINLoyalty.Enabled = bVisible
		' Besides the loyalty right or admin status, creating also requires the cashier's
		' "SEPCreateCard" right, and that check has no admin shortcut.
		mnuCreateDORTELINLoyalty.Enabled = bVisible And GGlobal.UI.Cashier.Allow("SEPCreateCard")
		
		
		' The miles and free-time types appear only as model entries; they have no list, reload or
		' create items here.
		bCntrMarque = GGlobal.UI.Company.Allow("SEPLoyaltyMilesCard")
		bVisible = GGlobal.UI.Cashier.Allow("SEPLoyaltyMilesCard") Or GGlobal.UI.Cashier.IsAdmin
		SetSubMenuVisible(mnuModel, mnuModelLoyaltyMiles, bCntrMarque)
		mnuModelLoyaltyMiles.Enabled = bVisible
		
		bCntrMarque = GGlobal.UI.Company.Allow("SEPFreeTimeCard")
		bVisible = GGlobal.UI.Cashier.Allow("SEPFreeTimeCard") Or GGlobal.UI.Cashier.IsAdmin
		SetSubMenuVisible(mnuModel, mnuModelFreeTime, bCntrMarque)
		mnuModelFreeTime.Enabled = bVisible
		
		bCntrMarque = GGlobal.UI.Company.Allow("SSkitime")
		bVisible = GGlobal.UI.Cashier.Allow("SSkitime") Or GGlobal.UI.Cashier.IsAdmin
		SetSubMenuVisible(mnuCardAuto, mnuTemposki, bCntrMarque)
		SetSubMenuVisible(mnuModel, mnuModelTemposki, bCntrMarque)
		SetSubMenuVisible(mnuCardInter, mnuTempoInter, bCntrMarque)
		SetSubMenuVisible(mnuReload, mnuReloadTempo, bCntrMarque)
		SetSubMenuVisible(mnuCreate, mnuCreateTempo, bCntrMarque)
		SetSubMenuVisible(mnuAuthorization, mnuAuthTemposki, bCntrMarque)
		
		mnuTemposki.Enabled = bVisible
		mnuModelTemposki.Enabled = bVisible
		mnuTempoInter.Enabled = bVisible
		mnuReloadTempo.Enabled = bVisible
		mnuCreateTempo.Enabled = bVisible
		
		' Each separator follows the visibility of the item beside it, so these calls must run
		' after all the blocks above. A separator that is hidden when it was the last visible
		' child also hides its parent menu.
		SetSubMenuVisible(mnuModel, mnuModelSeparTemposki, mnuModelTemposki.Visible)
		SetSubMenuVisible(mnuCardAuto, mnuSeparTemposki, mnuTemposki.Visible)
		SetSubMenuVisible(mnuCardInter, mnuSeparInterTemposki, mnuTempoInter.Visible)
		SetSubMenuVisible(mnuReload, mnuReloadSeparTemposki, mnuReloadTempo.Visible)
		SetSubMenuVisible(mnuCreate, mnuSepCreateTemposki, mnuCreateTempo.Visible)
		SetSubMenuVisible(mnuCreate, mnuSepCreateFile, mnuCreateFile.Visible)
		
		' Only non-admins get the configured background picture. Any load error, such as a missing
		' file or an empty path, is ignored and the form keeps its default background.
		If Not GGlobal.UI.Cashier.IsAdmin Then
			On Error Resume Next
			Me.BackgroundImage = Image.FromFile(GGlobal.UI.PictureName)
			On Error GoTo 0
		End If
	End Sub
	
	''' <summary>
	''' Asks for confirmation before an ordinary close, while a dongle-triggered close skips both
	''' the prompt and the printing stop. Cancel starts from the incoming value, so a cancel already
	''' set on the event is kept.
	''' </summary>
	Private Sub frmCard_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Me.Closing
		Dim Cancel As Boolean = eventArgs.Cancel
		If Not bUnloadBecauseDongle Then
			' Any answer other than Yes cancels the close and leaves the printing task running.
			If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.Quitter) <> MsgBoxResult.Yes Then
				Cancel = True
				eventArgs.Cancel = Cancel
				Exit Sub
			End If
            ' Reached only after the user confirms quitting.
            GDevice.GTskPrinting.StopTskPrinting(False)
		End If
		eventArgs.Cancel = Cancel
	End Sub
	
	Public Sub mnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Click
		UpgradeSupport.GUIGUIGlobal_definst.GU.ShowAbout(GPLApplication.ApplicationEnum.GuiCard)
	End Sub
	''' <summary>
	''' Fetches the component for the ski-time card type into the shared global. It then calls
	''' ShowAuthorization late-bound through CObj, which Option Strict Off permits. Unlike the other
	''' actions, it passes the company Code object itself rather than its Value.
	''' </summary>
	Public Sub mnuAuthTemposki_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAuthTemposki.Click
		GGlobal.CardComponent = UpgradeSupport.GCardGCGlobal_definst.GC.GetCardComponent(GData.GDeclaration.ECardType.EGDCSkiTimeCard)
        CObj(GGlobal.CardComponent).ShowAuthorization(GGlobal.UI.Company.Code)
	End Sub
	
	Public Sub mnuCardConfig_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCardConfig.Click
		Dim CardConfig As New frmConfig
		CardConfig.ShowDialog()
	End Sub
	
	Public Sub mnuCardExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCardExit.Click
		Me.Close()
	End Sub
	
	Public Sub mnuCardSystem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCardSystem.Click
        UpgradeSupport.ValteDorGWGCSGlobal_definst.GWGCS.ShowCardSystemList()
	End Sub
	
	''' <summary>
	''' The list items pass ECGTAllowed, and the matching Inter items pass ECGTForbidden with the
	''' same card type.
	''' </summary>
	Public Sub mnuCLub_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuClub.Click
		ShowCardGroupList(GDeclaration.ETypeCard.ECLUB, GCard.GDeclaration.ECardGroupType.ECGTAllowed)
	End Sub
	
	Public Sub mnuClubInter_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuClubInter.Click
		ShowCardGroupList(GDeclaration.ETypeCard.ECLUB, GCard.GDeclaration.ECardGroupType.ECGTForbidden)
	End Sub
	
	Public Sub mnuCMQ_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCMQ.Click
		ShowCardGroupList(GDeclaration.ETypeCard.ECMQ, GCard.GDeclaration.ECardGroupType.ECGTAllowed)
	End Sub
	
	Public Sub mnuCmqInter_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCmqInter.Click
		ShowCardGroupList(GDeclaration.ETypeCard.ECMQ, GCard.GDeclaration.ECardGroupType.ECGTForbidden)
	End Sub
	
	Public Sub mnuAction_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAction.Click
		ShowCardGroupList(GDeclaration.ETypeCard.EACTIO, GCard.GDeclaration.ECardGroupType.ECGTAllowed)
	End Sub
	
	Public Sub mnuActionInter_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuActionInter.Click
		ShowCardGroupList(GDeclaration.ETypeCard.EACTIO, GCard.GDeclaration.ECardGroupType.ECGTForbidden)
	End Sub
	
	Public Sub mnuHobbies_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHobbies.Click
		ShowCardGroupList(GDeclaration.ETypeCard.EMULTI, GCard.GDeclaration.ECardGroupType.ECGTAllowed)
	End Sub
	
	Public Sub mnuHobbiesInter_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHobbiesInter.Click
		ShowCardGroupList(GDeclaration.ETypeCard.EMULTI, GCard.GDeclaration.ECardGroupType.ECGTForbidden)
	End Sub
	
	Public Sub mnuDORTELINLoyalty_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDORTELINLoyalty.Click
		ShowCardGroupList(GDeclaration.ETypeCard.ELoyalty, GCard.GDeclaration.ECardGroupType.ECGTAllowed)
	End Sub
	
	Public Sub mnuTemposki_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTemposki.Click
		ShowCardGroupList(GDeclaration.ETypeCard.ETempo, GCard.GDeclaration.ECardGroupType.ECGTAllowed)
	End Sub
	
	Public Sub mnuTempoInter_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTempoInter.Click
		ShowCardGroupList(GDeclaration.ETypeCard.ETempo, GCard.GDeclaration.ECardGroupType.ECGTForbidden)
	End Sub
	
	Public Sub mnuCreateAction_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCreateAction.Click
        CreatePrivateCard(GData.GDeclaration.ECardType.EGDCActionCard)
	End Sub
	
	Public Sub mnuCreateClub_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCreateClub.Click
        CreatePrivateCard(GData.GDeclaration.ECardType.EGDCLubCard)
	End Sub
	
	Public Sub mnuCreateCMQ_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCreateCMQ.Click
        CreatePrivateCard(GData.GDeclaration.ECardType.EGDCCmq)
	End Sub
	
	Public Sub mnuCreateHobbies_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCreateHobbies.Click
        CreatePrivateCard(GData.GDeclaration.ECardType.EMulti)
	End Sub
	
	
	''' <summary>
	''' The only create action that goes through CreateLoyaltyCard, which uses a fixed card system
	''' instead of letting the user choose one.
	''' </summary>
	Public Sub mnuCreateDORTELINLoyalty_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCreateDORTELINLoyalty.Click
        CreateLoyaltyCard(GData.GDeclaration.ECardType.ELoyalty)
	End Sub
	
	Public Sub mnuCreateTempo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCreateTempo.Click
        CreatePrivateCard(GData.GDeclaration.ECardType.EGDCSkiTimeCard)
	End Sub

	Public Sub mnuModelAction_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuModelAction.Click
        ShowModelList(GDeclaration.ETypeCard.EACTIO)
	End Sub
	
	Public Sub mnuModelClub_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuModelClub.Click
        ShowModelList(GDeclaration.ETypeCard.ECLUB)
    End Sub
	
	Public Sub MnuModelCMQ_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuModelCMQ.Click
        ShowModelList(GDeclaration.ETypeCard.ECMQ)
	End Sub
	
	Public Sub mnuModelFreeTime_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuModelFreeTime.Click
        ShowModelList(GDeclaration.ETypeCard.EFreeTime)
	End Sub
	
	Public Sub mnuModelHobbies_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuModelHobbies.Click
        ShowModelList(GDeclaration.ETypeCard.EMULTI)
	End Sub
    Public Sub mnuModelLoyaltyMiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuModelLoyaltyMiles.Click
        ShowModelList(GDeclaration.ETypeCard.ELoyaltyMiles)
    End Sub

	Public Sub mnuModelDORTELINLoyalty_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuModelDORTELINLoyalty.Click
        ShowModelList(GDeclaration.ETypeCard.ELoyalty)
	End Sub
	
    Public Sub mnuModelTemposki_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuModelTemposki.Click
        ShowModelList(GDeclaration.ETypeCard.ETempo)
	End Sub
	
	Sub mnuMainHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuMainHelp.Click
        ' The help display receives this window's handle narrowed to a 32-bit integer.
        GGlobal.MHelp.Display(Me.Handle.ToInt32)
	End Sub
	
	
	Private Sub mnuReadCard_Click()
		Dim ReadCard As New frmReadCard
		ReadCard.ShowDialog()
	End Sub
	
	
    ''' <summary>
    ''' Lets the user pick a private card system for the given card type, then opens the reload
    ''' dialog on it. The chooser gets the card type as system code, the private-card job as group,
    ''' and True for showing the group list. Unlike the create actions, this one does not change the
    ''' cursor.
    ''' </summary>
    Private Sub ReloadPrivateCard(ByRef CardType As GData.GDeclaration.ECardType)
		Dim CardSystem As GGCardSystem.GCardSystem = Nothing
		Dim CardSystemCode As New GBasic.GBInteger
        Dim CardSystemGroupCode As New GBasic.GBInteger
		Dim bGroupList As New GBasic.GBBoolean
		
        CardSystemCode.Value = CardType       'Type de carte
		CardSystemGroupCode.Value = GGCardSystem.GDeclaration.ECardSystemJob.ECSJPrivateCard
		bGroupList.Value = True
		
		' Runs before the chooser, just as in CreatePrivateCard.
		UpgradeSupport.GCardGCGlobal_definst.GC.MPrivateCard.Init(True)
		
		' Non-short-circuit And still evaluates left to right, so the chooser runs first and the
		' Nothing test is made on CardSystem after the call. The dialog opens only when both hold;
		' otherwise nothing happens.
		If UpgradeSupport.ValteDorGWGCSGlobal_definst.GWGCS.ChooseCardSystem(CardSystemCode, CardSystemGroupCode, bGroupList, CardSystem, 0) And (CardSystem IsNot Nothing) Then
			' The component is stored in the shared global before being handed to the reload
			' dialog.
			GGlobal.CardComponent = UpgradeSupport.GCardGCGlobal_definst.GC.GetCardComponent(CardType)
			UpgradeSupport.GardeDexGWGCDGlobal_definst.GWGCD.ShowReload(CardSystem, GGlobal.CardComponent, GGlobal.UI.Company.Code.Value)
		End If
		
	End Sub
	
	
	''' <summary>
	''' Creates a loyalty card against one fixed card system found by GetCardSystemComponent, with
	''' no chooser involved. The wait cursor covers the lookup and the create dialog, and it is
	''' reset before any error is shown.
	''' </summary>
	Private Sub CreateLoyaltyCard(ByRef CardType As GData.GDeclaration.ECardType)
		Dim CardSystem As GGCardSystem.GCardSystem = Nothing
		Dim CardSystemCode As New GBasic.GBInteger
        Dim CardSystemGroupCode As New GBasic.GBInteger
		Dim bGroupList As New GBasic.GBBoolean
		Dim bFound As Boolean
		
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        CardSystemCode.Value = CardType       'Type de carte
        CardSystemGroupCode.Value = 2
		bGroupList.Value = False
		
		bFound = UpgradeSupport.GGCardSystemGCSGlobal_definst.GGCS.GetCardSystemComponent(GGCardSystem.GDeclaration.ECardSystem.ECSLoyaltyG7Barcode, CardSystem)
		If bFound And (CardSystem IsNot Nothing) Then
			GGlobal.CardComponent = UpgradeSupport.GCardGCGlobal_definst.GC.GetCardComponent(CardType)
            UpgradeSupport.GardeDexGWGCDGlobal_definst.GWGCD.ShowCreate(CardSystem, GGlobal.CardComponent, GGlobal.UI.Company.Code.Value, New GBasic.GCollectionString)
		End If
		
		Me.Cursor = System.Windows.Forms.Cursors.Default
		
        ' Only a failed lookup reports the card-system component's Error. A lookup that succeeds
        ' but leaves CardSystem as Nothing ends silently.
        If Not bFound Then
			GUI.GErrorMessage.Display(UpgradeSupport.GGCardSystemGCSGlobal_definst.GGCS.Error, True, "")
		End If
	End Sub
	
	''' <summary>
	''' Follows the same flow as ReloadPrivateCard but opens the create dialog with an empty string
	''' collection. The wait cursor shows from before the chooser until ShowCreate returns or the
	''' choice is abandoned.
	''' </summary>
	Private Sub CreatePrivateCard(ByRef CardType As GData.GDeclaration.ECardType)
		Dim CardSystem As GGCardSystem.GCardSystem = Nothing
		Dim CardSystemCode As New GBasic.GBInteger
        Dim CardSystemGroupCode As New GBasic.GBInteger
		Dim bGroupList As New GBasic.GBBoolean
		
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        CardSystemCode.Value = CardType
        CardSystemGroupCode.Value = GGCardSystem.GDeclaration.ECardSystemJob.ECSJPrivateCard
		bGroupList.Value = True
		
		UpgradeSupport.GCardGCGlobal_definst.GC.MPrivateCard.Init(True)
		
		If UpgradeSupport.ValteDorGWGCSGlobal_definst.GWGCS.ChooseCardSystem(CardSystemCode, CardSystemGroupCode, bGroupList, CardSystem, 0) And (CardSystem IsNot Nothing) Then
			GGlobal.CardComponent = UpgradeSupport.GCardGCGlobal_definst.GC.GetCardComponent(CardType)
            UpgradeSupport.GardeDexGWGCDGlobal_definst.GWGCD.ShowCreate(CardSystem, GGlobal.CardComponent, GGlobal.UI.Company.Code.Value, New GBasic.GCollectionString)
		End If
		
		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	
	Public Sub mnuReloadAction_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuReloadAction.Click
        ReloadPrivateCard(GData.GDeclaration.ECardType.EGDCActionCard)
	End Sub
	
	Public Sub mnuReloadClub_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuReloadClub.Click
        ReloadPrivateCard(GData.GDeclaration.ECardType.EGDCLubCard)
	End Sub
	
	Public Sub mnuReloadCMQ_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuReloadCMQ.Click
        ReloadPrivateCard(GData.GDeclaration.ECardType.EGDCCmq)
	End Sub
	
	Public Sub mnuReloadHobbies_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuReloadHobbies.Click
        ReloadPrivateCard(GData.GDeclaration.ECardType.EMulti)
	End Sub
	
	Public Sub mnuReloadTempo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuReloadTempo.Click
        ReloadPrivateCard(GData.GDeclaration.ECardType.EGDCSkiTimeCard)
	End Sub
	
	Public Sub mnuCreateFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCreateFile.Click
        UpgradeSupport.GardeDexGWGCDGlobal_definst.GWGCD.ShowCreateFile()
	End Sub
	
    ''' <summary>
    ''' Each tick checks the dongle only for a non-admin cashier, in a company using a dongle, while
    ''' MDIs is empty; AndAlso skips the check in every other case. CShort throws when the company
    ''' code exceeds 32767.
    ''' </summary>
    Private Sub tmrDongle_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrDongle.Tick
        If (Not GGlobal.UI.Cashier.IsAdmin And GGlobal.UI.Company.WithDongle.Value And MDIs.Count = 0) AndAlso _
                Not UpgradeSupport.GBasicGBGlobal_definst.GB.Dongle.CheckDongleMsgBox(CShort(GGlobal.UI.Company.Code.Value), False, 120) Then
            'Fermeture si erreur Dongle
            bUnloadBecauseDongle = True
            ' The flag is already True when frmCard_Closing runs, so this close skips the quit
            ' prompt and the printing stop.
            Close()
        End If
    End Sub


    ''' <summary>
    ''' Hands the card type and list kind to the dialog through shared globals, set before
    ''' frmCardGroupList is created. The globals keep these values after the dialog closes.
    ''' </summary>
    Private Sub ShowCardGroupList(ByVal TypeCard As GDeclaration.ETypeCard, ByVal TypeLot As GCard.GDeclaration.ECardGroupType)
		GGlobal.TypeCard = TypeCard
		GGlobal.TypeLot = TypeLot
		Dim CardGroupList As New frmCardGroupList
		CardGroupList.ShowDialog()
	End Sub
	
	''' <summary>
	''' Uses the same global hand-off for the model list, which needs only the card type.
	''' </summary>
	Public Sub ShowModelList(ByVal TypeCard As GDeclaration.ETypeCard)
		GGlobal.TypeCard = TypeCard
		Dim ModelList As New frmModelList
		ModelList.ShowDialog()
	End Sub
	
	''' <summary>
	''' Runs each time the menu opens, so Enabled on its items reflects the card systems available
	''' at that moment.
	''' </summary>
	Private Sub mnuCardAuto_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCardAuto.Popup
		EnableMenuPrivateCard(CType(sender, System.Windows.Forms.MenuItem))
	End Sub
	
	Private Sub mnuCardInter_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCardInter.Popup
		EnableMenuPrivateCard(CType(sender, System.Windows.Forms.MenuItem))
	End Sub
	
	
	''' <summary>
	''' Enables or disables all children of the given menu together. They are enabled only when the
	''' company's filtered list of private-card systems was built and holds at least one system.
	''' Because this runs on every popup, it replaces the per-cashier Enabled values that
	''' frmCard_Load set on these children.
	''' </summary>
	Private Sub EnableMenuPrivateCard(ByVal mnu As System.Windows.Forms.MenuItem)
		Dim l_Groups As New GBasic.GBInteger
		Dim bVal As Boolean
		Dim CardSystems As GGCardSystem.GCollectionGCardSystem = Nothing
        Dim i As System.Windows.Forms.MenuItem
        l_Groups.Value = GGCardSystem.GDeclaration.ECardSystemJob.ECSJPrivateCard

        Dim CompanyCode As GBasic.GBString = GGlobal.UI.Company.Code
        ' Filters only by company code and the private-card job; the other filters are passed as
        ' Nothing.
        bVal = UpgradeSupport.GGCardSystemGCSGlobal_definst.GGCS.MakeCardSystemFilteredList(CompanyCode, Nothing, l_Groups, Nothing, CardSystems)
		bVal = bVal And (CardSystems.Count > 0)
		
		
		For	Each i In mnu.MenuItems
			i.Enabled = bVal
		Next i
	End Sub
	
    ''' <summary>
    ''' Message ids that LoadMessage looks up in the card domain for the menu captions. Each value
    ''' used there must match an entry in the message store.
    ''' </summary>
    Private Enum ELabel
	    EmnuParam = 1
	    EmnuCard = 2
	    EmnuCardConfig = 4
	    EmnuCardExit = 5
	    EmnuCardNot = 6
	    EmnuModel = 7
	    EmnuAbout = 8
	    EmnuHelp = 9
	    EmnuCMQ = 10
	    EmnuCLUB = 12
	    EmnuActionnaire = 13
	    EmnuTemposki = 14
	    EmnuLiberte = 15
	    EmnuMulti = 17
	    EmnuHote = 18
	    EmnuMainHelp = 19
	    EmnuWindow = 20
	    EmnuWindowCascade = 21
	    EmnuWindowCloseAll = 22
	    EmnuReload = 23
	    EmnuMake = 24
	    EmnuReadCard = 25
	    EmnuWriteCard = 26
	    EmnuCreateFile = 27
	    EmnuAuthorization = 28
	    EmnuAuthTemposki = 29
	    EmnuCardSystem = 30
	    EmnuDORTELINLoyalty = 31
	    EmnuCMQCard = 32
	    EmnuCLUBCard = 33
	    EmnuTemposkiCard = 34
	    EmnuActionnaireCard = 35
	    EmnuMultiCard = 36
	    EmnuDORTELINLoyaltyCard = 37
	    EmnuFreeTime = 38
        EmnuLoyaltyMiles = 39
	End Enum 
End Class
