' Extends the base DAO so that, after the base handling, each Request-level trace is also written
' to the program log with its base name, method, query and status.
Option Strict Off
Option Explicit On

Imports G7Version.MainG7Version
Imports GBasic

Friend Class GVMDBDAO
    Inherits GMDBDAO

    Public Overrides Sub OnTrace(ByVal level As GBasicCS.TraceLevel, BaseName As String, Method As String, executionTime As Double, status As String, query As String)
        MyBase.OnTrace(level, BaseName, Method, executionTime, status, query)
        If (level = GBasicCS.TraceLevel.Request) Then
            WriteLog("[" & BaseName & "] " & Method & " " & query & vbCrLf & status & vbCrLf)
        End If
    End Sub

End Class
