' Runs the launcher's GAdmin entry on its reset, send, receive and delete commands against
' cash-state rows the test puts in two places: CCashState through GControlSale's connection, and
' SCashStateControl in the active season's local guiSale.mdb. The constructor prepares the Admin
' folder and both connections, then seeds the same three rows into each table. Each test answers
' the launcher's closing message with OK, waits for the launcher to end, and reads back the GADM-
' references that are left. Dispose removes those rows and closes both connections.
Imports System.IO
Imports GAdmin
Imports GBasic

''' <summary>
''' The administration's clearing of the control of sales through the launcher (GLauncher.exe
''' GAdmin send|receive|reset|delete ...) on the data folder and its exchange drive, with rows of cash desks 07 and 08 in the control
''' table and the sale screen's control.
''' </summary>
Public Class ControlSaleLauncherTests
    Implements IDisposable

    Private ReadOnly Control As New GControlSale()
    Private ReadOnly Sale As New GMDBDAO()

    Public Sub New()
        SuiteFolders.Register()
        Dim data As String = SuiteFolders.DataFolder
        Directory.CreateDirectory(Path.Combine(data, "Admin"))
        ' The model's GAdmin.ini overwrites any earlier copy, so each test starts from the same
        ' settings.
        File.Copy(Path.Combine(data, "ModelAdmin", "GAdmin.ini"), Path.Combine(data, "Admin", "GAdmin.ini"), True)
        Assert.True(New GADMGlobal().GADMI.Init(New GBString("1")), GBasicGlobal.GB.Error.message.Message)
        Assert.True(Control.ConnectGControlSale())
        Assert.True(Sale.Init(Path.Combine(GBasicGlobal.GB.GLocalPath, "LOCALDB", GBasicGlobal.GB.ActiveSeasonCode, "guiSale.mdb")))
        ' Rows left by a run that failed before Dispose would break the ordered array comparisons,
        ' so they are removed before seeding.
        Clear()
        For Each state As String() In {New String() {"GADM-1", "07", "0"}, New String() {"GADM-2", "07", "1"}, New String() {"GADM-3", "08", "0"}}
            ' For GADM-2 this gives ('1', 'GADM-2', 'ADMIN', '07', 'M1', 1, #03/05/2024#). Desk 07
            ' gets positions 0 and 1 and desk 08 gets position 0, all dated 5 March 2024 in the
            ' Jet month-first date literal.
            Dim values As String = "('1', '" & state(0) & "', 'ADMIN', '" & state(1) & "', 'M1', " & state(2) & ", #03/05/2024#)"
            Assert.True(Control.MDBCS.ExecuteQuery("INSERT INTO CCashState (CompanyCode, InternalRef, UserCode, CashDeskCode, CashDeskModelCode, PositionNumber, AccountingDate) VALUES " & values))
            Assert.True(Sale.ExecuteQuery("INSERT INTO SCashStateControl (CompanyCode, InternalRef, UserCode, CashDeskCode, CashDeskModelCode, PositionNumber, AccountingDate) VALUES " & values))
        Next
    End Sub

    Private Sub Clear()
        Control.MDBCS.ExecuteQuery("DELETE FROM CCashState WHERE InternalRef LIKE 'GADM-%'")
        Sale.ExecuteQuery("DELETE FROM SCashStateControl WHERE InternalRef LIKE 'GADM-%'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clear()
        Sale.Dispose()
        Control.DisconnectGControlSale()
    End Sub

    ''' <summary>
    ''' Returns only this test's references, in InternalRef order, so that assertions can compare
    ''' whole arrays. The recordset is closed before returning.
    ''' </summary>
    Private Shared Function Refs(ByVal db As GMDBDAO, ByVal Table As String) As String()
        Dim rs As DAO.Recordset = Nothing
        Dim n As Integer
        Assert.True(db.ExecuteQueryWithResult("SELECT InternalRef FROM " & Table & " WHERE InternalRef LIKE 'GADM-%' ORDER BY InternalRef", rs, n))
        Dim list As New List(Of String)
        Do While Not rs.EOF
            list.Add(CStr(rs.Fields(0).Value))
            rs.MoveNext()
        Loop
        rs.Close()
        Return list.ToArray()
    End Function

    <Fact>
    Public Sub Reset_KeepsOnlyTheCashDesksOwnControlRows()
        Dim launcher As New EntryLauncher("GAdmin", "reset", "07")
        Assert.Equal("OK", MessageBoxes.Answer("OK"))
        launcher.WaitForEnd()

        ' Only desk 08's GADM-3 goes; both rows of the named desk 07 stay.
        Assert.Equal({"GADM-1", "GADM-2"}, Refs(Control.MDBCS, "CCashState"))
    End Sub

    <Fact>
    Public Sub SendThenReceive_GoThroughTheShippedExchangeDrive()
        Dim zip As String = Path.Combine(SuiteFolders.DataFolder, "Exchange", "1-07.ZIP")
        ' Cash desk 07's shift, still open, as its sale screen keeps it.
        Clear()
        Assert.True(Sale.ExecuteQuery("INSERT INTO SCashStateControl (CompanyCode, InternalRef, UserCode, CashDeskCode, CashDeskModelCode, CreationDate, PositionNumber, AccountingDate, NumFirstTicket, NumLastTicket, Status, TurnOver) VALUES ('1', 'GADM-4', 'ADMIN', '07', 'M1', #03/05/2024#, 0, #03/05/2024#, 1, 9, 1, 120.5)"))
        Try
            Dim launcher As New EntryLauncher("GAdmin", "send", "07")
            Assert.Equal("OK", MessageBoxes.Answer("OK"))
            launcher.WaitForEnd()
            Assert.True(File.Exists(zip))
            ' GADM-4 is now gone from the sale database too, so the only way it can reach
            ' CCashState is through the ZIP that receive reads.
            Clear()
            launcher = New EntryLauncher("GAdmin", "receive")
            Assert.Equal("OK", MessageBoxes.Answer("OK"))
            launcher.WaitForEnd()
            Assert.Equal({"GADM-4"}, Refs(Control.MDBCS, "CCashState"))
        Finally
            ' Removed even on failure, so a later run's File.Exists check cannot pass on a
            ' leftover archive.
            File.Delete(zip)
        End Try
    End Sub

    <Fact>
    Public Sub Delete_RemovesTheCashStateGiven_FromBothControls()
        ' Desk 07, model M1, user ADMIN, position 1 and date 2024-03-05 match GADM-2 alone, so
        ' both tables must keep only GADM-1 and GADM-3.
        Dim launcher As New EntryLauncher("GAdmin", "delete", "07", "M1", "ADMIN", "1", "2024-03-05")
        Assert.Equal("OK", MessageBoxes.Answer("OK"))
        launcher.WaitForEnd()

        Assert.Equal({"GADM-1", "GADM-3"}, Refs(Control.MDBCS, "CCashState"))
        Assert.Equal({"GADM-1", "GADM-3"}, Refs(Sale, "SCashStateControl"))
    End Sub
End Class
