' Shared manager and database-helper instances, created on first use of the module, so every data
' class reaches the same connections and managers through GGlobal.
Option Explicit On
Option Strict On

Imports GBasic.GDeclaration
Imports GDeclaration

Friend Module GGlobal

    '**********************************************************************
    ' Globals
    '
    ' Description:
    '   contains the global variables
    '**********************************************************************

    ' Global variables
    Public MMessage As New GBasic.GMMessage
    Public Config As New GBasic.GConfig
    Public MDB As New GBasic.GMDB
    ''' <summary>
    ''' ArticleBook rows are written through RMDB; articles, heels and report models go through MDB.
    ''' </summary>
    Public RMDB As New GBasic.GMDBDAO


    Public GARTI As New GGGArticle

    Public MArticle As New GMArticle
    Public MHeel As New GMHeel
    Public MRArticleBook As New GMRArticleBook
    Public MRModel As New GMRModel

    Public InitOK As Boolean
End Module
