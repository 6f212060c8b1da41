Option Strict Off
Option Explicit On

Imports GBasic

''' <summary>Where the HS2 server is and who talks to it: its name and port, the issuer and receiver ids, the transmission.</summary>
Public Class GConfig
    Public Property HS2ServerName As New GBString()
    Public Property HS2ServerPort As Integer
    Public Property HS2IssuerID As Integer
    Public Property HS2ReceiverID As Integer
    Public Property HS2TransmitType As GGlobal.EACHS2TransmitType = GGlobal.EACHS2TransmitType.Tcp
End Class
