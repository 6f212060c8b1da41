Option Explicit On
Option Strict On

Imports GBasic.GDeclaration

''' <summary>
''' Entry of the article library (GARTI, reached by callers as GArticleGlobal.GART): opens the
''' article database (GPath\INI\GGArticle.ini [Database] DSN), the report database the article
''' book is written into ([Database] ReportDB, under GPath) and the message database, and holds
''' the codes the article programs are configured with ([Articles]).
''' </summary>
Public Class GGGArticle

    Private mvarReportDBPath As String = ""
    Private mvarConfArticles As New GBasic.GCollectionGBString

    ''' <summary>The info lists of the articles' status, suppliers, sites, models, marques and bindings.</summary>
    Public ConfStatus As New GBasic.GBString
    Public ConfSuppliers As New GBasic.GBString
    Public ConfSites As New GBasic.GBString
    Public ConfModels As New GBasic.GBString
    Public ConfMarques As New GBasic.GBString
    Public ConfBindings As New GBasic.GBString
    ''' <summary>The ticket groups of the skis, boots and sticks, and the status an article is rented in.</summary>
    Public ConfSkis As New GBasic.GBString
    Public ConfBoots As New GBasic.GBString
    Public ConfSticks As New GBasic.GBString
    Public ConfRentableStatus As New GBasic.GBString

    ''' <summary>The ticket groups whose tickets are article types ([Articles] Groups, comma separated).</summary>
    Public ReadOnly Property ConfArticles() As GBasic.GCollectionGBString
        Get
            Return mvarConfArticles
        End Get
    End Property

    Public ReadOnly Property ReportDBPath() As String
        Get
            Return mvarReportDBPath
        End Get
    End Property

    Public ReadOnly Property [Error]() As GBasic.GError
        Get
            Return GBasicGBGlobal_definst.GB.Error
        End Get
    End Property

    ''' <summary>The data source of the article database.</summary>
    Public ReadOnly Property DSN() As String
        Get
            Return GGlobal.MDB.DSN
        End Get
    End Property

    Public ReadOnly Property BaseType() As EDBDriverType
        Get
            Return GGlobal.MDB.BaseType
        End Get
    End Property

    ''' <summary>
    ''' Runs once: later calls give the first success at once, a failure runs it again. The error is
    ''' on Error.
    ''' </summary>
    Public Function Init() As Boolean
        Dim dsn As String = ""
        Dim path As String = ""
        If GGlobal.InitOK Then Return True
        Init = GBasicGBGlobal_definst.GB.Init(True)
        If Init Then Init = GDataGDGlobal_definst.GD.Init()
        If Init Then
            Init = GGlobal.Config.Init(GBasicGBGlobal_definst.GB.GPath & "\INI\GGArticle.ini")
            If Not Init Then GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) & " GGArticle.ini", "GGGArticle", "Init")
        End If
        If Init Then
            GGlobal.Config.ReadString("Database", "Message", "Message\GMGGArticle.mdb", path)
            Init = GGlobal.MMessage.Init(GBasicGBGlobal_definst.GB.G7Path & "\" & path)
            If Not Init Then GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMMessage) & " GGArticle", "GGGArticle", "Init")
        End If
        If Init Then
            GGlobal.Config.ReadString("Database", "DSN", "GArticle", dsn)
            Init = GGlobal.MDB.Init(dsn)
        End If
        If Init Then
            GGlobal.Config.ReadString("Database", "ReportDB", "DB\ReportArticle.mdb", path)
            mvarReportDBPath = GBasicGBGlobal_definst.GB.GPath & "\" & path
            Init = GGlobal.RMDB.Init(mvarReportDBPath)
        End If
        If Init Then
            ReadConfig()
            GGlobal.InitOK = True
        End If
    End Function

    Private Sub ReadConfig()
        Dim groups As String = ""
        ReadCode("Status", ConfStatus)
        ReadCode("Suppliers", ConfSuppliers)
        ReadCode("Sites", ConfSites)
        ReadCode("Models", ConfModels)
        ReadCode("Marques", ConfMarques)
        ReadCode("Bindings", ConfBindings)
        ReadCode("Skis", ConfSkis)
        ReadCode("Boots", ConfBoots)
        ReadCode("Sticks", ConfSticks)
        ReadCode("RentableStatus", ConfRentableStatus)
        mvarConfArticles.Clear()
        GGlobal.Config.ReadString("Articles", "Groups", "", groups)
        For Each code As String In groups.Split(","c)
            If code.Trim() <> "" Then mvarConfArticles.Add(New GBasic.GBString(code.Trim()))
        Next
    End Sub

    Private Sub ReadCode(ByVal Key As String, ByVal Code As GBasic.GBString)
        Dim value As String = ""
        GGlobal.Config.ReadString("Articles", Key, "", value)
        Code.Value = value.Trim()
    End Sub

    Public Function ConnectDB() As Boolean
        Dim dsn As String = ""
        GGlobal.Config.ReadString("Database", "DSN", "GArticle", dsn)
        Return GGlobal.MDB.Init(dsn)
    End Function

    Public Sub DisconnectDB()
        GGlobal.MDB.Dispose()
    End Sub

    Public Function ExecuteQuery(ByVal Query As String) As Boolean
        Return GGlobal.MDB.ExecuteQuery(Query)
    End Function

    Public Function ExecuteQueryWithResult(ByVal Query As String, ByRef Result As GBasic.GMDBResultSet, ByRef Nbr As Integer) As Boolean
        Return GGlobal.MDB.ExecuteQueryWithResult(Query, Result, Nbr)
    End Function

    Public Function ExecuteQueryWithResultNoNbr(ByVal Query As String, ByRef Result As GBasic.GMDBResultSet) As Boolean
        Return GGlobal.MDB.ExecuteQueryWithResultNoNbr(Query, Result)
    End Function

    Public Function BeginTransaction() As Boolean
        Return GGlobal.MDB.BeginTransaction()
    End Function

    Public Function EndTransaction(ByVal GCommit As Boolean) As Boolean
        Return GGlobal.MDB.EndTransaction(GCommit)
    End Function

    ''' <summary>The heels of every binding for a sole length, in binding order; False when there is none.</summary>
    Public Function FindHeelsFromLength(ByVal CompanyCode As GBasic.GBString, ByVal SoleLength As GBasic.GBInteger, ByRef Heels As GCollectionGHeel) As Boolean
        Dim heel As New GHeel
        Heels = New GCollectionGHeel
        Dim found As Boolean = GGlobal.MHeel.FindFirstFromSoleLength(CompanyCode, SoleLength, heel)
        While found
            Heels.Add(heel)
            heel = New GHeel
            found = GGlobal.MHeel.FindNextFromSoleLength(heel)
        End While
        Return Heels.Count > 0
    End Function
End Class

''' <summary>The library's global object for its callers: GART is the library's one GGGArticle.</summary>
Public Class GArticleGlobal
    Public Shared ReadOnly Property GART() As GGGArticle
        Get
            Return GGlobal.GARTI
        End Get
    End Property
