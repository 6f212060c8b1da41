' Form that reads and programs a dongle through GB.Dongle, with on-screen text looked up in
' MMessage. Reading first clears the display, then fetches the dongle ID and then the company code
' and sale flag; any failed call jumps to one error display that reads GB.Error. Programming sends
' the typed company code and the with-sale option. The program button is visible only in admin
' mode and enabled only while a company code is present.
Option Strict Off
Option Explicit On

Friend Class frmDongle
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Each value is the message number passed with EDomMain to MMessage.FindMessage, so
    ''' renumbering changes which text a control shows.
    ''' </summary>
    Private Enum ELabel
        ETitle = 0
        ElblLDongleId
        ElblCompanyCode
        EoptWithSale     ' option situé à un local de vente
        EoptNoSale       ' option situé à un local sans connexion à une caisse
        EcmdReadDongle   ' Bouton de lecture du dongle
        EcmdProgramDongle ' Bouton de programmation du dongle
        EProgOK         ' Message de validation de l'opération
    End Enum

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub cmdProgramDongle_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProgramDongle.Click
        Dim DOk As Boolean
        Dim NCompany As Short
        Dim [Error] As New GUI.GErrorMessage
        'UPGRADE_INFO (#0532): Cannot find an equivalent to the Val() function, which returns only the numbers in the text. See 'ValNumbers'. Click for more: 'ms-help://MS.MSDNQTR.v90.en/dv_commoner/local/redirect.htm?keyword="687DAFDD-04FD-48FA-8533-BC2F46E61AEB"'
		NCompany = CShort(Val(Me.txtCompanyCode.Text))
		' NCompany comes from Val of the digit-only text, so "0042" gives 42; CShort raises an
		' overflow for codes above 32767, such as 40000.
		DOk = GBasicGBGlobal_definst.GB.Dongle.ProgramDongle(NCompany, Me.optWithSale.Checked)
		If DOk Then
            MsgBox(MMessage.FindMessage(EDomain.EDomMain, ELabel.EProgOK))
        Else
            ' The failure reason is not returned by ProgramDongle; it is read from GB.Error.
            GUI.GErrorMessage.Display(GBasicGBGlobal_definst.GB.Error, True, "")
        End If
    End Sub

    Private Sub cmdReadDongle_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReadDongle.Click
        Dim ID As Double
        Dim NCompany As Short
        Dim BWithSale As Boolean
        Dim [Error] As New GUI.GErrorMessage

        ' Nettoyage de l'affichage
		Me.lblDongleID.Text = ""
		' Fields are cleared first so that a failed read leaves no values from an earlier read on
		' screen.
		Me.txtCompanyCode.Text = ""
		Me.optNoSale.Checked = False
		Me.optWithSale.Checked = False

        ' Lecture du dongle
        If Not GBasicGBGlobal_definst.GB.Dongle.GetDongleId(ID) Then
            GoTo Display_Error
        End If
		Me.lblDongleID.Text = CStr(ID)

        ' Runs only after the ID read succeeded, so a shown company code always comes with a shown
        ' ID.
        If Not GBasicGBGlobal_definst.GB.Dongle.ReadDongle(NCompany, BWithSale) Then
            GoTo Display_Error
        End If
		Me.txtCompanyCode.Text = CStr(NCompany)
        ' Exactly one option ends up checked, matching the flag read from the dongle.
        If BWithSale Then
			Me.optWithSale.Checked = True
        Else
			Me.optNoSale.Checked = True
        End If
        Exit Sub

' Shared failure path for both dongle calls; GB.Error holds the reason.
Display_Error:

        GUI.GErrorMessage.Display(GBasicGBGlobal_definst.GB.Error, True, "")

    End Sub

    Private Sub frmDongle_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Call LoadMessage()
		' Starts with one option selected, so programming always sends a deliberate choice.
		Me.optWithSale.Checked = True

        ' Gestion des droits d'accès
        If bModeAdmin Then
			Me.cmdProgramDongle.Visible = True
        Else
			Me.cmdProgramDongle.Visible = False
        End If

        ' The code box is empty at load, so this leaves the program button disabled.
        Call UpdateContext()
    End Sub

    Private Sub LoadMessage()
        Me.Text = MMessage.FindMessage(EDomain.EDomMain, ELabel.ETitle)
        Me.lblLDongleId.Text = MMessage.FindMessage(EDomain.EDomMain, ELabel.ElblLDongleId)
        Me.lblCompanyCode.Text = MMessage.FindMessage(EDomain.EDomMain, ELabel.ElblCompanyCode)
        Me.optWithSale.Text = MMessage.FindMessage(EDomain.EDomMain, ELabel.EoptWithSale)
        Me.optNoSale.Text = MMessage.FindMessage(EDomain.EDomMain, ELabel.EoptNoSale)
        Me.cmdReadDongle.Text = MMessage.FindMessage(EDomain.EDomMain, ELabel.EcmdReadDongle)
        Me.cmdProgramDongle.Text = MMessage.FindMessage(EDomain.EDomMain, ELabel.EcmdProgramDongle)
		' The Close caption comes from the shared GUI translator, not from this form's message
		' base.
		Me.cmdClose.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EClose)
    End Sub

	Private Sub optNoSale_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optNoSale.CheckedChanged
        ' Each option clears the other when it becomes checked, so at most one is selected.
        If eventSender.Checked Then
			Me.optWithSale.Checked = False
        End If
    End Sub

	Private Sub optWithSale_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optWithSale.CheckedChanged
        If eventSender.Checked Then
			Me.optNoSale.Checked = False
        End If
    End Sub

	Private Sub txtCompanyCode_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCompanyCode.TextChanged
		Call UpdateContext()
	End Sub

	Private Sub txtCompanyCode_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtCompanyCode.KeyPress
		' Only Backspace, Enter and the digits 0-9 (codes 48 to 57) get through; any other key is
		' marked handled and dropped.
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Select Case KeyAscii
			Case System.Windows.Forms.Keys.Back, System.Windows.Forms.Keys.Return
			Case 48 To 57
			Case Else
				KeyAscii = 0
		End Select
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	Private Sub UpdateContext()
		' Runs on load and on each text change, so an empty code disables the program button.
		Me.cmdProgramDongle.Enabled = Me.txtCompanyCode.Text <> ""
	End Sub
End Class
