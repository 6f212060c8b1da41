' Shows a delete-invoice dialog in one of two modes: a confirmation question, or an information
' notice listing invoice codes. Init sets the mode before the form loads, because the Load handler
' reads it to pick the captions. The caller reads rep and AutoPack after the form closes.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6.Support
Friend Class frmDeleteInvoice
	Inherits System.Windows.Forms.Form

    'id - message
    Private Enum EfrmDeleteInvoice
        ETitle = 0
        EQuestionMsg = 1
        EInformationMsg = 2
    End Enum

    Public rep As MsgBoxResult
    Public AutoPack As Boolean
    Private ModeQuestion As Boolean

    Public Sub Init(ByRef ICodesList As GBasic.GCollectionString)
        ' A Nothing list selects question mode. Any list, even an empty one, selects information
        ' mode.
        ModeQuestion = (ICodesList Is Nothing)
        If Not ModeQuestion Then
            list.Items.Clear()
            Dim i As Short
            ' Items are read by index from 1 through Count.
            For i = 1 To ICodesList.Count
                list.Items.Add(ICodesList.Item(i))
            Next i
        End If
        Resize_Renamed()
    End Sub

    Private Sub LoadMessage()
        Text = GGlobal.MMessage.FindMessage(54, EfrmDeleteInvoice.ETitle) 'delete invoice
        ' The OK button is captioned OK in question mode and Close in information mode.
        cmdOK.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(CType(IIf(ModeQuestion, GUI.GDeclaration.EGGUIDglobalMessages.EOK, GUI.GDeclaration.EGGUIDglobalMessages.EClose), GUI.GDeclaration.EGGUIDglobalMessages))
        cmdCancel.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)
        txtMessage.Text = GGlobal.MMessage.FindMessage(54, CInt(IIf(ModeQuestion, EfrmDeleteInvoice.EQuestionMsg, EfrmDeleteInvoice.EInformationMsg)))
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Close()
    End Sub

    Private Sub frmDeleteInvoice_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' These defaults stay in place when the user cancels or closes the window, so only OK
        ' yields Yes.
        rep = MsgBoxResult.No
        AutoPack = False
        LoadMessage()
        ' The size at load becomes the minimum, so the user cannot shrink the form below this
        ' layout.
        Me.MinimumSize = Me.Size
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        rep = MsgBoxResult.Yes
        AutoPack = (chkAutoPackInvoices.CheckState = System.Windows.Forms.CheckState.Checked)

        Close()
    End Sub

	Private Sub Resize_Renamed()
		list.Visible = Not ModeQuestion
		chkAutoPackInvoices.Visible = ModeQuestion
		cmdCancel.Visible = ModeQuestion
        picQuestion.Visible = ModeQuestion
		picInformation.Visible = Not ModeQuestion
		If ModeQuestion Then
			' Layout values are in twips and are converted to pixels; both buttons share the same
			' top.
			Me.Height = CInt(VB6.TwipsToPixelsY(2460))
			cmdOK.Top = CInt(VB6.TwipsToPixelsY(1470))
			cmdCancel.Top = CInt(VB6.TwipsToPixelsY(1470))
		Else
			' Centres OK horizontally; for example, a 300-pixel-wide form with an 80-pixel button
			' gives Left 110.
			cmdOK.Left = CInt((Me.Width / 2) - cmdOK.Width / 2)
		End If
	End Sub
End Class