End Class

''' <summary>
''' One rental article (table Article): a numbered ski, boot or stick of an article type (ticket),
''' with its status, model, marque, size, site, supplier and price.
''' </summary>
Public Class GArticle
    Public CompanyCode As New GBasic.GBString
    Public Code As New GBasic.GBString
    Public Label As New GBasic.GBString
    Public StorageDate As New GBasic.GBDate
    Public TicketCode As New GBasic.GBString
    Public TicketMinUnit As New GBasic.GBInteger
    Public StatusCode As New GBasic.GBString
    Public ModelCode As New GBasic.GBString
    Public MarqueCode As New GBasic.GBString
    Public SiteCode As New GBasic.GBString
    Public SupplierCode As New GBasic.GBString
    Public Size As New GBasic.GBString
    Public SoleLength As New GBasic.GBInteger
    Public Price As New GBasic.GBDouble
    Public Comment As New GBasic.GBString

    Public Function AddNew(ByVal GCommit As Boolean) As Boolean
        Return GGlobal.MArticle.AddNewArticle(Me, GCommit)
    End Function

    Public Function Update(ByVal GCommit As Boolean) As Boolean
        Return GGlobal.MArticle.UpdateArticle(Me, GCommit)
    End Function

    Public Function Delete(ByVal GCommit As Boolean) As Boolean
        Return GGlobal.MArticle.DeleteArticle(CompanyCode, Code, GCommit)
    End Function

    Public Function Find(ByVal CompanyCode As GBasic.GBString, ByVal Code As GBasic.GBString) As Boolean
        Return GGlobal.MArticle.FindArticle(CompanyCode, Code, Me)
    End Function
End Class

Public Class GCollectionGRModelCriteria
    Inherits GBasic.GGenericCollection(Of GRModelCriteria)
End Class

Public Class GCollectionGHeel
    Inherits GBasic.GGenericCollection(Of GHeel)
End Class
