' Shows that ValteDor's Init can succeed after a failed Init. It saves ValteDor.ini's bytes and
' the shared InitOk flag, forces a failure with an ini holding only an empty [Database] section,
' restores the file and expects a successful Init naming GMValteDor.mdb, then restores both in
' Finally.
Imports System.IO

''' <summary>058's card-system library as GUICard starts it (GValteDor.Init, then its ini ValteDor.ini).</summary>
Public Class ValteDorTests

    <Fact>
    Public Sub Init_AfterAFailedInit_StartsAgain()
        SuiteFolders.Register()
        Dim ini As String = Path.Combine(SuiteFolders.DataFolder, "INI", "ValteDor.ini")
        Dim kept As Byte() = File.ReadAllBytes(ini)
        Dim wasOk As Boolean = ValteDor.GGlobal.InitOk
        Dim CardSystem As New ValteDor.GValteDor
        Try
            ValteDor.GGlobal.InitOk = False
            File.WriteAllText(ini, "[Database]" & vbCrLf)
            Assert.False(CardSystem.Init())
            File.WriteAllBytes(ini, kept)
            Assert.True(CardSystem.Init(), CardSystem.Error.ToString())
            Assert.EndsWith("GMValteDor.mdb", CardSystem.MDataBaseName)
        Finally
            File.WriteAllBytes(ini, kept)
            ValteDor.GGlobal.InitOk = wasOk
        End Try
    End Sub
End Class
