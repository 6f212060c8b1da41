' Builds per-day payment totals for each cash state of company CCode, from the day after the date
' dernieredate leaves in dinit up to the end of today, and records them through creatligtmp and
' updatligtmp. ControlePV drives everything. A first pass checks every cash state's model code and
' ends the program on an unknown one. RazTabCum is then called, and a second pass from the first
' day found calls TrieCaisse and checkAss for each cash state, with EcrisCaisse running last. The
' routines share module fields instead of parameters: da is the day being processed, CashState the
' current cash state, and l_ret a loop flag that helper queries also overwrite.
Option Strict Off
Option Explicit On

Imports DAO
Imports GBasic
Imports GAccount
Imports System.Math
Imports GData
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Module Gesept
	
	
	''' <summary>
	''' Company code filter used by every cash-state lookup and query in this module.
	''' </summary>
	Public CCode As New GBString
	Public da As New GBDate
	Public dinit As New GBDate
	''' <summary>
	''' Upper bound of both passes, set in ControlePV to today at 23:59:59.
	''' </summary>
	Public jour As New GBDate
	''' <summary>
	''' First day on which the first pass found a cash state; while it stays null the second pass
	''' does not run.
	''' </summary>
	Public premJ As New GBDate
	
	Public tmp As String
    Public CashState As GCashState
	''' <summary>
	''' ControlePV's inner loops test l_ret, which is also assigned from RazTabCum and from the
	''' queries in TrieCaisse and checkAss.
	''' </summary>
	Public l_return As Boolean
	Public l_ret As Boolean
	Public MyInvoice As GInvoicing.GInvoice
	Public respay As GMDBResultSet
    Public ressal As GMDBResultSet
    Public resgrp As GMDBResultSet
	Public nb, nbclient As Integer
	Public reg As RegInt
	Public PvCum As PVInt
	''' <summary>
	''' Row being accumulated: its key fields are set first, then checkKeyTmp decides between
	''' creating a row and adding to an existing one.
	''' </summary>
	Public RegEncours As TabTemp
	Public CodeAss As String
	''' <summary>
	''' IN-list of ticket codes, built by checkAss on a call when it is empty and reused on later
	''' calls once filled.
	''' </summary>
	Public ChaineAss As String
	
	Public testre As Recordset
    Public Const TYPHT As Short = 0
    Public Const TYPTTC As Short = 1

    Public Structure ValFac
        Public MontTTC As Double
        Public MontHT As Double
        Public MontTax As Double
        Public TaxRate As Double
    End Structure

    Public Function ControlePV() As Boolean
        Dim d As String
        ' dinit is moved one day forward before the dialog, and da copies dinit only after the
        ' dialog closes.
        l_return = dernieredate(dinit)
        dinit.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 1, dinit.Value)
        FrmConfDate.DefInstance.ShowDialog()

        ' jour is built from text with 23:59:59 so that any time today still compares as not past
        ' the bound.
        tmp = VB6.Format(Now, "dd/mm/yyyy") & " " & "23:59:59"
        da.Value = dinit.Value
        jour.Value = tmp
        premJ.SetDateNull()

        ' First pass only validates: every cash state from da onwards must have a model code
        ' accepted by checkPV, otherwise a message shows and End stops the program. If
        ' dernieredate returns False this pass is skipped, premJ stays null, and only RazTabCum
        ' and EcrisCaisse run.
        Do While l_return
            CashState = New GCashState
            l_return = GAccountGAGlobal_definst.GA.FindFirstCashState(CCode, da, CashState)
            If l_return Then
                If premJ.DateIsNull Then premJ.Value = da.Value
                d = Trim(CashState.CashDeskModelCode.Value)
                If Not checkPV(d) Then
                    MsgBox("Code PV inconnu : " & d)
                    End
                End If
                l_ret = True
            End If

            Do While l_ret And l_return
                System.Windows.Forms.Application.DoEvents()
                CashState = New GCashState
                l_ret = GAccountGAGlobal_definst.GA.FindNextCashState(CCode, da, CashState)
                If l_ret Then
                    d = Trim(CashState.CashDeskModelCode.Value)
                    If Not checkPV(d) Then
                        MsgBox("Code PV inconnu : " & d)
                        End
                    End If
                End If
            Loop

            ' While da is not past jour, l_return is forced back to True so a day without cash
            ' states does not stop the scan. Past jour, the loop ends at the first day whose
            ' FindFirstCashState returned False.
            da.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 1, da.Value)
            If da.IsInfOrEgalTo(jour) Then l_return = True
        Loop

        l_ret = RazTabCum()

        If premJ.DateIsNull Then
            l_return = False
        Else
            da.Value = premJ.Value
            l_return = True
        End If

        CodeAss = ChercheAss()
        ' Second pass replays the days from premJ to jour, this time posting amounts for each cash
        ' state.
        Do While l_return
            CashState = New GCashState
            l_return = GAccountGAGlobal_definst.GA.FindFirstCashState(CCode, da, CashState)
            If l_return Then
                FrmPrcss.DefInstance.LblInfo.Text = "Traitement du : " & VB6.Format(da.Value, "dd/mm/yyyy")
                TrieCaisse()
                checkAss()
            End If

            ' l_ret here is whatever the last query in TrieCaisse or checkAss left, because they
            ' assign the same module flag. The remaining cash states of the day are read only
            ' while that query succeeds.
            Do While l_ret And l_return
                CashState = New GCashState
                System.Windows.Forms.Application.DoEvents()
                l_ret = GAccountGAGlobal_definst.GA.FindNextCashState(CCode, da, CashState)
                If l_ret Then
                    TrieCaisse()
                    checkAss()
                End If
            Loop

            da.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 1, da.Value)
            If da.IsInfOrEgalTo(jour) Then
                l_return = True
            Else
                l_return = False
            End If
        Loop

        ' EcrisCaisse runs once after both passes, even when no cash state was found.
        EcrisCaisse()

    End Function

    ''' <summary>
    ''' Adds the current cash state's payments to RegEncours rows, one per payment type and currency
    ''' group, keyed by cash desk, day, payment code and currency.
    ''' </summary>
    Public Sub TrieCaisse()
        Dim d As String
        Dim tax As Short
        Dim FDev As New GBString
        Dim dj As New GBDate

        FDev.Value = GDataGDGlobal_definst.GD.MainCurrency.CFormat.Value
        ' Keeps only the text after the last # of the main currency format. For example, #,##0.00
        ' becomes ,##0.00, then #0.00, then 0.00. At that point InStr returns 0 and Mid from 1
        ' leaves the text unchanged. The remainder is the format handed to the SQL converter for
        ' both sums.
        Do
            tax = InStr(FDev.Value, "#")
            FDev.Value = Mid(FDev.Value, tax + 1)
        Loop While tax <> 0


        d = Trim(CashState.CashDeskModelCode.Value)


        'recup paymentoperation
        tmp = "SELECT PaymentTypeCode, sum(" & GBasicGBGlobal_definst.GB.SQLConverter.GCDbl(GAccountGAGlobal_definst.GA.BaseType, GBasicGBGlobal_definst.GB.SQLConverter.GFormatDouble(GAccountGAGlobal_definst.GA.BaseType, "Amount", FDev.VBtoSQL)) & ") as Mont, "
        tmp = tmp & "sum(" & GBasicGBGlobal_definst.GB.SQLConverter.GCDbl(GAccountGAGlobal_definst.GA.BaseType, GBasicGBGlobal_definst.GB.SQLConverter.GFormatDouble(GAccountGAGlobal_definst.GA.BaseType, "Difference", FDev.VBtoSQL)) & ") as Diff, "
        tmp = tmp & "CurrencyCode, sum(CurrencyAmount) as Dev "
        tmp = tmp & "FROM PaymentOperation "
        tmp = tmp & "WHERE CompanyCode " & CCode.VBtoSQLEgal
        tmp = tmp & " AND CashState_InternalRef " & CashState.InternalRef.VBtoSQLEgal
        tmp = tmp & " GROUP BY PaymentTypeCode, CurrencyCode"
        l_ret = GAccountGAGlobal_definst.GA.ExecuteQueryWithResult(tmp, respay, nb)
        ' With no rows, MoveFirst is skipped and the loop ends at once on EOF.
        If nb > 0 Then
            respay.MoveFirst()
        End If
        Do While Not respay.EOF

            SetDerDate(da)
            ' A row is ignored when chargePV fails for the model code, when the sum is null, or
            ' when its absolute value is 0.01 or less.
            If chargePV(d, PvCum) Then
                If Not IsDBNull(respay.rdoColumns("Mont").Value) Then
                    If Abs(respay.rdoColumns("Mont").Value) > 0.01 Then
                        ' An unknown pair of payment type and currency ends the program after the
                        ' message.
                        If Not checkreg(respay.rdoColumns("PaymentTypeCode").Value, respay.rdoColumns("CurrencyCode").Value, reg) Then
                            MsgBox("code reglement : " & respay.rdoColumns("PaymentTypeCode").Value & " ( devise : " & respay.rdoColumns("CurrencyCode").Value & ") inconnu")
                            End
                        Else

                            ' The key fields are set before checkKeyTmp so that the lookup uses
                            ' this cash desk, day, payment code and currency.
                            RegEncours.CodeCaisse = CashState.CashDeskCode.Value
                            RegEncours.daterem = da.Value
                            RegEncours.NumPV = CashState.CashDeskCode.Value
                            RegEncours.CodeReg = reg.CodeInter
                            RegEncours.DevInter = reg.DevInter
                            If Not checkKeyTmp(RegEncours) Then
                                RegEncours.CodePv = PVNumToInter(PvCum.NumPV)
                                RegEncours.CodeReg = reg.CodeInter
                                RegEncours.CodeCaisse = CashState.CashDeskCode.Value
                                RegEncours.daterem = da.Value
                                RegEncours.Montant = respay.rdoColumns("Mont").Value
                                RegEncours.NumPV = CashState.CashDeskCode.Value
                                RegEncours.DevInter = reg.DevInter
                                RegEncours.NumReg = reg.NumReg
                                ' Difference is added unless DevInter is 01, and the currency sum
                                ' is kept unless DevInter is 00. With Mont 100, Diff 0.5 and Dev
                                ' 80: DevInter 02 gives 100.5 and 80, 01 gives 100 and 80, and 00
                                ' gives 100.5 and 0.
                                If reg.DevInter <> "01" Then RegEncours.Montant = RegEncours.Montant + respay.rdoColumns("Diff").Value
                                If reg.DevInter <> "00" Then
                                    RegEncours.MontDev = respay.rdoColumns("Dev").Value
                                Else
                                    RegEncours.MontDev = 0
                                End If
                                creatligtmp(RegEncours)
                            Else
                                ' For an existing row, the amounts are added to the values
                                ' RegEncours holds after checkKeyTmp.
                                RegEncours.Montant = RegEncours.Montant + respay.rdoColumns("Mont").Value
                                If reg.DevInter <> "01" Then RegEncours.Montant = RegEncours.Montant + respay.rdoColumns("Diff").Value
                                If reg.DevInter <> "00" Then
                                    RegEncours.MontDev = RegEncours.MontDev + respay.rdoColumns("Dev").Value
                                End If

                                updatligtmp(RegEncours)
                            End If
                        End If
                    End If
                End If
            End If

            respay.MoveNext()
        Loop
        respay.Close()


    End Sub

    ''' <summary>
    ''' Posts the summed Difference of the current cash state under payment code ECEU with currency
    ''' 978. Each payment type group is added separately, rounded to two decimals through Format.
    ''' </summary>
    Public Sub RecupEcartEuro()
        Dim d As String
        Dim dj As New GBDate


        d = Trim(CashState.CashDeskModelCode.Value)


        'recup paymentoperation
        tmp = "SELECT sum(Difference) as Mont "
        tmp = tmp & "FROM PaymentOperation "
        tmp = tmp & "WHERE CompanyCode " & CCode.VBtoSQLEgal
        tmp = tmp & " AND CashState_InternalRef " & CashState.InternalRef.VBtoSQLEgal
        tmp = tmp & " GROUP BY PaymentTypeCode"
        l_ret = GAccountGAGlobal_definst.GA.ExecuteQueryWithResult(tmp, respay, nb)
        If nb > 0 Then
            respay.MoveFirst()
        End If
        Do While Not respay.EOF

            If chargePV(d, PvCum) Then
                If Not IsDBNull(respay.rdoColumns("Mont").Value) Then
                    If Abs(respay.rdoColumns("Mont").Value) > 0.01 Then
                        Dim mont As Double = VB6.Format(respay.rdoColumns("Mont").Value, "#0.00")

                        ' Unlike TrieCaisse, no currency sum is kept: MontDev is 0 for a new row
                        ' and left unchanged when adding.
                        If Not checkreg("ECEU", "978", reg) Then
                            MsgBox("code reglement : ECEU ( devise : 978) inconnu")
                            End
                        Else

                            RegEncours.CodeCaisse = CashState.CashDeskCode.Value
                            RegEncours.daterem = da.Value
                            RegEncours.NumPV = CashState.CashDeskCode.Value
                            RegEncours.CodeReg = reg.CodeInter
                            RegEncours.DevInter = reg.DevInter
                            If Not checkKeyTmp(RegEncours) Then
                                RegEncours.CodePv = PVNumToInter(PvCum.NumPV)
                                RegEncours.CodeReg = reg.CodeInter
                                RegEncours.CodeCaisse = CashState.CashDeskCode.Value
                                RegEncours.daterem = da.Value
                                RegEncours.Montant = mont
                                RegEncours.NumPV = CashState.CashDeskCode.Value
                                RegEncours.DevInter = reg.DevInter
                                RegEncours.NumReg = reg.NumReg
                                RegEncours.MontDev = 0
                                creatligtmp(RegEncours)
                            Else
                                RegEncours.Montant = RegEncours.Montant + mont
                                updatligtmp(RegEncours)
                            End If
                        End If
                    End If
                End If
            End If

            respay.MoveNext()
        Loop
        respay.Close()

    End Sub


    ''' <summary>
    ''' Adds the sales amount of this cash state's tickets from the CodeAss group as a row with
    ''' payment code 000, currency 00 and NumReg -1. Here the cash desk code, not the model code,
    ''' goes to chargePV, and NumPV comes from the loaded PV.
    ''' </summary>
    Public Sub checkAss()
        Dim rass As GMDBResultSet = Nothing
        Dim d As String
        Dim pv As New PVInt
        d = Trim(CashState.CashDeskCode.Value)

        If chargePV(d, pv) Then
            'recherche du montant des avoirs

            If ChaineAss = "" Then
                tmp = "SELECT DISTINCT Ticket_Code FROM GroupTicket"
                tmp = tmp & " WHERE Group_Type = 'COMPT'"
                tmp = tmp & " AND Group_Code = '" & Replace(CodeAss, "'", "''") & "' "
                l_ret = GDataGDGlobal_definst.GD.ExecuteQueryWithResult(tmp, rass, nb)
                If l_ret Then
                    If nb > 0 Then
                        rass.MoveFirst()
                        Do While Not rass.EOF
                            If ChaineAss = "" Then
                                ChaineAss = "('"
                            Else
                                ChaineAss = ChaineAss & "','"
                            End If

                            ChaineAss = ChaineAss & Replace(rass.rdoColumns("Ticket_Code").Value & "", "'", "''")
                            rass.MoveNext()
                        Loop

                        ChaineAss = ChaineAss & "')"
                    End If
                    rass.Close()
                End If
            End If
            If ChaineAss <> "" Then

                ' The sum runs on the accounting connection and is limited to this company and
                ' cash state. A null sum, or one within 0.01 of zero, posts nothing.
                tmp = "SELECT sum(Amount) as Mont FROM SaleOperation "
                tmp = tmp & "WHERE CompanyCode " & CCode.VBtoSQLEgal
                tmp = tmp & " AND CashState_InternalRef " & CashState.InternalRef.VBtoSQLEgal
                tmp = tmp & " AND TicketCode IN " & ChaineAss

                l_ret = GAccountGAGlobal_definst.GA.ExecuteQueryWithResult(tmp, rass, nb)

                If l_ret Then
                    If nb > 0 Then
                        rass.MoveFirst()
                        If Not IsDBNull(rass.rdoColumns("Mont").Value) Then
                            If Abs(rass.rdoColumns("Mont").Value) > 0.01 Then


                                RegEncours.CodeCaisse = CashState.CashDeskCode.Value
                                RegEncours.daterem = da.Value
                                RegEncours.NumPV = pv.NumPV
                                RegEncours.CodeReg = "000"
                                RegEncours.DevInter = "00"
                                If Not checkKeyTmp(RegEncours) Then

                                    RegEncours.CodePv = PVNumToInter(pv.NumPV)
                                    RegEncours.CodeReg = "000"
                                    RegEncours.CodeCaisse = CashState.CashDeskCode.Value
                                    RegEncours.daterem = da.Value
                                    RegEncours.Montant = rass.rdoColumns("Mont").Value
                                    RegEncours.NumPV = pv.NumPV
                                    RegEncours.NumReg = -1
                                    RegEncours.DevInter = "00"
                                    RegEncours.MontDev = 0

                                    creatligtmp(RegEncours)
                                Else


                                    RegEncours.Montant = RegEncours.Montant + rass.rdoColumns("Mont").Value
                                    updatligtmp(RegEncours)
                                End If

                            End If

                        End If
                    End If
                End If

            End If

            rass.Close()

        End If
    End Sub

End Module
