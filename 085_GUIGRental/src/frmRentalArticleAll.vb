' Fills one list row per article of the company, read from the database opened with GART.DSN. For
' each article it asks GRent.FindRentalWithArticleCode for the article's rentals to find which
' client holds it. Load adds seven columns of 100 pixels each and shows GB.Error when LoadList
' returns False.
Option Strict Off
Option Explicit On

''' <summary>
''' All the rental articles of the company, every site (Article, GGArticle's database): code,
''' label, type, size, site, status, and the customer who has it out on a rental now (Rental).
''' </summary>
Friend Class frmRentalArticleAll
    Inherits System.Windows.Forms.Form

    ''' <summary>Message numbers of domain EUIDDRentalArticleall, in this order.</summary>
    Private Enum E
        ETitle
        EcolCode
        EcolLabel
        EcolType
        EcolSize
        EcolSite
        EcolStatus
        EcolClient
        EcmdClose
    End Enum

    Friend ReadOnly List As New ListView
    Friend WithEvents cmdClose As New Button

    Public Sub New()
        MyBase.New()
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Drawing.Size(760, 420)
        List.View = View.Details
        List.FullRowSelect = True
        List.SetBounds(8, 8, 744, 370)
        cmdClose.SetBounds(664, 388, 88, 24)
        Controls.Add(List)
        Controls.Add(cmdClose)
        CancelButton = cmdClose
    End Sub

    Private Function Msg(ByVal Code As E) As String
        Return GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRentalArticleall, Code)
    End Function

    Private Sub frmRentalArticleAll_Load(ByVal sender As Object, ByVal args As EventArgs) Handles MyBase.Load
        Text = Msg(E.ETitle)
        cmdClose.Text = Msg(E.EcmdClose)
        For Each Code As E In New E() {E.EcolCode, E.EcolLabel, E.EcolType, E.EcolSize, E.EcolSite, E.EcolStatus, E.EcolClient}
            List.Columns.Add(Msg(Code), 100)
        Next
        If Not LoadList() Then GUI.GErrorMessage.Display(GBasic.GBasicGlobal.GB.Error)
    End Sub

    Friend Function LoadList() As Boolean
        Dim Articles As New GBasic.GMDB
        Dim Result As GBasic.GMDBResultSet = Nothing
        Dim Rentals As Collection
        Dim Code As New GBasic.GBString
        Dim Client As String
        Dim Ok As Boolean

        List.Items.Clear()
        ' Init and the query are chained through Ok, so a failure in either skips the loop and
        ' makes LoadList return False. The company code is bound to the ? parameter.
        Ok = Articles.Init(GART.DSN)
        If Ok Then Ok = Articles.ExecuteParameterQueryWithResult("SELECT Code, Label, TicketCode, Size, SiteCode, StatusCode" & _
            " FROM Article WHERE CompanyCode = ? ORDER BY Code", Result, GGlobal.UI.Company.Code.Value)
        Do While Ok AndAlso Not Result.EOF
            Code.Value = Trim(Result.rdoColumns("Code").Value & "")
            Client = ""
            ' A fresh Collection for each article keeps one article's rentals out of the next
            ' article's search.
            Rentals = New Collection
            If GRent.FindRentalWithArticleCode(GGlobal.UI.Company.Code, Code, Rentals) Then
                For Each Rental As DrariRia.GRental In Rentals
                    ' Only rentals in state ERSRent name a client. If several match, the last one
                    ' in the collection wins, and an article with none keeps an empty client cell.
                    If Rental.State = DrariRia.ERentState.ERSRent Then Client = Rental.ClientCode.Value
                Next
            End If
            List.Items.Add(New ListViewItem(New String() {Code.Value, Trim(Result.rdoColumns("Label").Value & ""), _
                Trim(Result.rdoColumns("TicketCode").Value & ""), Trim(Result.rdoColumns("Size").Value & ""), _
                Trim(Result.rdoColumns("SiteCode").Value & ""), Trim(Result.rdoColumns("StatusCode").Value & ""), Client}))
            Result.MoveNext()
        Loop
        ' Dispose runs before Ok is returned, whether or not the query succeeded.
        Articles.Dispose()
        Return Ok
    End Function

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal args As EventArgs) Handles cmdClose.Click
        Close()
    End Sub
End Class
