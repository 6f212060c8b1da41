' Main window of the import application, kept as a default instance that any code can reach
' through DefInstance. On Load it sets the icon, wraps the status bar and title helpers around
' this form, shows the user's background picture, translates all captions and writes the title
' bar. Each menu item and toolbar button opens the matching list form or dialog through the shared
' GGIMP object or the GUI helpers. Closing asks the user to confirm unless bUnloadBecauseDongle is
' True.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Friend Class frmMain
	Inherits System.Windows.Forms.Form

	'Default instance
	Private Shared m_vb6FormDefInstance As frmMain
	''' <summary>
	''' True only while the DefInstance getter is constructing a new form.
	''' </summary>
	Private Shared m_InitializingDefInstance As Boolean

	'Variables
    Public MyStatusBar As GUI.GStatusBar
    ''' <summary>
    ''' myForm.Frm is set in Load, and DisplayTitle calls Title through it.
    ''' </summary>
    Private myForm As New GUI.GForm
	''' <summary>
	''' When True, Closing skips the quit confirmation and lets the form close.
	''' </summary>
	Private bUnloadBecauseDongle As Boolean

	'Enumeration
    Private Enum EfrmMain
        EmnuConfig = 1
        EmnuAbout
        EmnuExit
        EmnuHelpSummary
        EmnuDesign
        EmnuMain = 12
        EtttConfig
        EtttBatchList
    End Enum

    Public Sub New()
        MyBase.New()
        ' The first frmMain built, even with a plain New, becomes the default instance, so
        ' DefInstance returns that same form instead of creating a second one.
        If m_vb6FormDefInstance Is Nothing Then
            m_vb6FormDefInstance = Me
        End If
        InitializeComponent()
    End Sub

    Public Shared Property DefInstance() As frmMain
        Get
            ' A missing or disposed instance is replaced. After the form has been closed and
            ' disposed, the next DefInstance access builds a fresh, unloaded form.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmMain()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmMain)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    ''' <summary>
    ''' The fixed menus and tooltips get their text from the message table. The object menus (batch,
    ''' import, line, builder, translation) use the plural object names from GGIMP, so they match
    ''' the names used elsewhere.
    ''' </summary>
    Private Sub loadMessage()
        '***********************************************************************************************************
        'Description : Put messages into menus and buttons captions
        '***********************************************************************************************************
        mnuMain.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIExportDomain.EUIEDfrmMain, EfrmMain.EmnuMain)
        mnuConfig.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIExportDomain.EUIEDfrmMain, EfrmMain.EmnuConfig)
        mnuExit.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIExportDomain.EUIEDfrmMain, EfrmMain.EmnuExit)
        mnuAbout.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIExportDomain.EUIEDfrmMain, EfrmMain.EmnuAbout)
        'mnuHelp
        mnuHelpSummary.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIExportDomain.EUIEDfrmMain, EfrmMain.EmnuHelpSummary)
        mnuDesign.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIExportDomain.EUIEDfrmMain, EfrmMain.EmnuDesign)
        mnuBatch.Text = GGImportGGImportGlobal_definst.GGIMP.GetPluralObjectName(GGImport.GDeclaration.EObjectName.eoBatch)
        mnuImport.Text = GGImportGGImportGlobal_definst.GGIMP.GetPluralObjectName(GGImport.GDeclaration.EObjectName.eoImport)
        mnuLine.Text = GGImportGGImportGlobal_definst.GGIMP.GetPluralObjectName(GGImport.GDeclaration.EObjectName.eoLine)
        mnuBuilder.Text = GGImportGGImportGlobal_definst.GGIMP.GetPluralObjectName(GGImport.GDeclaration.EObjectName.eoBuilder)
        mnuTranslation.Text = GGImportGGImportGlobal_definst.GGIMP.GetPluralObjectName(GGImport.GDeclaration.EObjectName.eoTranslation)
        ToolStripButtonConfig.ToolTipText = GGlobal.MMessage.FindMessage(GDeclaration.EUIExportDomain.EUIEDfrmMain, EfrmMain.EtttConfig)
        ToolStripButtonBatch.ToolTipText = GGlobal.MMessage.FindMessage(GDeclaration.EUIExportDomain.EUIEDfrmMain, EfrmMain.EtttBatchList)
    End Sub

    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        '***********************************************************************************************************
        'Description : Populate the form when it is loaded
        '***********************************************************************************************************

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Icon = GGPLApplication_definst.GetApplicationIcon((GPLApplication.ApplicationEnum.GuiGImport))

        ' This must come before DisplayTitle, which writes the title through myForm.
        myForm.Frm = Me
        MyStatusBar = New GUI.GStatusBar(StatusBar1)

        ' Admins never get a background picture. For other users an empty PictureName keeps the
        ' default background, and a missing or unreadable file leaves it unchanged because the
        ' exception is swallowed.
        If Not (GGlobal.UI.Cashier.IsAdmin) Then
            If (GGlobal.UI.PictureName <> "") Then
                Try
                    BackgroundImage = System.Drawing.Image.FromFile(GGlobal.UI.PictureName)
                Catch excep As Exception
                    'nothing to do because not so important to crash software
                End Try
            End If
        End If

        'Translate captions
        loadMessage()

        ' This runs after loadMessage, with the cursor still set to wait until the title is
        ' written.
        DisplayTitle()

        'Mouse pointer back to default
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Public so other code can refresh the title, for example after the company or user changes.
    ''' Admins are shown by their code, other users by surname and name joined with one space.
    ''' </summary>
    Public Sub DisplayTitle()

        'If admin no need to display the cashier id
        If (GGlobal.UI.Cashier.IsAdmin) Then
            myForm.Title(GPLApplication.ApplicationEnum.GuiGImport, GGlobal.UI.Company.Name.Value, GGlobal.UI.Cashier.Code.Value, "")
        Else
            myForm.Title(GPLApplication.ApplicationEnum.GuiGImport, GGlobal.UI.Company.Name.Value, GGlobal.UI.Cashier.Surname.Value & " " & GGlobal.UI.Cashier.Name.Value, "")
        End If

    End Sub

    Private Sub frmMain_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        '***********************************************************************************************************
        'Description : Before closing the application
        '***********************************************************************************************************

        Dim Cancel As Short = eventArgs.Cancel

        ' Cancel starts from the incoming eventArgs.Cancel, and with the flag set it is passed
        ' back unchanged. Otherwise a No answer gives True, stored in the Short as -1, which
        ' converts back to True and keeps the form open. Yes gives 0, which becomes False.
        If (bUnloadBecauseDongle) Then
        Else
            'Display yes and No Button
            Cancel = (GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.Quitter) = MsgBoxResult.No)
        End If
        eventArgs.Cancel = Cancel
    End Sub

    ''' <summary>
    ''' Drops the helper references once the form has closed, so they are not kept alive by a form
    ''' held through DefInstance.
    ''' </summary>
    Private Sub frmMain_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed

        'Close the application
        myForm = Nothing
        MyStatusBar = Nothing
    End Sub

    ''' <summary>
    ''' Every Popup handler forwards to its Click handler, so the menu item runs the same action
    ''' whether it is clicked or its popup opens.
    ''' </summary>
    Public Sub mnuAbout_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Popup
        mnuAbout_Click(eventSender, eventArgs)
    End Sub

    ''' <summary>
    ''' The About box is shown for the import application's enum value, the same one used for the
    ''' icon and title.
    ''' </summary>
    Public Sub mnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Click
        'Description : show information about IXNOREL
        GUIGUIGlobal_definst.GU.ShowAbout((GPLApplication.ApplicationEnum.GuiGImport))
    End Sub

    Public Sub mnuConfig_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuConfig.Popup
        mnuConfig_Click(eventSender, eventArgs)
    End Sub

    ''' <summary>
    ''' Using disposes the dialog as soon as the modal ShowDialog returns, whatever the result.
    ''' </summary>
    Public Sub mnuConfig_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuConfig.Click
        'Show the configuration dialog box
        Using c As New frmConfig()

            c.ShowDialog()
        End Using
    End Sub

    Public Sub mnuExit_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExit.Popup
        mnuExit_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExit.Click
        'Close the form
        Me.Close()
    End Sub

    Public Sub mnuHelpSummary_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpSummary.Popup
        mnuHelpSummary_Click(eventSender, eventArgs)
    End Sub

    ''' <summary>
    ''' The window handle is passed so the help display is tied to this form.
    ''' </summary>
    Public Sub mnuHelpSummary_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpSummary.Click
        'Show the help of the application
        GGlobal.MHelp.Display(Handle.ToInt32)
    End Sub

    Public Sub mnuLine_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuLine.Popup
        mnuLine_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuLine_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuLine.Click
        'Line
        GGImportGGImportGlobal_definst.GGIMP.ShowLineList()
    End Sub

    Public Sub mnuImport_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImport.Popup
        mnuImport_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuImport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImport.Click
        'Import
        GGImportGGImportGlobal_definst.GGIMP.ShowImportList()
    End Sub

    Public Sub mnuBatch_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuBatch.Popup
        mnuBatch_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuBatch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuBatch.Click
        'Batch
        GGImportGGImportGlobal_definst.GGIMP.ShowBatchList()
    End Sub

    Public Sub mnuTranslation_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTranslation.Popup
        mnuTranslation_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuTranslation_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTranslation.Click
        'Translation
        GGImportGGImportGlobal_definst.GGIMP.ShowTranslationList()
    End Sub

    Public Sub mnuBuilder_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuBuilder.Popup
        mnuBuilder_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuBuilder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuBuilder.Click
        'Builder
        GGImportGGImportGlobal_definst.GGIMP.ShowBuilderList()
    End Sub

    ''' <summary>
    ''' Toolbar buttons reuse the menu Click handlers and pass the menu item as the sender, so the
    ''' button and the menu behave the same.
    ''' </summary>
    Private Sub ToolStripButtonBatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonBatch.Click
        mnuBatch_Click(mnuBatch, New System.EventArgs())
    End Sub

    Private Sub ToolStripButtonConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonConfig.Click
        mnuConfig_Click(mnuConfig, New System.EventArgs())
    End Sub
End Class
