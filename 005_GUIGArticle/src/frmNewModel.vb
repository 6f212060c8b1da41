''' <summary>
''' Collects a code and label for a new model, using the RModel and default strings the caller sets
''' before showing it. On Load, captions come from the message table and the trimmed defaults fill
''' the masked boxes. Each edit enables OK only when both trimmed boxes are non-empty. OK writes the
''' trimmed text into RModel and the defaults, but keeps the form open with focus on the code box
''' while RModel.Find matches its company code, type and code. Cancel blanks the model's code and
''' label before closing.
''' </summary>
Friend Class frmNewModel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Members are cast to Integer as message numbers, so their order matters: ETitle is 0,
    ''' ElblLabel is 5.
    ''' </summary>
    Private Enum EfrmNewModel
        ETitle
        EfraId
        EcmdCancel
        EcmdOK
        ElblCode
        ElblLabel
    End Enum

    ''' <summary>
    ''' Set by the constructor only while still empty, and only when initializing or when this form
    ''' declares the assembly entry point.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As frmNewModel
    Private Shared m_InitializingDefInstance As Boolean

    Public RModel As GGArticle.GRModel
    Public RDefaultCode, RDefaultLabel As String

    Public Sub New()
        MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    ' For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        InitializeComponent()
    End Sub

    Private Sub LoadMessage()
        ' +++ Start +++
        Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmNewModel, CInt(EfrmNewModel.ETitle)) & "..."
        fraId.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmNewModel, CInt(EfrmNewModel.EfraId))
        cmdCancel.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmNewModel, CInt(EfrmNewModel.EcmdCancel))
        cmdOK.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmNewModel, CInt(EfrmNewModel.EcmdOK))
        lblCode.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmNewModel, CInt(EfrmNewModel.ElblCode))
        lblLabel.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmNewModel, CInt(EfrmNewModel.ElblLabel))

        mskCode.Text = Trim(RDefaultCode)
        mskLabel.Text = Trim(RDefaultLabel)
        ' +++ End +++

    End Sub

    Private Sub frmNewModel_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadMessage()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' An empty code and label are what the model holds after cancelling.
        RModel.Code.Value = ""
        RModel.Label.Value = ""
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        RModel.Code.Value = Trim(mskCode.Text)
        RModel.Label.Value = Trim(mskLabel.Text)

        ' Defaults are saved before the duplicate check, so a rejected code is still kept.
        RDefaultCode = Trim(mskCode.Text)
        RDefaultLabel = Trim(mskLabel.Text)

        ' Existing Model 
        ' +++ Start +++
        With RModel
            ' RModel's code and label are already overwritten when this match keeps the form open.
            If .Find(.CompanyCode, .RType, .Code) Then
                mskCode.Focus()
                Exit Sub
            End If
        End With
        ' +++ End +++

        Me.Close()
    End Sub

    Private Sub UpdateContext()
        ' +++ Start +++
        Dim Valid As Boolean = True

        ' VB And does not short-circuit, so IsFieldValid runs for both fields even when the first
        ' fails.
        Valid = Valid And GUIGUIGlobal_definst.GU.IsFieldValid(Trim(mskCode.Text) <> "", lblCode)
        Valid = Valid And GUIGUIGlobal_definst.GU.IsFieldValid(Trim(mskLabel.Text) <> "", lblLabel)

        cmdOK.Enabled = Valid
        ' +++ End +++

    End Sub

    Private Sub mskLabel_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskLabel.Change
        UpdateContext()
    End Sub

    Private Sub mskCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskCode.Change
        UpdateContext()
    End Sub

End Class
