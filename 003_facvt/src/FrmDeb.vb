' Runs the application's start window: on load it prepares the shared libraries, reads the
' facvt.ini settings and checks the operator code and season, disabling export when a check fails.
' Export then records the action, runs the invoice processing, hides this form and opens FrmPrcss
' as a modal dialog.
Partial Friend Class FrmDeb
	Inherits System.Windows.Forms.Form
#Region "Upgrade Support "
    Private Shared m_vb6FormDefInstance As FrmDeb
    Private Shared m_InitializingDefInstance As Boolean
    <System.STAThread()> _
    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(My.Forms.FrmDeb)
    End Sub
    Public Sub New()
        MyBase.New()
        ' Only the first instance is kept as the default, and only when DefInstance is building it
        ' or when this form's type declares the entry point; any error from that lookup is
        ' swallowed and the instance goes unregistered.
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    Public Shared Property DefInstance() As FrmDeb
        Get
            ' A disposed default form is replaced, so the getter never hands back a closed window.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New FrmDeb()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As FrmDeb)
            m_vb6FormDefInstance = Value
        End Set
    End Property
#End Region

	Private Sub CmdRet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdRet.Click
		End
	End Sub

	''' <summary>
	''' Action must be set before FrmPrcss opens, because its Load handler reads it to choose the
	''' window title.
	''' </summary>
	Private Sub CmdExport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdExport.Click
        Action = "Fact"
        CmdExport.Enabled = False
        traitfact()
        Me.Hide()
        FrmPrcss.DefInstance.ShowDialog()
	End Sub

    Private Sub FrmDeb_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim rep As String

        System.Windows.Forms.Application.EnableVisualStyles()

        GBasicGBGlobal_definst.GB.Init(True)

        rep = GBasicGBGlobal_definst.GB.G7Path & "\specific\interfac\facvt.ini"
        ' Without the settings file the export stays disabled and the later library initialisation
        ' is skipped.
        If Not init(rep) Then
            MsgBox("fichier d'initialisation manquant")
            CmdExport.Enabled = False
            Exit Sub
        End If

        GDataGDGlobal_definst.GD.Init()
        GGCLientGGCGlobal_definst.GGC.Init(False, "")

        If Not NumExploit(CCode.Value) Then
            MsgBox("code exploitant inconnu")
            CmdExport.Enabled = False
            Exit Sub
        End If

        ' Unlike the failures above, a non-current season does not stop loading, so GA and GI are
        ' still initialised with the code.
        If Not GBasicGBGlobal_definst.GB.IsSeasonCurrent Then
            MsgBox("La saison active n'est pas la saison courante")
            CmdExport.Enabled = False
        End If

        GAccountGAGlobal_definst.GA.Init(CCode)
        GInvoicingGIGlobal_definst.GI.Init(CCode)

    End Sub

End Class
