' Shows the modal progress window opened after export, titled from the shared Action value. Its
' quit button stays disabled from load until the window is activated, which also reports the
' extraction as finished.
Partial Friend Class FrmPrcss
	Inherits System.Windows.Forms.Form
#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As FrmPrcss
	Private Shared m_InitializingDefInstance As Boolean
	Public Sub New()
		MyBase.New()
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
	Public Shared Property DefInstance() As FrmPrcss
		Get
			' A default form that was closed and disposed is rebuilt here, so each ShowDialog call
			' from FrmDeb gets a live window.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New FrmPrcss()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As FrmPrcss)
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region

	Private Sub CmndRet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmndRet.Click
		End
	End Sub

	Private Sub FrmPrcss_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		' Runs on every activation, after the processing in FrmDeb has already returned, so the
		' finished message and the enabled quit button appear as soon as the window is shown.
		LblInfo.Text = "Extraction terminée"
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		CmndRet.Enabled = True
	End Sub

    Private Sub FrmPrcss_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Any value other than "Remi" or "Fact" leaves the designer title unchanged.
        Select Case Action
            Case "Remi"
                Me.Text = "Remise en banque"
            Case "Fact"
                Me.Text = "Extraction des factures"
        End Select

        CmndRet.Enabled = False
    End Sub

End Class
