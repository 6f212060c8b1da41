' Edits the day value per price group, with and without insurance. The list shows each ValJourAss
' row as tab-separated text. Choosing a line copies its parts into the three boxes. Saving or
' deleting works on a fresh GValJourAss keyed by the trimmed code, then reloads the list from the
' table.
Option Strict Off
Option Explicit On

''' <summary>
''' Day tariffs (menu MNU_Tar_Jour): the value of a day with and without insurance per price group
''' (GSTATE.GValJourAss, table ValJourAss), which the insured-days journal counts with.
''' </summary>
Friend Class FrmTarJours
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The shared instance is created on first use and again once the old one has been disposed,
    ''' for example after it was closed.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As FrmTarJours
    Public Shared ReadOnly Property DefInstance() As FrmTarJours
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then m_vb6FormDefInstance = New FrmTarJours()
            Return m_vb6FormDefInstance
        End Get
    End Property

    Friend WithEvents LstTarifs As New ListBox With {.Dock = DockStyle.Fill}
    Friend TxtCode As New TextBox, TxtValAss As New TextBox, TxtValSansAss As New TextBox
    Friend WithEvents CMDEnregistrer As New Button With {.Text = "Enregistrer"}
    Friend WithEvents CMDSupprimer As New Button With {.Text = "Supprimer"}
    Friend WithEvents CMDQuit As New Button With {.Text = "Quitter"}

    Public Sub New()
        Dim fields As New TableLayoutPanel With {.Dock = DockStyle.Bottom, .ColumnCount = 2, .AutoSize = True}
        fields.Controls.AddRange(New Control() {New Label With {.Text = "Groupe de prix"}, TxtCode, New Label With {.Text = "Avec assurance"}, TxtValAss, New Label With {.Text = "Sans assurance"}, TxtValSansAss, CMDEnregistrer, CMDSupprimer, CMDQuit})
        Controls.Add(LstTarifs)
        Controls.Add(fields)
        Text = "Tarifs journées"
        ' The list is filled once the form is built, then again after each save or delete.
        LoadList()
    End Sub

    ''' <summary>Lists the ValJourAss rows: code, then the values with and without insurance.</summary>
    Private Sub LoadList()
        Dim Valas As New GSTATE.GValJourAss
        LstTarifs.Items.Clear()
        ' FindFirst and FindNext step through the table on the same object, which holds each row
        ' in turn.
        Dim Found As Boolean = Valas.FindFirst()
        While Found
            LstTarifs.Items.Add(Valas.PriceGroup_Code.Value & vbTab & Valas.ValAss.Value & vbTab & Valas.ValSansAss.Value)
            Found = Valas.FindNext()
        End While
    End Sub

    Private Sub LstTarifs_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LstTarifs.SelectedIndexChanged
        If LstTarifs.SelectedIndex < 0 Then Exit Sub
        ' Depends on LoadList's format: part 0 is the code, 1 the value with insurance and 2 the
        ' value without.
        Dim Parts() As String = CStr(LstTarifs.SelectedItem).Split(CChar(vbTab))
        TxtCode.Text = Parts(0)
        TxtValAss.Text = Parts(1)
        TxtValSansAss.Text = Parts(2)
    End Sub

    Private Function Current() As GSTATE.GValJourAss
        Current = New GSTATE.GValJourAss
        ' The code is trimmed, so "  P1 " and "P1" address the same row.
        Current.PriceGroup_Code.Value = Trim(TxtCode.Text)
    End Function

    Private Sub CMDEnregistrer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMDEnregistrer.Click
        ' Nothing is saved unless there is a code and both values are numbers.
        If Trim(TxtCode.Text) = "" Or Not IsNumeric(TxtValAss.Text) Or Not IsNumeric(TxtValSansAss.Text) Then
            MsgBox("Saisissez le groupe de prix et les deux valeurs.")
            Exit Sub
        End If
        Dim Valas As GSTATE.GValJourAss = Current()
        ' A second fresh object is used for the lookup; only its result matters, choosing Update
        ' when the code exists and AddNew otherwise.
        Dim Exists As Boolean = GSTATEGSGLobal_definst.GSTA.FindValForInsDayByPG(Current())
        Valas.ValAss.Value = CDbl(TxtValAss.Text)
        Valas.ValSansAss.Value = CDbl(TxtValSansAss.Text)
        If Not If(Exists, Valas.Update(True), Valas.AddNew(True)) Then MsgBox("Erreur lors de l'enregistrement du tarif " & Valas.PriceGroup_Code.Value)
        LoadList()
    End Sub

    Private Sub CMDSupprimer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMDSupprimer.Click
        ' Deletes by the trimmed code in the box, whichever line is selected.
        If Not Current().Delete(True) Then MsgBox("Erreur lors de la suppression du tarif " & TxtCode.Text)
        LoadList()
    End Sub

    Private Sub CMDQuit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMDQuit.Click
        Me.Close()
    End Sub
End Class
