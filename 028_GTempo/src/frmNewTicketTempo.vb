' Dialog that links a chosen ticket to a management model as a new ticket tempo. The caller sets
' ManagementModel and TicketTempo before showing it, because Load reads the model's code and OK
' fills TicketTempo. The combo lists the company's tickets, and each change re-runs UpdateContext,
' which enables OK only for a selected ticket that has no tempo yet for this model. OK saves the
' tempo and makes sure a Barcode row exists, both inside one transaction, then hands the tempo to
' ShowMe and closes.
Option Strict Off
Option Explicit On
Friend Class frmNewTicketTempo
    Inherits System.Windows.Forms.Form
    Public ManagementModel As GManagementModel
    Public TicketTempo As GTicketTempo
    ''' <summary>
    ''' Passed unchanged to TicketTempo.ShowMe after a successful save.
    ''' </summary>
    Public Cashier As New GData.GCashier
    Dim Pass As Boolean
    Dim Family As Boolean
    Dim CardLabel As String
    Private Enum ELabel
        ETitle
        ETitleNew
        ELCancel
        ELOK
        ELFraId
        ELlblModelCode
        ELlblTicketCode
    End Enum

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        Dim SQL As String
        Dim RC As Boolean
        Dim Rs As GBasic.GMDBResultSet
        Dim BarCode As Short
        Dim NRow As Integer
        Dim TicketInitial As Object
        Dim TMoney As Double
        Dim TDelta As Short
        Rs = Nothing
        RC = True

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor


        BarCode = InStr(1, GComboTicket.Text, " ")

        ' The tempo gets the model's company, card type and code. GTicketCodeUsage derives the
        ' ticket code and usage from the company code and the combo text.
        TicketTempo.CompanyCode.Value = ManagementModel.CompanyCode.Value
        TicketTempo.CardType = ManagementModel.CardType
        TicketTempo.ManagementModel_Code.Value = lblModelvalue.Text
        With New GBasic.GTicketCodeUsage(ManagementModel.CompanyCode.Value, GComboTicket.Text)
            TicketTempo.Ticket_Code.Value = .Code
            TicketTempo.Ticket_usage = .Usage
        End With


        ' The tempo row and any Barcode row are written in one transaction. EndTransaction
        ' receives RC, so a failure at any step decides how the transaction ends.
        RC = MDB.BeginTransaction()

        If RC = True Then

            RC = TicketTempo.AddNew(False) 'Add GDB

            SQL = "select Ticket_BarCode as TBC from Barcode "
            ' No equals sign is written here, so VBtoSQLEgal supplies the comparison together with
            ' the value.
            SQL = SQL & " where Ticket_code " & TicketTempo.Ticket_Code.VBtoSQLEgal()
            SQL = SQL & " and Ticket_Usage = " & CStr(TicketTempo.Ticket_usage)

            ' Runs only when AddNew succeeded; NRow then tells whether this code and usage already
            ' have a bar code.
            If RC Then RC = MDB.ExecuteQueryWithResult(SQL, Rs, NRow)

            ' A new bar code is created only when the lookup worked and found no row.
            If RC = True And NRow = 0 Then

                SQL = "select * from Barcode "
                RC = MDB.ExecuteQueryWithResult(SQL, Rs, NRow)

                ' Counting rows first avoids reading max() of an empty table, which is NULL. With
                ' no rows the base is 0, so the first bar code stored is 1.
                If NRow <> 0 Then

                    ' If the highest existing bar code is 41, the insert below stores 42.
                    SQL = "select max(Ticket_BarCode) as TBC from Barcode "

                    RC = MDB.ExecuteQueryWithResult(SQL, Rs, NRow)

                    BarCode = Rs.rdoColumns("TBC").Value

                Else

                    BarCode = 0

                End If

                SQL = "insert into Barcode (Ticket_Code,Ticket_Usage,Ticket_BarCode ) "
                SQL = SQL & " values ( " & TicketTempo.Ticket_Code.VBtoSQL()
                SQL = SQL & " ," & CStr(TicketTempo.Ticket_usage)
                SQL = SQL & " , " & BarCode + 1
                SQL = SQL & " )"

                RC = MDB.ExecuteQuery(SQL)

            End If
        End If
        RC = MDB.EndTransaction(RC)

        Me.Cursor = System.Windows.Forms.Cursors.Default

        ' On success the tempo takes the combo's label, is shown with the cashier and model, and
        ' the dialog closes. Otherwise the card component's error is displayed and the dialog
        ' stays open.
        If RC = True Then

            TicketTempo.TicketLabel.Value = GComboTicket.defText
            TicketTempo.ShowMe(Cashier, ManagementModel)
            Me.Close()
        Else

            GUI.GErrorMessage.Display(GBCard.GCardComponent.Error, True, "")

        End If


    End Sub

    Private Sub frmNewTicketTempo_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' Any error from setting focus is ignored, so activation carries on.
        On Error Resume Next
        GComboTicket.Focus()
    End Sub

    Private Sub frmNewTicketTempo_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The label is filled first because UpdateContext reads it as the model code. The combo is
        ' also configured before UpdateContext checks its selection.
        lblModelvalue.Text = ManagementModel.Code.Value
        LoadMessage()
        LoadCombo()
        picBoy.BackColor = System.Drawing.SystemColors.Control
        UpdateContext()
    End Sub
    Private Sub LoadMessage()
        ' The title joins two messages; ELabel values serve as the message ids within this form's
        ' domain.
        Text = MMessage.FindMessage(GDeclaration.EGTEMPODomain.EGTEMPOfrmNewTicketTempo, ELabel.ETitle)
        Text = Text & MMessage.FindMessage(GDeclaration.EGTEMPODomain.EGTEMPOfrmNewTicketTempo, ELabel.ETitleNew)
        cmdCancel.Text = MMessage.FindMessage(GDeclaration.EGTEMPODomain.EGTEMPOfrmNewTicketTempo, ELabel.ELCancel)
        cmdOK.Text = MMessage.FindMessage(GDeclaration.EGTEMPODomain.EGTEMPOfrmNewTicketTempo, ELabel.ELOK)
        fraId.Text = MMessage.FindMessage(GDeclaration.EGTEMPODomain.EGTEMPOfrmNewTicketTempo, ELabel.ELFraId)
        lblCode.Text = MMessage.FindMessage(GDeclaration.EGTEMPODomain.EGTEMPOfrmNewTicketTempo, ELabel.ELlblModelCode)
        lblTicket.Text = MMessage.FindMessage(GDeclaration.EGTEMPODomain.EGTEMPOfrmNewTicketTempo, ELabel.ELlblTicketCode)

    End Sub
    Private Sub UpdateContext()

        Dim RC As Boolean
        Dim BarCode As Short
        Dim FCTicketEnabled As Boolean
        Dim TT As New GTicketTempo

        ' IsFieldValid receives False when no ticket is bound, which leaves OK disabled.
        RC = UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(GComboTicket.BoundText <> "", lblTicket)
        If RC = True Then
            BarCode = InStr(1, GComboTicket.Text, " ")

            TT.CompanyCode.Value = ManagementModel.CompanyCode.Value
            TT.CardType = ManagementModel.CardType
            TT.ManagementModel_Code.Value = lblModelvalue.Text
            With New GBasic.GTicketCodeUsage(ManagementModel.CompanyCode.Value, GComboTicket.Text)
                TT.Ticket_Code.Value = .Code
                TT.Ticket_usage = .Usage
            End With

            ' A throwaway TT is filled the same way cmdOk_Click fills TicketTempo, so the lookup
            ' uses the same keys. If a tempo already exists for this model and ticket, OK is
            ' disabled.
            FCTicketEnabled = GTEMPI.FindTicketTempo(TT.CompanyCode, TT.CardType, TT.ManagementModel_Code, TT.Ticket_Code, TT.Ticket_usage, TT)
            RC = Not FCTicketEnabled

        End If
        cmdOK.Enabled = RC

    End Sub
    Private Sub GComboTicket_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboTicket.Change
        UpdateContext()
    End Sub
    Private Sub LoadCombo()

        Dim SQL As String
        ' CCode joins the trimmed ticket code with the usage, which the database-specific
        ' converter turns into text so the + concatenates.
        SQL = "SELECT ltrim(rtrim(Ticket_Code)) + " & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GCStr(UpgradeSupport.GDataGDGlobal_definst.GD.BaseType, "Ticket_usage")
        SQL = SQL & " as CCode,Ticket_Label As Tlabel"
        SQL = SQL & " from TmpAllTicket "
        SQL = SQL & " where Ticket_CompanyCode " + ManagementModel.CompanyCode.VBtoSQLEgal()
        SQL = SQL & " order by Ticket_Code, Ticket_usage,Ticket_Label "
        ' The combo runs the query itself through the DSN. BoundColumn CCode supplies BoundText,
        ' which UpdateContext tests, and TLabel is the text shown in the list.
        With GComboTicket
            .DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
            .SQL = SQL
            .BoundColumn = "CCode"
            .ListField = "TLabel"
        End With

    End Sub
End Class
