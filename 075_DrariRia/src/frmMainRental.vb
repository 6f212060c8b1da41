' A menu form for choosing a new rental, an additional rental, a return by badge or a return
' without badge. Each choice moves this form off screen, opens the matching dialog modally, and
' closes this form once that dialog returns. The rental, additional and return choices also set
' the shared RFunction on GGlobal.GRentI. The two badge choices first call DecodeRental on
' BadgeRentals and stop if it returns False, while the rental choice requires a client and calls
' the client picker when none is set. Captions are loaded from message group 2 when the form
' loads.
Option Strict Off
Option Explicit On

Imports GBasic.GException
Imports GBasic.GDate
Imports GBasic.GBString
Friend Class frmMainRental
	Inherits System.Windows.Forms.Form
	
	'---------------------------------------------------------------------------------------
	' Method : HideMe
	' Date	 : 04/17/02
	' Purpose: hide me
	'---------------------------------------------------------------------------------------
	'
	Private Sub HideMe()
        ' Shifting Top up by 5000 pushes the form off screen while it stays open under the modal
        ' dialog that follows (for example, a Top of 100 becomes -4900), and the sale form is then
        ' refreshed.
        Top = Top - 5000
		GGlobal.GRentI.frmMainSale.Refresh()
	End Sub
	
	'---------------------------------------------------------------------------------------
	' Method : LoadMessage
	' Date	 : 04/22/02
	' Purpose: Load message
	'---------------------------------------------------------------------------------------
	'
	Private Enum EfrmMainRental
		''' <summary>
		''' These values are indices into message group 2. The members after ETitle count up from 0,
		''' so EcmdRental is 1 and EcmdReturnWithoutBadge is 4, and reordering them would shift
		''' which caption each button gets.
		''' </summary>
		ETitle = 0
		EcmdRental
		EcmdAdditionnal
		EcmdReturn
		EcmdReturnWithoutBadge
	End Enum
	
	Private Sub LoadMessage()
		With GGlobal.MMessage
			Text = .FindMessage(2, EfrmMainRental.ETitle)
			cmdRental.Text = .FindMessage(2, EfrmMainRental.EcmdRental)
			cmdAdditionnal.Text = .FindMessage(2, EfrmMainRental.EcmdAdditionnal)
			cmdReturn.Text = .FindMessage(2, EfrmMainRental.EcmdReturn)
			cmdReturnWithoutBadge.Text = .FindMessage(2, EfrmMainRental.EcmdReturnWithoutBadge)
		End With
	End Sub
	
	'---------------------------------------------------------------------------------------
	' Method : cmdAdditionnal_Click
	' Date	 : 04/15/02
	' Purpose: cmdAdditionnal click
	'---------------------------------------------------------------------------------------
	'
    Private Sub cmdAdditionnal_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdditionnal.Click
		Dim Badge As GBasic.GBString

        Badge = New GBasic.GBString

        Me.Cursor = Windows.Forms.Cursors.WaitCursor
        With GGlobal.GRentI
            ' DecodeRental fills Badge from BadgeRentals. If it returns False, only the cursor is
            ' reset and this form stays visible and open.
            If .DecodeRental(.BadgeRentals, Badge) Then
                GGlobal.GRentI.RFunction = GDeclaration.ERentalFunction.ERFAdditionnal
                Me.HideMe()
                Dim frmRentalDEV As New frmRental
                frmRentalDEV.GAdditional = True
                frmRentalDEV.ShowDialog()

                ' This line runs only after the additional rental dialog has been dismissed.
                Me.Close()
            End If
        End With
        Me.Cursor = Windows.Forms.Cursors.Default
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	
	'---------------------------------------------------------------------------------------
	' Method : cmdRental_Click
	' Date	 : 10/04/01
	' Purpose: Rent car
	'---------------------------------------------------------------------------------------
	'
    Private Sub cmdRental_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRental.Click
		Dim badge As New GBasic.GBString

        ' The badge here carries the cashdesk model code rather than a decoded badge, and it is
        ' passed to ShowClient.
        badge.Value = GGlobal.GRentI.CashdeskModelCode.Value
        GGlobal.GRentI.RFunction = GDeclaration.ERentalFunction.ERFRental
        Me.Cursor = Windows.Forms.Cursors.WaitCursor
        Me.HideMe()
        ' The client picker is called only when no client is already selected. An existing client
        ' is reused without prompting.
        If UpgradeSupport.GGCLientGGCGlobal_definst.GGC.Client Is Nothing Then
            Call UpgradeSupport.GWGClientGWGCGlobal_definst.GWGC.ShowClient(Nothing, GGlobal.GRentI.CompanyCode, _
                                                      True, False, _
                                                      False, False, False, True, _
                                                      badge, 2, _
                                                      Nothing, "", True, 0, Nothing)
                GGlobal.GRentI.frmMainSale.Refresh()
            End If


        ' Client is checked again because the picker may leave it Nothing, and in that case no
        ' rental dialog is opened.
        If Not UpgradeSupport.GGCLientGGCGlobal_definst.GGC.Client Is Nothing Then
            Dim frmRentalDEV As New frmRental
            frmRentalDEV.GAdditional = False
            frmRentalDEV.ShowDialog()

            'give back for another rental in the same context (not between 2 clients (front - back))
            GGlobal.GRentI.Location = True
        End If
        Me.Cursor = Windows.Forms.Cursors.Default
        ' The form closes whether or not a client was obtained, so a cancelled client choice also
        ' ends this menu.
        Me.Close()

	End Sub
	
	'---------------------------------------------------------------------------------------
	' Method : cmdReturn_Click
	' Date	 : 04/15/02
	' Purpose: cmdReturn click
	'---------------------------------------------------------------------------------------
	'
    Private Sub cmdReturn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReturn.Click
		Dim Badge As GBasic.GBString

        Badge = New GBasic.GBString
        Me.Cursor = Windows.Forms.Cursors.WaitCursor

        With GGlobal.GRentI

            If .DecodeRental(.BadgeRentals, Badge) Then
                GGlobal.GRentI.RFunction = GDeclaration.ERentalFunction.ERFReturn
                Me.HideMe()
                Dim frmReturnDEV As New frmReturn
                frmReturnDEV.frmMain = GGlobal.GRentI.frmMainSale
                ' The return form receives the badge that DecodeRental produced above.
                frmReturnDEV.BadgeNumber = Badge
                frmReturnDEV.ShowDialog()
                ' ShowDialog leaves the return form undisposed, so it is disposed here before this
                ' menu closes.
                frmReturnDEV.Dispose()
                Me.Close()
            End If
        End With
        Me.Cursor = Windows.Forms.Cursors.Default
	End Sub
	
	'---------------------------------------------------------------------------------------
	' Method : cmdReturnWithoutBadge_Click
	' Date	 : 05.14.02
	' Purpose: CmdReturnWithoutBadge
	'---------------------------------------------------------------------------------------
	'
    Private Sub cmdReturnWithoutBadge_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReturnWithoutBadge.Click
        ' This path decodes no badge and leaves RFunction unchanged, so it keeps whatever value it
        ' held before.
        Me.HideMe()

        Dim DevReturnWithoutBadge As New frmReturnWithoutBadge
        DevReturnWithoutBadge.frmMain = GGlobal.GRentI.frmMainSale
        DevReturnWithoutBadge.ShowDialog()

        Me.Close()
    End Sub

    Private Sub frmMainRental_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The button captions are replaced by the message texts on each load.
        Me.LoadMessage()

    End Sub
End Class
