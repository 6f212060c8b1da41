Option Strict Off
Option Explicit On

''' <summary>
''' The test window of the Test menu: an empty window; no job of the program rests on it.
''' </summary>
Friend Class frmtest
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        Text = "Test"
    End Sub
End Class
