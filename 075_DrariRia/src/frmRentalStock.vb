' Lists, for each ticket code and size, how many articles are held, how many are out on a rental,
' and the difference. LoadStock runs two grouped counts. The first reads Article through its own
' connection to GART.DSN and fills Stocks, one entry per "TicketCode|Size". The second reads
' Rental rows in state ERSRent through MDB and writes each count onto the matching entry. Load
' builds the columns, calls LoadStock, shows GRentI.Error if it fails, and then lists whatever
' Stocks holds.
Option Strict Off
Option Explicit On

''' <summary>
''' The stock of rental articles (GDrariRia.ShowStock): for each article type and size of the site
''' StockSite whose type starts with StockTA, the articles held (Article, GGArticle's database) and
''' those out on a rental (Rental, state ERSRent).
''' </summary>
Friend Class frmRentalStock
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Used as a LIKE prefix: "SK" becomes "SK%" and selects ticket codes that start with SK.
    ''' </summary>
    Public StockTA As GBasic.GBString
    ''' <summary>
    ''' An empty value removes the site filter, through the "? = ''" test in the article query.
    ''' </summary>
    Public StockSite As GBasic.GBString

    ''' <summary>Message numbers of domain EUIDDRentalStock, in this order.</summary>
    Private Enum E
        ETitle
        EcolType
        EcolSize
        EcolArticle
        EcolRental
        EcolFree
        EcmdOK
    End Enum

    Private WithEvents cmdOK As New Button
    Friend ReadOnly List As New ListView
    ''' <summary>
    ''' LoadStock replaces this collection, so it holds only the last load's entries.
    ''' </summary>
    Friend Stocks As New GCollectionGStock

    Public Sub New()
        MyBase.New()
        Size = New Drawing.Size(560, 400)
        StartPosition = FormStartPosition.CenterParent
        List.View = View.Details
        List.FullRowSelect = True
        List.SetBounds(8, 8, 536, 320)
        cmdOK.SetBounds(456, 336, 88, 24)
        Controls.Add(List)
        Controls.Add(cmdOK)
        AcceptButton = cmdOK
    End Sub

    Private Function Msg(ByVal Code As E) As String
        Return MMessage.FindMessage(GDeclaration.EGGRentDomain.EUIDDRentalStock, Code)
    End Function

    ''' <summary>Counts the site's articles and the rented ones, by type and size.</summary>
    Friend Function LoadStock() As Boolean
        Dim Articles As New GBasic.GMDB
        Dim Result As GBasic.GMDBResultSet = Nothing
        Dim Stock As GStock
        Dim Key As String
        Dim Ok As Boolean

        ' A fresh collection stops a second call from adding its keys again.
        Stocks = New GCollectionGStock
        Ok = Articles.Init(GART.DSN)
        ' The parameters bind by position: company code, the site twice (once for the empty test,
        ' once for the comparison), then the prefix.
        If Ok Then Ok = Articles.ExecuteParameterQueryWithResult("SELECT TicketCode, Size, COUNT(*) AS N FROM Article" & _
            " WHERE CompanyCode = ? AND (? = '' OR SiteCode = ?) AND TicketCode LIKE ?" & _
            " GROUP BY TicketCode, Size ORDER BY TicketCode, Size", Result, _
            GRentI.CompanyCode.Value, StockSite.Value, StockSite.Value, StockTA.Value & "%")
        Do While Ok AndAlso Not Result.EOF
            Stock = New GStock
            ' Appending "" turns a database null into an empty string before CStr. Trim makes the
            ' key match the one built from the rental rows.
            Stock.Stock_TicketCode.Value = Trim(CStr(Result.rdoColumns("TicketCode").Value & ""))
            Stock.Stock_Size.Value = Trim(CStr(Result.rdoColumns("Size").Value & ""))
            Stock.CountArticle = CInt(Result.rdoColumns("N").Value)
            ' For example, ticket SKI with size 160 is keyed "SKI|160".
            Stocks.Add(Stock, Stock.Stock_TicketCode.Value & "|" & Stock.Stock_Size.Value)
            Result.MoveNext()
        Loop
        ' The article connection is released here, and the rental count runs on the shared MDB.
        Articles.Dispose()
        ' Only rows that have an article code count as rented. This query has no site or prefix
        ' filter, so the match loop below keeps only the pairs already in Stocks.
        If Ok Then Ok = MDB.ExecuteParameterQueryWithResult("SELECT TicketCode, ArticleSize, COUNT(*) AS N FROM Rental" & _
            " WHERE CompanyCode = ? AND State = ? AND ArticleCode IS NOT NULL GROUP BY TicketCode, ArticleSize", Result, _
            GRentI.CompanyCode.Value, CInt(GDeclaration.ERentState.ERSRent))
        Do While Ok AndAlso Not Result.EOF
            Key = Trim(CStr(Result.rdoColumns("TicketCode").Value & "")) & "|" & Trim(CStr(Result.rdoColumns("ArticleSize").Value & ""))
            For Each Stock In Stocks
                ' A rental key with no matching entry changes nothing.
                If Stock.Stock_TicketCode.Value & "|" & Stock.Stock_Size.Value = Key Then Stock.CountRentalGet = CInt(Result.rdoColumns("N").Value)
            Next
            Result.MoveNext()
        Loop
        Return Ok
    End Function

    Private Sub frmRentalStock_Load(ByVal sender As Object, ByVal args As EventArgs) Handles MyBase.Load
        Text = Msg(E.ETitle)
        cmdOK.Text = Msg(E.EcmdOK)
        For Each Code As E In New E() {E.EcolType, E.EcolSize, E.EcolArticle, E.EcolRental, E.EcolFree}
            List.Columns.Add(Msg(Code), 100)
        Next
        If Not LoadStock() Then GUI.GErrorMessage.Display(GRentI.Error)
        For Each Stock As GStock In Stocks
            ' The last column is held minus rented: 12 articles with 5 out on a rental show 7.
            List.Items.Add(New ListViewItem(New String() {Stock.Stock_TicketCode.Value, Stock.Stock_Size.Value, _
                CStr(Stock.CountArticle), CStr(Stock.CountRentalGet), CStr(Stock.CountArticle - Stock.CountRentalGet)}))
        Next
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal args As EventArgs) Handles cmdOK.Click
        Close()
    End Sub
End Class
