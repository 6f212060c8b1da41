Option Strict Off
Option Explicit On

Imports GBCard

''' <summary>
''' A card component library (GClub, GTempo, ...) by the name of its module that gives its
''' component (GetCardComponent): the module is looked for among the loaded assemblies, then in
''' the library named by the name's first part. GCard so needs no reference to the libraries, and
''' hands out only the components of those installed.
''' </summary>
Friend Class GCardPlugIn
    Private ReadOnly mvarName As String

    Public Sub New(ByVal Name As String)
        mvarName = Name
    End Sub

    ''' <summary>The library's component; Nothing, with the error on GCI.Error, when it is not installed.</summary>
    Public Function GetCardComponent() As GCardComponent
        Dim t As Type = Nothing
        For Each a As Reflection.Assembly In AppDomain.CurrentDomain.GetAssemblies()
            t = a.GetType(mvarName)
            If t IsNot Nothing Then Exit For
        Next
        Try
            If t Is Nothing Then t = Reflection.Assembly.Load(mvarName.Substring(0, mvarName.IndexOf("."c))).GetType(mvarName)
        Catch ex As Exception
        End Try
        If t Is Nothing Then
            GGlobal.GCI.Error.InitWithString("Composant de carte absent", GBasic.GDeclaration.EErrorLevel.EError, "GCardPlugIn", "GetCardComponent", mvarName, "", 0, "")
            Return Nothing
        End If
        Return CType(t.GetMethod("GetCardComponent").Invoke(Nothing, Nothing), GCardComponent)
    End Function
End Class

''' <summary>The card component libraries GGCard.Allow gives to a company, by their modules' names.</summary>
Friend Module GCardPlugIns
    Friend ReadOnly GardaVanGlobal As New GCardPlugIn("GARDAVAN.GardaVanGlobal")
    Friend ReadOnly GCLUBGlobal As New GCardPlugIn("GClub.GCLUBGlobal")
    Friend ReadOnly GActionGlobal As New GCardPlugIn("GAction.GActionGlobal")
    Friend ReadOnly GHobbiesGlobal As New GCardPlugIn("GHobbies.GHobbiesGlobal")
    Friend ReadOnly GTempoGlobal As New GCardPlugIn("GTempo.GTempoGlobal")
    Friend ReadOnly GLSTGMGlobal As New GCardPlugIn("SelsaRen.GLSTGMGlobal")
    Friend ReadOnly GLMilesGlobal As New GCardPlugIn("GLoyaltyMiles.GLMilesGlobal")
    Friend ReadOnly GFreeTimeGlobal As New GCardPlugIn("GFreeTime.GFreeTimeGlobal")
End Module
