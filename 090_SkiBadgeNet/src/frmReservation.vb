''' <summary>
''' Modal dialog that looks up a reservation by DTA or webshop number through Aut.GetReservations
''' and reports whether the caller should produce it. Produce can only be pressed after a lookup has
''' returned eRESERVATION_OK.
''' </summary>
Public Class frmReservation
    Public Enum ReservationAction
        Cancel
        OK
    End Enum
    ''' <summary>
    ''' Starts as Cancel, so closing the window any way other than Produce reports Cancel.
    ''' </summary>
    Private action As ReservationAction = ReservationAction.Cancel

    Private Sub Display(ByVal msg As String)
        Me.txtDisplay.AppendText(msg + vbCrLf)
    End Sub
    Private Sub Display(ByVal format As String, ByVal ParamArray params() As Object)
        Display(String.Format(format, params))
    End Sub
    Private Sub ClearDisplay()
        Me.txtDisplay.ResetText()
    End Sub
    Public Shared Function ShowReservation() As ReservationAction
        Using frm As New frmReservation()
            frm.ShowDialog()
            ' The action is read before Using disposes the form.
            Return frm.action
        End Using
    End Function

    Private Sub frmReservation_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.cmdProduce.Enabled = False
        Dim cfg As New GAutomat.GConfigAutomat()
        ' The CRM reconnect button is shown when the configuration cannot be read or dynamic
        ' pricing is off.
        Me.cmdReconnectCRM.Visible = (Not Aut.GetConfig(cfg)) OrElse (Not cfg.DynamicPricingMode)
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.action = ReservationAction.Cancel
        Me.Close()
    End Sub

    Private Sub cmdGetReservation_Click(sender As Object, e As EventArgs) Handles cmdGetReservation.Click
        Dim ReservationNumberType As GAutomat.GDeclaration.EReservationNumberType
        If (optDTAReservationNumber.Checked) Then
            ReservationNumberType = GAutomat.GDeclaration.EReservationNumberType.eRESERVATION_NUMBER_DTA
        Else
            ReservationNumberType = GAutomat.GDeclaration.EReservationNumberType.eRESERVATION_NUMBER_WEBSHOP
        End If
        Me.Cursor = Cursors.WaitCursor
        ' The confirmation number is trimmed before the lookup, and the wait cursor is shown
        ' during the call.
        Dim st As GAutomat.GDeclaration.GetReservationsStatus = Aut.GetReservations(ReservationNumberType, Me.txtConfirmationNumber.Text.Trim)
        Me.Cursor = Cursors.Default
        ' Each lookup sets the Produce button again, so a later failed lookup disables it.
        Me.cmdProduce.Enabled = (st = GAutomat.GDeclaration.GetReservationsStatus.eRESERVATION_OK)
        Me.Display("GetReservations:" + st.ToString)
    End Sub

    Private Sub cmdProduce_Click(sender As Object, e As EventArgs) Handles cmdProduce.Click
        Me.action = ReservationAction.OK
        Me.Close()
    End Sub

    Private Sub cmdReconnectCRM_Click(sender As Object, e As EventArgs) Handles cmdReconnectCRM.Click
        Dim b As Boolean = Aut.ReconnectCRM()
        Me.Display("ReconnectCRM: " & b)
    End Sub
End Class
