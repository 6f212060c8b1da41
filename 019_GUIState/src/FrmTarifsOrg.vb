' Edits, for each duration of use, the split of insurance between CLUB, STGM and STNF for adults
' and children. Each action builds a fresh GASSU keyed by the duration read from TxtDuree. Rates
' lines up its six amounts with the six boxes. Search fills the boxes, save updates an existing
' duration or adds a new one, and delete removes it through MAssu.
Option Strict Off
Option Explicit On

''' <summary>
''' Tariffs of the split per organisation (menu MNU_TarOrg): for a duration of use, the part of the
''' insurance that goes to CLUB, STGM and STNF for an adult and a child (GSTATE.GASSU, table
''' RepAssurance), which the split report FrmRepOrganismes applies.
''' </summary>
Friend Class FrmTarifsOrg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The shared instance is created on first use and again once the old one has been disposed.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As FrmTarifsOrg
    Public Shared ReadOnly Property DefInstance() As FrmTarifsOrg
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then m_vb6FormDefInstance = New FrmTarifsOrg()
            Return m_vb6FormDefInstance
        End Get
    End Property

    ''' <summary>
    ''' One GMASSU serves every search, save and delete on the form.
    ''' </summary>
    Private MAssu As New GSTATE.GMASSU
    Friend TxtDuree As New TextBox
    ''' <summary>CLUB, STGM, STNF adult, then CLUB, STGM, STNF child.</summary>
    Friend TxtRates() As TextBox = {New TextBox, New TextBox, New TextBox, New TextBox, New TextBox, New TextBox}
    Friend WithEvents CMDRechercher As New Button With {.Text = "Rechercher"}
    Friend WithEvents CMDEnregistrer As New Button With {.Text = "Enregistrer"}
    Friend WithEvents CMDSupprimer As New Button With {.Text = "Supprimer"}
    Friend WithEvents CMDQuit As New Button With {.Text = "Quitter"}

    Public Sub New()
        Dim Labels() As String = {"CLUB adulte", "STGM adulte", "STNF adulte", "CLUB enfant", "STGM enfant", "STNF enfant"}
        Dim fields As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2}
        fields.Controls.Add(New Label With {.Text = "Durée d'usage"})
        fields.Controls.Add(TxtDuree)
        ' Each label is added just before its box, so in the two-column panel they share a row.
        For i As Integer = 0 To 5
            fields.Controls.Add(New Label With {.Text = Labels(i)})
            fields.Controls.Add(TxtRates(i))
        Next
        fields.Controls.AddRange(New Control() {CMDRechercher, CMDEnregistrer, CMDSupprimer, CMDQuit})
        Controls.Add(fields)
        Text = "Tarifs des répartitions par organismes"
        Height = 360
    End Sub

    Private Function Rates(ByVal Ass As GSTATE.GASSU) As GBasic.GBDouble()
        ' Follows the order of TxtRates and of the labels, so index i pairs a box with its amount.
        Return New GBasic.GBDouble() {Ass.CLUBAdulte, Ass.STGMAdulte, Ass.SNTFAdulte, Ass.CLUBEnfant, Ass.STGMEnfant, Ass.SNTFEnfant}
    End Function

    Private Function Current() As GSTATE.GASSU
        Current = New GSTATE.GASSU
        ' Val reads the leading number and CInt rounds it, so "12 mois" gives 12, "7.5" gives 8
        ' and an empty box gives 0.
        Current.duree = CInt(Val(TxtDuree.Text))
    End Function

    Private Sub CMDRechercher_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMDRechercher.Click
        Dim Ass As GSTATE.GASSU = Current()
        If Not MAssu.FindAssByDuree(Ass) Then
            MsgBox("Aucune répartition pour cette durée.")
            Exit Sub
        End If
        For i As Integer = 0 To 5
            TxtRates(i).Text = CStr(Rates(Ass)(i).Value)
        Next
    End Sub

    Private Sub CMDEnregistrer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMDEnregistrer.Click
        If Not IsNumeric(TxtDuree.Text) Then
            MsgBox("Saisissez la durée d'usage.")
            Exit Sub
        End If
        Dim Ass As GSTATE.GASSU = Current()
        ' The lookup uses a separate object, and only its result decides between UpdateAss and
        ' AddNewAss.
        Dim Exists As Boolean = MAssu.FindAssByDuree(Current())
        For i As Integer = 0 To 5
            ' A box that is not numeric saves 0 for that amount.
            Rates(Ass)(i).Value = If(IsNumeric(TxtRates(i).Text), CDbl(TxtRates(i).Text), 0)
        Next
        If Not If(Exists, MAssu.UpdateAss(Ass, True), MAssu.AddNewAss(Ass, True)) Then MsgBox("Erreur lors de l'enregistrement de la durée " & Ass.duree)
    End Sub

    Private Sub CMDSupprimer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMDSupprimer.Click
        ' Deletes the duration Val reads from the box; nothing is checked first.
        If Not MAssu.DeleteAss(Current(), True) Then MsgBox("Erreur lors de la suppression de la durée " & TxtDuree.Text)
    End Sub

    Private Sub CMDQuit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMDQuit.Click
        Me.Close()
    End Sub
End Class
