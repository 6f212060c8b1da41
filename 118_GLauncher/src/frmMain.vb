Option Strict Off
Option Explicit On

''' <summary>
''' The main window the contract windows open in (MDI), keeping them as the data application did:
''' each window adds itself to MDIs under the key MDIKey, moves MDIKey on, and removes itself on
''' closing; IsOpen tells whether a window of a kind is still open.
''' </summary>
Public Class frmMain
    Inherits Form

    Public MDIKey As Integer = 1
    Public MDIs As New Collection

    Public Sub New()
        IsMdiContainer = True
        StartPosition = FormStartPosition.CenterScreen
        Size = New Size(1000, 720)
    End Sub

    Public Function IsOpen(ByVal FormType As Type) As Boolean
        For Each Window As Form In MDIs
            If Window.GetType() Is FormType Then Return True
        Next
        Return False
    End Function
End Class
