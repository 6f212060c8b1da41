' The export program's main window, shown once the login has set the shared export library's
' company and cashier. Load reads that cashier and company through GGEXP, so both must be set
' before the window loads. Load also picks the icon, makes the status bar, sets the background
' picture and fills every menu and toolbar text. The menu and toolbar handlers then hand the work
' to the export library (batch and export lists), to frmConfig, to the help or to the about box.
Option Strict Off
Option Explicit On

Imports GUIGExport.GDeclaration

''' <summary>
''' The export program's main window: the batches and the exports of the connected company (the
''' export library's list windows, inside it), the configuration, help and about.
''' </summary>
Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The first frmMain built, or the one DefInstance last made or was given; DefInstance replaces
    ''' it once it is disposed.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As frmMain

    Private myForm As New GUI.GForm
    Public MyStatusBar As GUI.GStatusBar

    ''' <summary>The texts of the window (message domain EUIEDfrmMain).</summary>
    Private Enum EfrmMain
        EmnuMain = 1
        EmnuConfig = 2
        EmnuExit = 3
        EmnuDesign = 4
        EmnuHelpSummary = 5
        EmnuAbout = 6
        EtttConfig = 7
        EtttBatchList = 8
    End Enum

    Public Sub New()
        MyBase.New()
        ' Only an instance built while none is held registers itself, so a second New frmMain()
        ' does not take DefInstance from a living first one.
        If m_vb6FormDefInstance Is Nothing Then m_vb6FormDefInstance = Me
        InitializeComponent()
    End Sub

    ''' <summary>The window of the program, made again when it was closed.</summary>
    Public Shared Property DefInstance() As frmMain
        Get
            ' A closed form is disposed and cannot be shown again. Its constructor does not
            ' register it because the field is not Nothing, so the next line stores the new
            ' window.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_vb6FormDefInstance = New frmMain()
            End If
            Return m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmMain)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    ''' <summary>
    ''' Read anew on each use from the library's shared instance, so the window always works on the
    ''' company and cashier the login set there.
    ''' </summary>
    Private ReadOnly Property GGEXP() As GGExport.GGGExport
        Get
            Return UpgradeSupport.GGExportGGExportGlobal_definst.GGEXP
        End Get
    End Property

    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Icon = UpgradeSupport.GGPLApplication_definst.GetApplicationIcon(GPLApplication.ApplicationEnum.GuiGExport)
        myForm.Frm = Me
        MyStatusBar = New GUI.GStatusBar(StatusBar1)

        ' Cashiers who are not administrators see the configured picture behind the windows.
        If Not GGEXP.Cashier.IsAdmin AndAlso GGlobal.UI.PictureName <> "" Then
            ' FromFile throws on a missing or non-image file; the window then keeps its plain
            ' background.
            Try
                BackgroundImage = System.Drawing.Image.FromFile(GGlobal.UI.PictureName)
            Catch excep As Exception
            End Try
        End If

        mnuMain.Text = Caption(EfrmMain.EmnuMain)
        mnuConfig.Text = Caption(EfrmMain.EmnuConfig)
        mnuExit.Text = Caption(EfrmMain.EmnuExit)
        mnuDesign.Text = Caption(EfrmMain.EmnuDesign)
        mnuHelpSummary.Text = Caption(EfrmMain.EmnuHelpSummary)
        mnuAbout.Text = Caption(EfrmMain.EmnuAbout)
        mnuBatch.Text = GGEXP.GetPluralObjectName(GGExport.GDeclaration.EObjectName.eoBatch)
        mnuExport.Text = GGEXP.GetPluralObjectName(GGExport.GDeclaration.EObjectName.eoExport)
        ToolStripButtonConfig.ToolTipText = Caption(EfrmMain.EtttConfig)
        ' The toolbar button shows the menu text without its access-key marker, e.g.
        ' "&Configuration" becomes "Configuration".
        ToolStripButtonConfig.Text = mnuConfig.Text.Replace("&", "")
        ToolStripButtonBatch.ToolTipText = Caption(EfrmMain.EtttBatchList)
        ToolStripButtonBatch.Text = mnuBatch.Text

        ' The title is built from the application, the company name and the cashier code of GGEXP.
        myForm.Title(GPLApplication.ApplicationEnum.GuiGExport, GGEXP.Company.Name.Value, GGEXP.Cashier.Code.Value, "")
    End Sub

    ''' <summary>
    ''' The enum's number is the message number inside domain EUIEDfrmMain, so EfrmMain values 1 to
    ''' 8 must match the messages stored there.
    ''' </summary>
    Private Function Caption(ByVal Id As EfrmMain) As String
        Return GGlobal.MMessage.FindMessage(EUIExportDomain.EUIEDfrmMain, Id)
    End Function

    Private Sub mnuConfig_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuConfig.Click, ToolStripButtonConfig.Click
        ' Modal over the main window and disposed on return. A picture changed there is only
        ' applied when a new main window runs Load.
        Using c As New frmConfig()
            c.ShowDialog(Me)
        End Using
    End Sub

    Private Sub mnuExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Sub mnuBatch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuBatch.Click, ToolStripButtonBatch.Click
        GGEXP.ShowBatchList()
    End Sub

    Private Sub mnuExport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExport.Click
        GGEXP.ShowExportList()
    End Sub

    Private Sub mnuHelpSummary_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpSummary.Click
        ' Help is opened with this window's handle as its owner.
        GGlobal.MHelp.Display(Handle.ToInt32)
    End Sub

    Private Sub mnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Click
        UpgradeSupport.GUIGUIGlobal_definst.GU.ShowAbout(GPLApplication.ApplicationEnum.GuiGExport)
    End Sub
End Class
