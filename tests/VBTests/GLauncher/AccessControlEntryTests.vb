''' <summary>GLauncher GWGSDControl &lt;card&gt;: the card's permissions the access control holds, in the permissions window.</summary>
Public Class AccessControlEntryTests

    <Fact>
    Public Sub Card_ShowsItsPermissions()
        ' The six-digit random serial keeps this permission apart from rows left by other runs.
        Dim serial As String = (100000 + New Random().Next(800000)).ToString()
        CardSite.Run("GData", "INSERT INTO AccessPermission (PermissionId, ControlId, PermissionNumber, CompanyCode, SerialNumber, TicketCompanyCode, TicketCode, Usage, Label, StartValidity, EndValidity, Status, CreationDate) VALUES ('L" & serial & "', 1, " & serial & ", '1', '1-" & serial & "', '1', 'JOUR', 1, 'Forfait jour', CURRENT_DATE, CURRENT_DATE + 1, 0, CURRENT_TIMESTAMP)")
        Try
            LibraryLauncher.Start("GWGSDControl", "1-" & serial)
            Dim display As Form = LibraryLauncher.WaitForWindow("frmDisplay")
            ' The tree is read through Invoke because the window's controls belong to the launched
            ' program's UI thread.
            Dim nodes As String() = display.Invoke(Function() CType(display.Controls.Find("TVPermissions", True).Single(), TreeView).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
            Assert.Single(nodes)
            ' The nodes are read before the click, which closes the window and lets the program
            ' end.
            LibraryLauncher.ClickOn(display, "cmdReadAnother")
            LibraryLauncher.WaitEnded()
            Assert.StartsWith("1 : ", nodes(0))
        Finally
            ' Finally deletes the permission even when an assertion or the launch fails.
            CardSite.Run("GData", "DELETE FROM AccessPermission WHERE PermissionId='L" & serial & "'")
        End Try
    End Sub
End Class
