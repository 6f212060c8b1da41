Option Strict Off
Option Explicit On
Imports GBasic
Imports GData

''' <summary>
''' The sale screen's part for the access-control windows (GWGSDControl over the site's access
''' control, GSDControl).
''' </summary>
Friend Module AccessControlEntries

    ''' <summary>
    ''' GLauncher GWGSDControl &lt;card&gt;: the permissions the access control holds for the card
    ''' ("chip-serial"), shown with their actions (block the card or permissions, ride history, print);
    ''' GLauncher GWGSDControl: the control report, asked for its card, cash desk and dates.
    ''' </summary>
    Friend Sub AccessControl(ByVal Args() As String)
        Dim Control As GWGSDControl.GGWGSDControl = New GWGSDControl.GWGSDCGlobal().GWGSDC
        If Not Control.Init() OrElse GSDControl.GAccessControl.CurrentAccessControl Is Nothing Then
            GUI.GErrorMessage.Display(GBasicGlobal.GB.Error)
            Exit Sub
        End If
        Dim Main As New frmMain
        Main.Text = "GWGSDControl"
        AddHandler Main.Shown, Sub()
                                   If Args.Length > 1 Then
                                       Dim Carrier As New GSDControl.DataCarrierIdView(Args(1))
                                       Dim Read As GSDControl.PermissionResponseView = GSDControl.GAccessControl.CurrentAccessControl.ReadPermissions(Program.Company.Code.Value, Carrier)
                                       Dim Selected As GSDControl.GPermissionCollection = Nothing
                                       Control.Display(New GSDControl.IReaderPermission.ReadPermissionData(Carrier, Read.Permissions.ToArray()), Program.Company.Code.Value, Program.Cashier, New GPriceGroup, True, True, Selected)
                                   Else
                                       Control.ShowReport(Program.Company.Code, GWGSDControl.GDeclaration.EReportControlName.ERCNRestPoint, GWGSDControl.GDeclaration.ECallWindow.ECWSale)
                                   End If
                                   Main.Close()
                               End Sub
        Application.Run(Main)
    End Sub

End Module
