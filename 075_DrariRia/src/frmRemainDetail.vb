' Shows, in a five-column details list, one row for each rental in GRentI.ReturnRentals followed
' by one row for each rental in GRentI.ExchangeRentals. The constructor lays out the list and the
' OK button. Load reads the captions from the form's message domain and fills the rows. OK closes
' the form.
Option Strict Off
Option Explicit On

''' <summary>
''' The detail of the remain shown by frmReturn: the rentals returned and exchanged on the badge
''' (GRentI.ReturnRentals and ExchangeRentals), with their dates and estimated and real prices.
''' </summary>
Friend Class frmRemainDetail
    Inherits System.Windows.Forms.Form

    ''' <summary>Message numbers of domain EGRentFrmRemainDetail, in this order.</summary>
    Private Enum E
        ETitle
        EcolArticle
        EcolStart
        EcolEnd
        EcolEPrice
        EcolRPrice
        EcmdOK
    End Enum

    Private WithEvents cmdOK As New Button
    Private ReadOnly List As New ListView

    Public Sub New()
        MyBase.New()
        Size = New Drawing.Size(600, 320)
        StartPosition = FormStartPosition.CenterParent
        List.View = View.Details
        List.FullRowSelect = True
        List.SetBounds(8, 8, 576, 240)
        cmdOK.SetBounds(496, 256, 88, 24)
        Controls.Add(List)
        Controls.Add(cmdOK)
        ' Enter presses the OK button, so the form also closes from the keyboard.
        AcceptButton = cmdOK
    End Sub

    Private Function Msg(ByVal Code As E) As String
        Return MMessage.FindMessage(GDeclaration.EGGRentDomain.EGRentFrmRemainDetail, Code)
    End Function

    Private Sub frmRemainDetail_Load(ByVal sender As Object, ByVal args As EventArgs) Handles MyBase.Load
        Text = Msg(E.ETitle)
        cmdOK.Text = Msg(E.EcmdOK)
        ' The captions are added in the same order as the five strings of each row below, so each
        ' value falls under its own column.
        For Each Code As E In New E() {E.EcolArticle, E.EcolStart, E.EcolEnd, E.EcolEPrice, E.EcolRPrice}
            List.Columns.Add(Msg(Code), 110)
        Next
        ' The two collections share one list with no separator, and the returns come first.
        For Each Rentals As GCollectionGRental In New GCollectionGRental() {GRentI.ReturnRentals, GRentI.ExchangeRentals}
            For Each Rental As GRental In Rentals
                ' CStr renders the dates in the current culture's format, while both prices go
                ' through the main currency's formatting.
                List.Items.Add(New ListViewItem(New String() {Rental.articleCode.Value, _
                    CStr(Rental.startDate.Value), CStr(Rental.RealEndDate.Value), _
                    GD.MainCurrency.FormatCurr(Rental.EstimatePrice.Value), _
                    GD.MainCurrency.FormatCurr(Rental.realPrice.Value)}))
            Next
        Next
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal args As EventArgs) Handles cmdOK.Click
        Close()
    End Sub
End Class
