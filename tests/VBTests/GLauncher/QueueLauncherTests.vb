Imports GGQuery

''' <summary>
''' The replay of the query queue through the launcher (GLauncher.exe GGQuery) in a rental shop
''' whose edits were queued in query mode (GGQuery.mdb).
''' </summary>
Public Class QueueLauncherTests
    Implements IDisposable

    Private ReadOnly Site As New RentalSite("S1")

    Public Sub New()
        Site.AddArticle("100001", "SKI", "160")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Site.Dispose()
    End Sub

    <Fact>
    Public Sub QueuedEdits_RunOnTheirDSN_InTheirOrder_AndLeaveTheQueue()
        Dim GGQ As GGGQuery = New GGQGlobal().GGQ
        Assert.True(GGQ.Init(), GGQ.Error_Renamed.ToString())
        For Each label As String In {"Ski A", "Ski B"}
            Dim q As New GQuery()
            q.DSN.Value = "GArticle"
            q.Query.Value = "UPDATE Article SET Label='" & label & "' WHERE CompanyCode='1' AND Code='100001'"
            Assert.True(q.AddNew(True), GGQ.Error_Renamed.ToString())
        Next

        Dim launcher As New EntryLauncher("GGQuery")
        Assert.Equal("OK (2)", MessageBoxes.Answer("OK"))
        launcher.WaitForEnd()

        Assert.Equal("Ski B", CStr(RentalSite.Rows("GArticle", "SELECT Label FROM Article WHERE CompanyCode='1' AND Code='100001'")(0)(0)).Trim())
        Assert.False(GGQ.FindFiFoQuery(New GQuery()))
    End Sub
End Class
