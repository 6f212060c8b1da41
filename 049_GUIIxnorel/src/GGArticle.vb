Option Strict Off
Option Explicit On

' Temporary stand-in for 073_GGArticle's entry classes (GArticleGlobal.GART), which issue M7 writes:
' GUIIxnorel only starts the article library and connects or disconnects it, and reads none of its
' data, so this one has nothing to open. When 073 builds, delete this file and reference
' 073_GGArticle/src/GGArticle.vbproj instead.
Namespace Global.GGArticle
    Public Class GArticleGlobal
        Private Shared ReadOnly mvarGART As New GGGArticle()
        Public ReadOnly Property GART() As GGGArticle
            Get
                Return mvarGART
            End Get
        End Property
    End Class

    Public Class GGGArticle
        Public Function Init() As Boolean
            Return True
        End Function
        Public Sub ConnectDB()
        End Sub
        Public Sub DisconnectDB()
        End Sub
    End Class
End Namespace
