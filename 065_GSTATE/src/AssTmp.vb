Option Strict Off
Option Explicit On

''' <summary>One TableTempo row: the sales of a duration in the period and each organisation's part of them.</summary>
Public Class AssTmp
    Public duree As Integer
    Public PrixCLUBAdulte As New GBasic.GBDouble
    Public PrixCLUBEnfant As New GBasic.GBDouble
    Public PrixSTGMAdulte As New GBasic.GBDouble
    Public PrixSTGMEnfant As New GBasic.GBDouble
    Public PrixSTNFAdulte As New GBasic.GBDouble
    Public PrixSTNFEnfant As New GBasic.GBDouble
    Public MontantA As New GBasic.GBDouble
    Public MontantE As New GBasic.GBDouble
    Public QuantiteA As Integer
    Public QuantiteE As Integer
End Class
