Option Strict Off
Option Explicit On

''' <summary>One RepAssurance row: the split of the insurance of a duration between CLUB, STGM and STNF, for adults and children.</summary>
Public Class GASSU
    Public duree As Integer
    Public CLUBAdulte As New GBasic.GBDouble
    Public STGMAdulte As New GBasic.GBDouble
    Public SNTFAdulte As New GBasic.GBDouble
    Public CLUBEnfant As New GBasic.GBDouble
    Public STGMEnfant As New GBasic.GBDouble
    Public SNTFEnfant As New GBasic.GBDouble
End Class
