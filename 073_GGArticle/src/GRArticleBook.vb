' Pairs a GArticle with extra text columns describing one ArticleBook row, and saves it through
' the shared MRArticleBook manager, which writes on the RMDB connection.
Option Explicit On
Option Strict On

Public Class GRArticleBook

    Private mvarArticle As New GArticle
    Private mvarCol1 As New GBasic.GBString
    Private mvarCol2 As New GBasic.GBString
    Private mvarCol3 As New GBasic.GBString
    Private mvarCol4 As New GBasic.GBString
    Private mvarCol5 As New GBasic.GBString

    ''' <summary>
    ''' Read-only: callers fill the fields of the contained GArticle in place, since the instance is
    ''' created with the object and cannot be replaced.
    ''' </summary>
    Public ReadOnly Property Article() As GArticle
        Get
            Return mvarArticle
        End Get
    End Property

    Public Property Col1() As GBasic.GBString
        Get
            Return mvarCol1
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCol1 = Value
        End Set
    End Property

    Public Property Col2() As GBasic.GBString
        Get
            Return mvarCol2
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCol2 = Value
        End Set
    End Property
    Public Property Col3() As GBasic.GBString
        Get
            Return mvarCol3
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCol3 = Value
        End Set
    End Property

    Public Property Col4() As GBasic.GBString
        Get
            Return mvarCol4
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCol4 = Value
        End Set
    End Property

    ''' <summary>
    ''' GCommit is passed on by value, so the callee cannot change the caller's variable despite the
    ''' ByRef here.
    ''' </summary>
    Public Function AddNew(ByRef GCommit As Boolean) As Boolean
        AddNew = GGlobal.MRArticleBook.AddNewRArticleBook(Me, GCommit)
    End Function

End Class
