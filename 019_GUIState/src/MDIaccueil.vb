' Main MDI window of the application. On load it fetches its title and menu captions from
' MMessage, keyed by the EUIDDAccueil domain and each ELabel index. Each menu item opens one child
' form through that form's DefInstance property, which shows the existing instance or builds a new
' one. Both the Quitter item and closing this window end the whole process.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class MDIaccueil
#Region "Upgrade Support "
    Private Shared m_vb6FormDefInstance As MDIaccueil
    Private Shared m_InitializingDefInstance As Boolean
    ''' <summary>
    ''' Returns the single shared form. A new one is built when none exists or the previous one was
    ''' disposed, for example after the user closed it.
    ''' </summary>
    Public Shared Property DefInstance() As MDIaccueil
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New MDIaccueil
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As MDIaccueil)
            m_vb6FormDefInstance = Value
        End Set
    End Property
#End Region

    Public Sub New()
        ' The first form ever constructed becomes the default instance, whether it was built here
        ' or through DefInstance.
        If m_vb6FormDefInstance Is Nothing Then m_vb6FormDefInstance = Me
        InitializeComponent()
    End Sub

    '-------------------------------------------------------------------------------
    '
    '-------------------------------------------------------------------------------
    Private Enum ELabel
        ETitle = 0
        EmnuRep = 1
        EmnuAssOrg = 2
        EmnuAssCaiss = 3
        EmnuTarif = 4
        EmnuTarOrg = 5
        EmnuTarTitre = 6
        EmnuQuitter = 7

    End Enum

    Private Title As String

    ''' <summary>
    ''' LoadMessage must run first, because it is what fills Title.
    ''' </summary>
    Private Sub MDIaccueil_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadMessage()
        Me.Text = Title

    End Sub

    '-------------------------------------------------------------------------------
    '
    '-------------------------------------------------------------------------------
    Private Sub LoadMessage()
        ' Each caption comes from the pair (domain 1, label index). For example, the Quitter
        ' caption uses (1, 7).
        Title = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDAccueil, ELabel.ETitle)
        MNU_Repartition.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDAccueil, ELabel.EmnuRep)
        MNU_AssOrg.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDAccueil, ELabel.EmnuAssOrg)
        MNU_Tarif.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDAccueil, ELabel.EmnuTarif)
        MNU_TarOrg.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDAccueil, ELabel.EmnuTarOrg)
        MNU_Quitter.Text = MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDAccueil, ELabel.EmnuQuitter)

    End Sub

    ''' <summary>
    ''' Popup only forwards to Click, so opening the item as a submenu shows the same form as
    ''' clicking it.
    ''' </summary>
    Public Sub MNU_AssOrg_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNU_AssOrg.Popup
        MNU_AssOrg_Click(eventSender, eventArgs)
    End Sub
    Public Sub MNU_AssOrg_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNU_AssOrg.Click
        ' Showing an open form again only brings that same instance forward, so no duplicates are
        ' created.
        FrmRepOrganismes.DefInstance.Show()
    End Sub

    Public Sub MNU_JournalCA_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNU_JournalCA.Popup
        MNU_JournalCA_Click(eventSender, eventArgs)
    End Sub
    Public Sub MNU_JournalCA_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNU_JournalCA.Click
        FrmJournal.DefInstance.Show()
    End Sub

    Public Sub MNU_JournalJA_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNU_JournalJA.Popup
        MNU_JournalJA_Click(eventSender, eventArgs)
    End Sub
    Public Sub MNU_JournalJA_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNU_JournalJA.Click
        FrmJournalJournees.DefInstance.Show()
    End Sub

    Public Sub MNU_Quitter_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNU_Quitter.Popup
        MNU_Quitter_Click(eventSender, eventArgs)
    End Sub
    ''' <summary>
    ''' End stops the process at once, without closing the child forms one by one.
    ''' </summary>
    Public Sub MNU_Quitter_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNU_Quitter.Click
        End
    End Sub

    Public Sub MNU_Tar_Jour_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNU_Tar_Jour.Popup
        MNU_Tar_Jour_Click(eventSender, eventArgs)
    End Sub
    Public Sub MNU_Tar_Jour_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNU_Tar_Jour.Click
        FrmTarJours.DefInstance.Show()

    End Sub

    Public Sub MNU_TarOrg_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNU_TarOrg.Popup
        MNU_TarOrg_Click(eventSender, eventArgs)
    End Sub
    Public Sub MNU_TarOrg_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNU_TarOrg.Click
        FrmTarifsOrg.DefInstance.Show()
    End Sub

    ''' <summary>
    ''' Closing the MDI parent ends the application the same way Quitter does.
    ''' </summary>
    Private Sub MDIaccueil_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        End
    End Sub
End Class
