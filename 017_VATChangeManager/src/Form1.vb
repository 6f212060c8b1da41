' Switches a price database between an old and a new VAT rate by converting the tax-inclusive
' prices of vehicle tickets and keeping the other version as a file copy beside it. The
' calculation pass copies gdata.mdb to gdataold.mdb, reads the tax periods to find the future rate
' and the rate it replaces, collects matching tickets from vehicle price groups, and rewrites
' their prices inside one transaction. The two radio buttons then swap versions: each swap saves
' the live database under the name of the version being left and restores the other copy, deleting
' that copy afterwards. Form1_Load works out the current state from which backup file exists.
' PrintVat fills the rate fields, and GetTickets and ModifyPrice rely on them, so it must run
' first.
Imports System
Imports System.IO
Imports GBasic
Imports GData
Public Class Form1

    ''' <summary>
    ''' Tax code of the future period chosen by PrintVat, later matched against each ticket's tax
    ''' code.
    ''' </summary>
    Dim SelectedTaxCode As String = String.Empty
    ''' <summary>
    ''' Rates are stored as percentages, for example 20 for 20 %, and divided by 100 wherever they
    ''' are displayed or applied. OldRate stays 0 if no earlier rate differing from the future one
    ''' is found.
    ''' </summary>
    Dim FutureRate As Double = 0
    Dim OldRate As Double = 0
    ''' <summary>
    ''' Counts only price records whose main price was converted, not those where only the
    ''' extra-unit price changed.
    ''' </summary>
    Dim UpdateNbr As Integer = 0
    ''' <summary>
    ''' Stays False during Load so that setting the radio buttons there does not fire a database
    ''' swap in the CheckedChanged handlers.
    ''' </summary>
    Dim FrmLoaded As Boolean = False
    Dim Log As New GLogFile

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ProgressBar1.Visible = False

        MyGbasic.GB.Init(True)
        ' gdataold.mdb holds the old-rate version, so the live database is on the new rate;
        ' recalculation is blocked.
        If System.IO.File.Exists(Path.Combine(MyGbasic.GB.GPath, "DB\gdataold.mdb")) Then
            RadioButton1.Checked = False
            RadioButton2.Checked = True
            cmdCalcul.Enabled = False
        Else
            ' gdatanew.mdb holds the new-rate version, so the live database is back on the old
            ' rate.
            If System.IO.File.Exists(Path.Combine(MyGbasic.GB.GPath, "DB\gdatanew.mdb")) Then
                RadioButton1.Checked = True
                RadioButton2.Checked = False
                cmdCalcul.Enabled = False
            Else
                ' With no backup, no calculation has been done yet, so swapping is disabled and
                ' only the calculation is offered.
                GroupBox1.Enabled = False
                txtLog.AppendText("Avant toute exécution de ce programme, nous conseillons d'effectuer une sauvegarde de vos données générales." + vbCrLf)
            End If
        End If
        ' A gdata.ldb file next to the database is treated as the database being open elsewhere;
        ' the program exits at once with End.
        CheckIfInUse()
        FrmLoaded = True
        Log.Init(Path.Combine(MyGbasic.GB.G7Path, "Log\VatManager.log"))
    End Sub

    Private Sub CheckIfInUse()
        If System.IO.File.Exists(Path.Combine(MyGbasic.GB.GPath, "DB\gdata.ldb")) Then
            MsgBox("La base de données générale est utilisée, fermez toutes les applications G7 et relancez ce programme", MsgBoxStyle.Critical)
            End
        End If
    End Sub

    ''' <summary>
    ''' Appends one TaxPeriod per row to Vats and returns the query's success flag. The result set
    ''' is closed whenever it was created, even if the query reported failure.
    ''' </summary>
    Private Function ReadVAT(ByRef Vats As List(Of TaxPeriod)) As Boolean
        Dim Query As String = "SELECT CompanyCode, Rate, StartDate, Tax_Code FROM TaxPeriod"
        Dim NbRecord As Integer = 0
        Dim rs As GMDBResultSet = Nothing
        Dim ret As Boolean = MyGdata.GD.ExecuteQueryWithResult(Query, rs, NbRecord)
        If ret Then
            While Not rs.EOF
                Dim CompanyCode As New GBString
                Dim Rate As New GBDouble
                Dim StartDate As New GBDate
                Dim TaxCode As New GBString
                CompanyCode.SQLToVB(rs.rdoColumns("Companycode").Value)
                Rate.SQLToVB(rs.rdoColumns("Rate").Value)
                StartDate.SQLToVB(rs.rdoColumns("StartDate").Value)
                TaxCode.SQLToVB(rs.rdoColumns("Tax_Code").Value)
                Dim Vat As New TaxPeriod(CompanyCode.Value, Rate.Value, StartDate.Value, TaxCode.Value)
                Vats.Add(Vat)
                rs.MoveNext()
            End While
        End If
        If rs IsNot Nothing Then
            rs.Close()
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Lists every period and decides the rates for the run. If several periods start after today,
    ''' the last one in read order wins. OldRate becomes the last period of that same tax code whose
    ''' rate differs from the future rate. Returns False when no future period exists.
    ''' </summary>
    Private Function PrintVat(ByVal Vats As List(Of TaxPeriod)) As Boolean
        For Each Vat As TaxPeriod In Vats
            TextAdder(Vat.ToString + vbCrLf)
            If Vat.StartDate > Today Then
                SelectedTaxCode = Vat.TaxCode
                FutureRate = Vat.TaxRate
            End If
        Next
        If String.IsNullOrEmpty(SelectedTaxCode) Then
            TextAdder("Le futur taux n'est pas défini, l'exécution du programme n'est pas possible" + vbCrLf)
            Return False
        End If
        For Each Vat As TaxPeriod In Vats
            If Vat.TaxCode = SelectedTaxCode Then
                If Not Vat.TaxRate = FutureRate Then
                    OldRate = Vat.TaxRate
                End If
            End If
        Next
        TextAdder(("Le traitement doit porter sur la taxe " + SelectedTaxCode + vbCrLf))
        ' Example: OldRate 19.6 and FutureRate 20 give 0.196 and 0.2, which format "P" shows as
        ' 19.60 % and 20.00 %.
        TextAdder(("Le taux doit être passé de " + (OldRate / 100).ToString("P") + " à " + (FutureRate / 100).ToString("P") + vbCrLf))
        Refresh()
        Return True
    End Function

    ''' <summary>
    ''' Only price groups of Vehicle type are scanned. ret is overwritten by each scanned group, and
    ''' GetTicketsFromPriceGoup returns True, so after a successful group lookup the result is True.
    ''' </summary>
    Private Function GetTickets(ByVal TaxCode As String, ByRef Tickets As List(Of Ticket)) As Boolean
        Dim PriceGroups As New List(Of GPriceGroup)
        Dim ret As Boolean = MyGdata.GD.FindAllPriceGroup(MyGdata.GD.CompanyCode, PriceGroups)
        If ret Then
            ProgressBar1.Visible = True
            ProgressBar1.Maximum = PriceGroups.Count
            ProgressBar1.Step = 1
            ProgressBar1.Value = 0
            TextAdder("Traitement des " & PriceGroups.Count & " groupe tarifaires" + vbCrLf)
            TextAdder("Recherche des titres au taux de " + (OldRate / 100).ToString("P") + vbCrLf)
            Refresh()
            For Each PriceGroup As GPriceGroup In PriceGroups
                If PriceGroup.PGType = GData.GDeclaration.EPriceGroupType.Vehicle Then
                    ' Tickets are appended group by group, so tickets of one price group end up
                    ' next to each other in the list; ModifyPrice depends on this ordering.
                    ret = GetTicketsFromPriceGoup(TaxCode, PriceGroup, Tickets)
                End If
                ProgressBar1.PerformStep()
                Refresh()
            Next
        Else
            TextAdder("Erreur sur la recherche des groupes tarifaires" + vbCrLf)
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Walks the group's tickets with FindFirstTicket/FindNextTicket and keeps those whose tax code
    ''' matches without regard to case. Always returns True.
    ''' </summary>
    Private Function GetTicketsFromPriceGoup(ByVal TaxCode As String, ByVal PriceGroup As GPriceGroup, ByRef Tickets As List(Of Ticket)) As Boolean
        Dim Tick As New GTicket
        Dim ret As Boolean = PriceGroup.FindFirstTicket(Tick)
        While ret
            If Tick.TaxCode.Value.ToUpper = TaxCode.ToUpper Then
                Dim MyTicket As New Ticket
                MyTicket.Tick = Tick
                MyTicket.PriceGroup = PriceGroup
                Tickets.Add(MyTicket)
            End If
            ' A fresh GTicket is needed because the previous object may have been stored in the
            ' list; reusing it would let the next fetch change an entry already kept.
            Tick = New GTicket
            ret = PriceGroup.FindNextTicket(Tick)
        End While
        Return True
    End Function

    Private Sub cmdQuit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdQuit.Click
        End
    End Sub

    ''' <summary>
    ''' Displays the currency's rounding precision and rule, with two sample amounts rounded in Up
    ''' mode, the same mode ModifyPrice uses.
    ''' </summary>
    Private Sub PrintRoundingRules()
        TextAdder("L'arrondi pour ces calculs sera le suivant:" + vbCrLf)
        TextAdder("PRECISION : " + MyGdata.GD.MainCurrency.BusinessRound.Value.ToString("C") + vbCrLf)
        TextAdder(("REGLE : " + GetRule() + vbCrLf))
        TextAdder("Exemple 1 : 10,556 ==> " + MyGdata.GD.MainCurrency.CalculateBusinessAmount(10.556, GData.GDeclaration.ERoundMode.Up).ToString("C") + vbCrLf)
        TextAdder("Exemple 2 : 10.445 ==> " + MyGdata.GD.MainCurrency.CalculateBusinessAmount(10.445, GData.GDeclaration.ERoundMode.Up).ToString("C") + vbCrLf)
    End Sub

    ''' <summary>
    ''' Maps the currency's rounding rule to a French label; any other value gives an empty label.
    ''' </summary>
    Private Function GetRule() As String
        Dim MyRule As String
        Select Case MyGdata.GD.MainCurrency.BusinessRoundRule
            Case GBasic.GDeclaration.ERoundDoubleMode.ERDRound
                MyRule = "Au plus proche"
            Case GBasic.GDeclaration.ERoundDoubleMode.ERDFloor
                MyRule = "A l'inférieur"
            Case GBasic.GDeclaration.ERoundDoubleMode.ERDCeiling
                MyRule = "Au supérieur"
            Case Else
                MyRule = String.Empty
        End Select
        Return MyRule
    End Function

    ''' <summary>
    ''' The order matters: the copy is made before any change, so gdataold.mdb holds the old rates.
    ''' Every failure or cancel deletes that copy so the next Load does not take the change as done.
    ''' On success the copy is kept as the old-rate version.
    ''' </summary>
    Private Sub cmdCalcul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCalcul.Click
        CopyTo55()
        Dim ret As Boolean = MyGdata.GD.Init
        cmdCalcul.Enabled = False
        Dim Vats As New List(Of TaxPeriod)
        If ret Then
            ret = ReadVAT(Vats)
        End If
        If ret Then
            ret = PrintVat(Vats)
        End If
        If Not ret Then
            System.IO.File.Delete(Path.Combine(MyGbasic.GB.GPath, "DB\gdataold.mdb"))
            Exit Sub
        End If
        PrintRoundingRules()
        TextAdder(("Une fois les calculs terminés, ce programme vous permettra d'activer l'ancien ou le nouveau taux sur votre central" + vbCrLf))
        Dim MyRep As MsgBoxResult = MsgBox("Voulez vous continuer le programme sur les indications affichées", MsgBoxStyle.OkCancel)
        If MyRep = MsgBoxResult.Cancel Then
            System.IO.File.Delete(Path.Combine(MyGbasic.GB.GPath, "DB\gdataold.mdb"))
            End
        End If
        TextAdder(("Collecte des informations en cours..." + vbCrLf))
        Refresh()
        Dim Tickets As New List(Of Ticket)
        If ret Then
            ret = GetTickets(SelectedTaxCode, Tickets)
        End If
        If ret Then
            TextAdder("" + vbCrLf + "Il y a " & Tickets.Count & " produits à traiter" + vbCrLf)
        Else
            TextAdder(("Erreur sur la collecte du nombre de produits" + vbCrLf))
            System.IO.File.Delete(Path.Combine(MyGbasic.GB.GPath, "DB\gdataold.mdb"))
            Exit Sub
        End If
        Refresh()
        ' ret is always True here, because every failure above has already left the method.
        If ret Then
            ret = ModifyPrice(Tickets)
        End If
        If ret Then
            TextAdder(("Mise à jour terminée, " + UpdateNbr.ToString + " tarifs sont changés" + vbCrLf))
        Else
            TextAdder(("La Mise à jour à échouée, vous êtes toujours en TVA " + (OldRate / 100).ToString("P") + vbCrLf))
            System.IO.File.Delete(Path.Combine(MyGbasic.GB.GPath, "DB\gdataold.mdb"))
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Converts each matching price from the old to the new rate within one transaction. For every
    ''' ticket it loads the price of each period type of the group's calendar, converts the main and
    ''' extra-unit prices, and saves the record. The first failed save stops both loops and the
    ''' transaction ends with False.
    ''' </summary>
    Private Function ModifyPrice(ByVal Tickets As List(Of Ticket)) As Boolean
        ProgressBar1.Maximum = Tickets.Count
        ProgressBar1.Step = 1
        ProgressBar1.Value = 0
        Dim LastGTCode As String = String.Empty
        Dim PeriodType As New GPeriodType
        Dim PeriodTypeList As New List(Of String)
        Dim ret As Boolean = MyGdata.GD.BeginTransaction
        Dim Line As String = String.Empty
        Dim TransactionOK As Boolean = True
        ' Divisors that turn a tax-inclusive price into the net price and back, for example 19.6
        ' gives 1.196 and 20 gives 1.2.
        Dim OldTTC As Double = (1 + OldRate / 100)
        Dim NewTTC As Double = (1 + FutureRate / 100)
        For Each Tickect As Ticket In Tickets
            ' The period-type list is rebuilt only when the price group changes, which works
            ' because GetTickets appends tickets of one group one after another.
            If Not Tickect.PriceGroup.Code.Value = LastGTCode Then
                LastGTCode = Tickect.PriceGroup.Code.Value
                PeriodTypeList = New List(Of String)
                ret = MyGdata.GD.FindFirstPeriodType(Tickect.PriceGroup.Calendar_CompanyCode, Tickect.PriceGroup.Calendar_Type, Tickect.PriceGroup.Calendar_Code, PeriodType)
                While ret
                    PeriodTypeList.Add(PeriodType.Code.Value)
                    ret = MyGdata.GD.FindNextPeriodType(PeriodType)
                End While
            End If
            ProgressBar1.PerformStep()
            For Each PeriodTypeValue As String In PeriodTypeList
                Dim Price As New GPrice
                ret = MyGdata.GD.FindPrice(Tickect.PriceGroup.CompanyCode, Tickect.PriceGroup.Code, Tickect.Tick.CompanyCode, Tickect.Tick.Code, Tickect.Tick.MinUnit, Tickect.PriceGroup.Calendar_CompanyCode, Tickect.PriceGroup.Calendar_Code, Tickect.PriceGroup.Calendar_Type, New GBString(PeriodTypeValue), MyGdata.GD.MainCurrency.CompanyCode, MyGdata.GD.MainCurrency.Code, Price)
                If ret Then
                    Dim HavePrice As Boolean = True
                    Line = "G.T. : " + Tickect.PriceGroup.Code.Value.PadRight(5) + vbTab + "Titre : " + Tickect.Tick.Code.Value + Tickect.Tick.MinUnit.ToString + vbTab + "Période : " + PeriodTypeValue.PadRight(5) + vbTab
                    ' A null or zero price is left unchanged. Example: 10.00 / 1.196 = 8.3612 net,
                    ' times 1.2 = 10.0334, which is then rounded up by the currency's business
                    ' rounding.
                    If Not Price.Price.DoubleIsNull AndAlso Not Price.Price.Value = 0 Then
                        Line += "Prix : " + Price.Price.Value.ToString("C").PadLeft(10) + " ==> "
                        Dim HTPrice As Double = Price.Price.Value / OldTTC
                        Price.Price.Value = MyGdata.GD.MainCurrency.CalculateBusinessAmount(HTPrice * NewTTC, GData.GDeclaration.ERoundMode.Up)
                        Line += Price.Price.Value.ToString("C") + vbTab
                        HavePrice = False
                    End If
                    ' The extra-unit price is converted the same way but does not clear HavePrice,
                    ' so a record with only this price is still logged as having no price and is
                    ' not counted.
                    If Not Price.MoreUnitPrice.DoubleIsNull AndAlso Not Price.MoreUnitPrice.Value = 0 Then
                        Line += "Prix sup : " + Price.MoreUnitPrice.Value.ToString("C").PadLeft(8) + " ==> "
                        Dim HTPrice As Double = Price.MoreUnitPrice.Value / OldTTC
                        Price.MoreUnitPrice.Value = MyGdata.GD.MainCurrency.CalculateBusinessAmount(HTPrice * NewTTC, GData.GDeclaration.ERoundMode.Up)
                        Line += Price.MoreUnitPrice.Value.ToString("C")
                    End If
                    If HavePrice Then
                        Line += "Pas de prix défini pour cette période"
                    Else
                        UpdateNbr += 1
                    End If
                    Line += vbCrLf
                    TextAdder(Line)
                    ' Update runs for every price found, including ones with nothing converted.
                    TransactionOK = Price.Update(False)
                    If Not TransactionOK Then
                        Exit For
                    End If
                End If
            Next
            If Not TransactionOK Then
                Exit For
            End If
        Next
        ' Passing the overall outcome lets EndTransaction decide between committing and discarding
        ' the changes made in this loop.
        MyGdata.GD.EndTransaction(TransactionOK)
        Return TransactionOK
    End Function

    ''' <summary>
    ''' Saves the live database as gdataold.mdb. A copy exception is only logged. Success is judged
    ''' by whether the file exists afterwards, and the program ends if it does not.
    ''' </summary>
    Private Sub CopyTo55()
        Try
            System.IO.File.Copy(Path.Combine(MyGbasic.GB.GPath, "DB\gdata.mdb"), Path.Combine(MyGbasic.GB.GPath, "DB\gdataold.mdb"))
        Catch ex As Exception
            TextAdder(vbCrLf + ex.Message + vbCrLf)
        End Try
        If Not System.IO.File.Exists(Path.Combine(MyGbasic.GB.GPath, "DB\gdataold.mdb")) Then
            MsgBox("La base de données générale est utilisée, fermez toutes les applications G7 et relancez ce programme", MsgBoxStyle.Critical)
            End
        End If
    End Sub

    ''' <summary>
    ''' Replaces the live database with gdataold.mdb and then deletes that copy, so afterwards only
    ''' the backup of the other version remains on disk. Any failure ends the program.
    ''' </summary>
    Private Sub Restore55()
        If Not System.IO.File.Exists(Path.Combine(MyGbasic.GB.GPath, "DB\gdataold.mdb")) Then
            MsgBox("La sauvegarde est introuvable", MsgBoxStyle.Critical)
            End
        End If
        Try
            System.IO.File.Delete(Path.Combine(MyGbasic.GB.GPath, "DB\gdata.mdb"))
            System.IO.File.Copy(Path.Combine(MyGbasic.GB.GPath, "DB\gdataold.mdb"), Path.Combine(MyGbasic.GB.GPath, "DB\gdata.mdb"))
        Catch ex As Exception
            TextAdder(vbCrLf + ex.Message + vbCrLf)
            MsgBox("La base de données générale est utilisée, fermez toutes les applications G7 et relancez ce programme", MsgBoxStyle.Critical)
            End
        End Try
        If Not System.IO.File.Exists(Path.Combine(MyGbasic.GB.GPath, "DB\gdata.mdb")) Then
            MsgBox("La base de données générale est utilisée, fermez toutes les applications G7 et relancez ce programme", MsgBoxStyle.Critical)
            End
        End If
        System.IO.File.Delete(Path.Combine(MyGbasic.GB.GPath, "DB\gdataold.mdb"))
    End Sub

    ''' <summary>
    ''' Saves the live database as gdatanew.mdb, judged like CopyTo55 by the file existing
    ''' afterwards.
    ''' </summary>
    Private Sub CopyTo7()
        Try
            System.IO.File.Copy(Path.Combine(MyGbasic.GB.GPath, "DB\gdata.mdb"), Path.Combine(MyGbasic.GB.GPath, "DB\gdatanew.mdb"))
        Catch ex As Exception
            TextAdder(vbCrLf + ex.Message + vbCrLf)
        End Try
        If Not File.Exists(Path.Combine(MyGbasic.GB.GPath, "DB\gdatanew.mdb")) Then
            MsgBox("La base de données générale est utilisée, fermez toutes les applications G7 et relancez ce programme", MsgBoxStyle.Critical)
            End
        End If
    End Sub

    ''' <summary>
    ''' Mirror of Restore55 for gdatanew.mdb: restores it over the live database and deletes it.
    ''' </summary>
    Private Sub Restore7()
        If Not File.Exists(Path.Combine(MyGbasic.GB.GPath, "DB\gdatanew.mdb")) Then
            MsgBox("La sauvegarde est introuvable", MsgBoxStyle.Critical)
            End
        End If
        Try
            System.IO.File.Delete(Path.Combine(MyGbasic.GB.GPath, "DB\gdata.mdb"))
            System.IO.File.Copy(Path.Combine(MyGbasic.GB.GPath, "DB\gdatanew.mdb"), Path.Combine(MyGbasic.GB.GPath, "DB\gdata.mdb"))
        Catch ex As Exception
            TextAdder(vbCrLf + ex.Message + vbCrLf)
            MsgBox("La base de données générale est utilisée, fermez toutes les applications G7 et relancez ce programme", MsgBoxStyle.Critical)
            End
        End Try
        If Not System.IO.File.Exists(Path.Combine(MyGbasic.GB.GPath, "DB\gdata.mdb")) Then
            MsgBox("La base de données générale est utilisée, fermez toutes les applications G7 et relancez ce programme", MsgBoxStyle.Critical)
            End
        End If
        System.IO.File.Delete(Path.Combine(MyGbasic.GB.GPath, "DB\gdatanew.mdb"))
    End Sub

    ''' <summary>
    ''' Switching to the old rate: the live new-rate database is kept as gdatanew.mdb, then the
    ''' old-rate copy is restored. This order matters because Restore55 deletes gdata.mdb.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If FrmLoaded Then
            If RadioButton1.Checked Then
                CopyTo7()
                Restore55()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switching to the new rate: the live old-rate database is kept as gdataold.mdb, then the
    ''' new-rate copy is restored.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If FrmLoaded Then
            If RadioButton2.Checked Then
                CopyTo55()
                Restore7()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every message goes both to the on-screen log box and to the log file opened at the end of
    ''' Load.
    ''' </summary>
    Private Sub TextAdder(ByVal message As String)
        txtLog.AppendText(message)
        Log.Log(message, True, False)
    End Sub

End Class
