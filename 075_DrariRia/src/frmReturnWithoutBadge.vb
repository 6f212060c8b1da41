''' <summary>
''' Takes a badge code, resolves it to a badge number, loads the rentals for that number, and loads
''' the client of the first rental. On success it closes and opens frmReturn for that badge. Each
''' lookup runs only if the one before it succeeded, and any failure empties the shared
''' GGlobal.GRentI.BadgeRentals list. Captions come from message group 13, and OK is enabled only
''' while the code field is not empty.
''' </summary>
Friend Class frmReturnWithoutBadge
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' The implicit values 0 to 4 select entries in message group 13, so reordering the members
    ''' changes which text each control receives.
    ''' </summary>
    Private Enum E
        ETitle
        EcmdOK
        EcmdCancel
        ElblCode
        EArticleNotFound
    End Enum

    ''' <summary>
    ''' Set by the caller and handed on to frmReturn.
    ''' </summary>
    Public frmMain As System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub LoadMessage()
        Me.Text = GGlobal.MMessage.FindMessage(13, E.ETitle)
        cmdOK.Text = GGlobal.MMessage.FindMessage(13, E.EcmdOK)
        cmdCancel.Text = GGlobal.MMessage.FindMessage(13, E.EcmdCancel)
        lblCode.Text = GGlobal.MMessage.FindMessage(13, E.ElblCode)
    End Sub
    Private Sub frmReturnWithoutBadge_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadMessage()
        UpdateContext()
    End Sub

    Private Sub CmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim BadgeNumber As GBasic.GBString
        Dim BadgeID As GBasic.GBString
        Dim Ok As Boolean

        BadgeNumber = New GBasic.GBString
        BadgeID = New GBasic.GBString

        BadgeID.Value = GmskCode.Text

        Ok = GGlobal.MRental.FindBadgeNumber(GGlobal.GRentI.CompanyCode, BadgeID, BadgeNumber)

        If Ok Then
            ' A lookup that succeeds but returns an empty badge number is reported as not found
            ' and treated as a failure.
            If BadgeNumber.Value = "" Then
                MsgBox(GGlobal.MMessage.FindMessage(13, E.EArticleNotFound), MsgBoxStyle.Exclamation, Me.Text)
                Ok = False
            Else
                Ok = GGlobal.MRental.FindRentalsWithBadgeNumber(GGlobal.GRentI.CompanyCode, BadgeNumber, GGlobal.GRentI.BadgeRentals)
            End If
        End If

        If Ok Then
            UpgradeSupport.GGCLientGGCGlobal_definst.GGC.Client = New GGCLient.GClient
            ' Takes the client code from the first rental, index 1 in the 1-based list, so at
            ' least one rental must be loaded at this point.
            UpgradeSupport.GGCLientGGCGlobal_definst.GGC.Client.Code.Value = GGlobal.GRentI.BadgeRentals.Item(1).ClientCode.Value
            Ok = UpgradeSupport.GGCLientGGCGlobal_definst.GGC.FindClient(GGlobal.GRentI.CompanyCode, UpgradeSupport.GGCLientGGCGlobal_definst.GGC.Client.Code, UpgradeSupport.GGCLientGGCGlobal_definst.GGC.Client)
        End If

        If Ok Then
            GGlobal.GRentI.RFunction = GDeclaration.ERentalFunction.ERFReturnWithoutBadge
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Me.Top = Me.Top - 5000
            Me.Close()
            GGlobal.GRentI.frmMainSale.Refresh()
            Dim f As frmReturn
            f = New frmReturn
            f.BadgeNumber = BadgeNumber
            f.frmMain = frmMain
            f.BadgeNumber = BadgeNumber
            f.ShowDialog()
            f.Close()
            f.Dispose()
        Else
            Dim i As Short
            ' Count is read once when the loop starts, and each pass removes the current first
            ' rental: 3 rentals give three Remove(1) calls, which leave the list empty.
            For i = 1 To GGlobal.GRentI.BadgeRentals.Count
                GGlobal.GRentI.BadgeRentals.Remove(1)
            Next
        End If

    End Sub

    Private Sub UpdateContext()
        ' Called on load and on every edit of the code field, so OK can only be pressed once a
        ' code has been entered.
        cmdOK.Enabled = (GmskCode.Text <> "")
    End Sub
    Private Sub GmskCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GmskCode.Change
        UpdateContext()
    End Sub

End Class
