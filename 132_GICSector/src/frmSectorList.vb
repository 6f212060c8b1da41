' On load the form asks the latest GGICSector for every sector's generated follow-up and lists
' them, keeping the follow-ups in FollowUps in the same order, so a row's index picks its
' follow-up. The buttons pass these already generated follow-ups to WriteSheets or WriteRecap, and
' Done reports the outcome. Nothing is regenerated while the form stays open.
Option Strict Off
Option Explicit On

Imports GBasic

''' <summary>
''' The sector contract customers with their turnover, what is paid and the rest to invoice. Sheets
''' writes the follow-up sheets of the sectors selected (all when none is), Recap the recap of all.
''' </summary>
Friend Class frmSectorList
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' HideSelection is off so that the selected rows stay visible while a button has focus.
    ''' </summary>
    Friend WithEvents ListSector As New ListView With {.View = View.Details, .FullRowSelect = True, .MultiSelect = True, .HideSelection = False, .Location = New Point(12, 12), .Size = New Size(560, 260), .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
    Friend WithEvents cmdSheets As New Button With {.Text = "Fiches", .Location = New Point(255, 285), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
    Friend WithEvents cmdRecap As New Button With {.Text = "Récapitulatif", .Location = New Point(336, 285), .Width = 95, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
    Friend WithEvents cmdClose As New Button With {.Text = "Fermer", .Location = New Point(497, 285), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
    Friend WithEvents lblDone As New Label With {.Location = New Point(12, 290), .AutoSize = True, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}

    ''' <summary>The sectors' follow-ups, in the list's order.</summary>
    Private FollowUps As New List(Of GContractFollowup)

    Public Sub New()
        MyBase.New()
        Text = "Suivis des secteurs"
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(584, 320)
        ListSector.Columns.Add("Code", 70)
        ListSector.Columns.Add("Nom", 200)
        ListSector.Columns.Add("Chiffre d'affaires", 95, HorizontalAlignment.Right)
        ListSector.Columns.Add("Déjà réglé", 90, HorizontalAlignment.Right)
        ListSector.Columns.Add("Reste à facturer", 95, HorizontalAlignment.Right)
        Controls.AddRange(New Control() {ListSector, cmdSheets, cmdRecap, cmdClose, lblDone})
        CancelButton = cmdClose
    End Sub

    Private Sub frmSectorList_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Cursor = Cursors.WaitCursor
        ' On failure the error is shown, yet the sectors generated before it are still listed,
        ' because FindAllSectors adds to the list as it goes.
        If Not GGlobal.GICSI.FindAllSectors(FollowUps) Then GUI.GErrorMessage.Display(UpgradeSupport.GBasicGBGlobal_definst.GB.Error, True, "")
        For Each CF As GContractFollowup In FollowUps
            ListSector.Items.Add(New ListViewItem(New String() {Trim(CF.ContractCustomer.Code.Value), CF.ContractCustomer.Name.Value,
                UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(CF.TurnOver.Value),
                UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(CF.SalePayment.Value + CF.TermPayment.Value),
                UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(CF.InvoiceRest.Value)}))
        Next
        Cursor = Cursors.Default
    End Sub

    Private Sub cmdSheets_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSheets.Click
        Dim Selected As New List(Of GContractFollowup)
        ' These indices match FollowUps because the rows are added in FollowUps' order and nothing
        ' here sorts them.
        For Each i As Integer In ListSector.SelectedIndices
            Selected.Add(FollowUps(i))
        Next
        ' With no row selected, every listed sector gets its sheet, using FollowUps itself.
        If Selected.Count = 0 Then Selected = FollowUps
        ' WriteSheets stops at the first failure. With three sectors selected and the second
        ' failing, the first workbook is saved and the third is never attempted.
        Done(GGlobal.GICSI.WriteSheets(Selected))
    End Sub

    Private Sub cmdRecap_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdRecap.Click
        ' The recap ignores the selection and always covers every listed sector.
        Done(GGlobal.GICSI.WriteRecap(FollowUps))
    End Sub

    ''' <summary>Tells under the list where the workbooks went, or shows the error.</summary>
    Private Sub Done(ByVal Ok As Boolean)
        If Ok Then
            ' A relative Output such as Suivis shows as G7Path\Suivis, while a rooted folder is
            ' shown as it stands.
            lblDone.Text = "Classeurs écrits dans " & GGICSector.Folder(GGlobal.OutputPath)
        Else
            GUI.GErrorMessage.Display(UpgradeSupport.GBasicGBGlobal_definst.GB.Error, True, "")
        End If
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click
        Close()
    End Sub
End Class
