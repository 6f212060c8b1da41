' Load fills every text through Message, using the codes of ELabel. Read asks GAccessControl for
' the barcode's permissions and replaces the list's contents with one of three results. Enter runs
' Read and Escape runs Quit, through AcceptButton and CancelButton, so a scanner that ends its
' code with Enter reads it at once. After each read the box's text is selected, so the next scan
' overwrites it.
Option Explicit On
Option Strict On

Imports GSDControl

''' <summary>
''' The barcode drivers' test window: a barcode scanned (or typed) in, and the access control's
''' permissions it carries, one a line. Its texts are the driver's messages (domain EConfigTest).
''' </summary>
Friend Class frmConfigureAndTest
    Inherits Form

    ''' <summary>
    ''' The explicit numbers tie each name to its message code in domain EConfigTest. Renumbering
    ''' them would show other texts.
    ''' </summary>
    Private Enum ELabel
        ELCaption = 0
        ELlblBarCode = 1
        ELcmdRead = 2
        ELcmdQuit = 3
        ELNoPermission = 4
        ELUnknownBarCode = 5
    End Enum

    Friend WithEvents lblBarCode As New Label With {.Location = New Drawing.Point(8, 12), .AutoSize = True}
    Friend WithEvents txtBarCode As New TextBox With {.Location = New Drawing.Point(8, 32), .Width = 300}
    Friend WithEvents cmdRead As New Button With {.Location = New Drawing.Point(316, 30), .Width = 90}
    Friend WithEvents lstPermissions As New ListBox With {.Location = New Drawing.Point(8, 62), .Size = New Drawing.Size(398, 120)}
    Friend WithEvents cmdQuit As New Button With {.Location = New Drawing.Point(316, 190), .Width = 90}

    Public Sub New()
        ClientSize = New Drawing.Size(414, 222)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        Controls.AddRange(New Control() {lblBarCode, txtBarCode, cmdRead, lstPermissions, cmdQuit})
        AcceptButton = cmdRead
        CancelButton = cmdQuit
    End Sub

    Private Shared Function Message(ByVal Code As ELabel) As String
        Return MMessage.FindMessage(EGDrvBarCodeDomain.EConfigTest, Code)
    End Function

    Private Sub frmConfigureAndTest_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Text = Message(ELabel.ELCaption)
        lblBarCode.Text = Message(ELabel.ELlblBarCode)
        cmdRead.Text = Message(ELabel.ELcmdRead)
        cmdQuit.Text = Message(ELabel.ELcmdQuit)
    End Sub

    ''' <summary>Lists the permissions of the barcode: ticket, validity and state.</summary>
    Private Sub cmdRead_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdRead.Click
        Dim carrier As DataCarrierIdView = Nothing
        ' The call also fills carrier through its ByRef argument; only the returned permissions
        ' reach the list.
        Dim found As PermissionResponseView = GAccessControl.ReadPermissionsBarCode("", txtBarCode.Text, carrier)
        ' The list is cleared first, so it only ever shows the last barcode read.
        lstPermissions.Items.Clear()
        ' A failed request shows the unknown-barcode text followed by the request's own error
        ' message. A successful request with no permissions shows the no-permission text, and
        ' otherwise each permission gets a line.
        If Not found.RequestStatus.Value Then
            lstPermissions.Items.Add(Message(ELabel.ELUnknownBarCode) & " " & found.RequestStatus.ErrorMessage)
        ElseIf found.Permissions.Count = 0 Then
            lstPermissions.Items.Add(Message(ELabel.ELNoPermission))
        Else
            For Each p As PermissionView In found.Permissions
                ' Each line holds the ticket code, two spaces, the start and end dates in short
                ' date format joined by " - ", two spaces, then the status code.
                lstPermissions.Items.Add(p.TicketCode & "  " & p.StartValididityDate.ToShortDateString() & " - " & p.EndValidityDate.ToShortDateString() & "  " & p.StatusCode.ToString())
            Next
        End If
        ' Selecting the whole text lets the next scanned or typed barcode replace the previous one
        ' instead of adding to it.
        txtBarCode.SelectAll()
    End Sub

    Private Sub cmdQuit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdQuit.Click
        Close()
    End Sub
End Class
