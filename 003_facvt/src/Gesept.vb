' Exports validated invoices to a fixed-width text file, one line per invoice. traitfact picks the
' invoices with Status 2 that were validated after the last exported date. It loads each invoice
' and its customer contract and passes them to factprod, then saves the newest validation date
' through SetDerFac. factprod appends the line to FichIntf, so traitfact must set that path first.
' It caches the SQL IN list in ChaineAss for the whole run.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Module Gesept

	Public Structure ValFac
		Dim MontTTC As Double
		Dim MontHT As Double
		Dim MontTax As Double
		Dim TaxRate As Double
	End Structure

	''' <summary>
	''' Company code used as the first filter of every lookup and detail query below.
	''' </summary>
	Public CCode As New GBasic.GBString
	Public da As New GBasic.GBDate
	Public dinit As New GBasic.GBDate
	Public jour As New GBasic.GBDate
	Public tmp As String
	Public premJ As New GBasic.GBDate
	Public l_return As Boolean
	Public l_ret As Boolean
	Public CashState As GAccount.GCashState
	Public MyInvoice As GInvoicing.GInvoice
	Public respay As GBasic.GMDBResultSet
	Public ressal As GBasic.GMDBResultSet
	Public resgrp As GBasic.GMDBResultSet
	Public nb As Integer
	Public nbclient As Integer
	Public reg As BaseInter.RegInt
	Public PvCum As BaseInter.PVInt
	Public RegEncours As BaseInter.TabTemp
	''' <summary>
	''' Group code read once per traitfact run; factprod uses it only while ChaineAss is still
	''' empty.
	''' </summary>
	Public CodeAss As String
	''' <summary>
	''' SQL IN list of ticket codes such as "('A01','B02')", built on the first factprod call and
	''' reused for later invoices; it stays empty when the group has no tickets, so the query runs
	''' again for each invoice.
	''' </summary>
	Public ChaineAss As String
	Public testre As DAO.Recordset
    Public Const TYPHT As Short = 0
    Public Const TYPTTC As Short = 1
	Public Sub traitfact()
		
		Dim chain As String
		Dim RSet As GBasic.GMDBResultSet
		Dim Datfac As New GBasic.GBDate
		Dim Fact As New GBasic.GBString
		Dim Contrat As GData.GContractCustomer
        Contrat = New GData.GContractCustomer
		
		RSet = Nothing
		CodeAss = BaseInter.ChercheAss
		
		' When a previous export date exists, only invoices validated strictly after it are taken,
		' so an invoice already exported is not picked again.
		If BaseInter.dernierefacture(Datfac) Then
			chain = "SELECT Code FROM Invoice WHERE Status = 2 AND ValidationDate > " & Datfac.DateVBtoSQL(UpgradeSupport.GInvoicingGIGlobal_definst.GI.BaseType)
		Else
			chain = "SELECT Code FROM Invoice WHERE Status = 2"
		End If
		
		l_ret = UpgradeSupport.GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(chain, RSet, nb)
		MsgBox("Vous avez : " & nb.ToString & " factures en attente")
		If (l_ret) Then
			If (nb > 0) Then
				
				' Set before the loop because factprod appends each invoice line to this path.
				FichIntf = DefPathB & "\bilinf2.txt"
				
				RSet.MoveFirst()
				While Not RSet.EOF
					
					MyInvoice = New GInvoicing.GInvoice
					Fact.Value = RSet.rdoColumns("Code").Value
					
                    If UpgradeSupport.GInvoicingGIGlobal_definst.GI.FindInvoice(CCode, Fact, MyInvoice) Then
                        ' Datfac keeps the greatest validation date seen; if it starts at 10 and
                        ' invoices carry 12 and 11, it ends at 12.
                        If Datfac.IsInfTo(MyInvoice.ValidationDate) Then
                            Datfac.Value = MyInvoice.ValidationDate.Value
                        End If
						
                        UpgradeSupport.GDataGDGlobal_definst.GD.FindContractCustomer(CCode, MyInvoice.ContractCustomer_Code, Contrat)
                        factprod(MyInvoice, Contrat)

                    End If
					
					RSet.MoveNext()
					
				End While
                ' Stored only when the query returned at least one invoice; the next run then
                ' starts after this date.
                BaseInter.SetDerFac(Datfac)
            End If
		End If
		
	End Sub
	
	Public Sub factprod(ByRef inv As GInvoicing.GInvoice, ByRef cl As GData.GContractCustomer)
		Dim chain As String
		Dim RSet As GBasic.GMDBResultSet
		Dim fid As Integer
		Dim ref2 As String
		Dim refl As Integer
		Dim refcoup As String
		Dim montant As Double
		Dim MontHT As Double
		' Row 1 holds the tax-inclusive total and row 2 the rate for each rate slot k, filled from
		' k = 1 in ascending rate order.
		Dim VMontants(5, 5) As Double
		RSet = Nothing
		fid = 0
		
		
		' Builds the quoted list once, doubling any quote inside a code, e.g. codes A01 and B02
		' give "('A01','B02')".
		If ChaineAss = "" Then
			ref2 = "SELECT DISTINCT Ticket_Code FROM GroupTicket"
			ref2 = ref2 & " WHERE Group_Type = 'COMPT'"
			ref2 = ref2 & " AND Group_Code = '" & Replace(CodeAss, "'", "''") & "' "
			
			l_ret = UpgradeSupport.GDataGDGlobal_definst.GD.ExecuteQueryWithResult(ref2, RSet, nb)
			If l_ret Then
				
				If nb > 0 Then
					RSet.MoveFirst()
					Do While Not RSet.EOF
						If ChaineAss = "" Then
							ChaineAss = "('"
						Else
							ChaineAss = ChaineAss & "','"
						End If
						ChaineAss = ChaineAss & Replace(RSet.rdoColumns("Ticket_Code").Value & "", "'", "''")
						RSet.MoveNext()
					Loop 
					ChaineAss = ChaineAss & "')"
				End If
				
				RSet.Close()
			End If
			
		End If
		
		
		Dim CPTA As Double
        CPTA = 0
        ' CPTA is the total of the detail lines whose first three Reference characters are in the
        ' ticket list, or 0 when the list is empty or the sum is null.
        If ChaineAss <> "" Then
            chain = "SELECT sum(Amount) as ASS FROM InvoiceDetail"
            chain = chain & " WHERE CompanyCode " & CCode.VBtoSQLEgal
            chain = chain & " AND Invoice_Code " & inv.Code.VBtoSQLEgal
            chain = chain & " AND left(Reference,3) IN " & ChaineAss
            If UpgradeSupport.GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(chain, RSet, nb) Then
                If nb > 0 Then
                    RSet.MoveFirst()
                    If Not IsDBNull(RSet.rdoColumns("ASS").Value) Then
                        CPTA = RSet.rdoColumns("ASS").Value
                    End If
                    RSet.Close()
                End If
            End If
        End If
		
		
		Dim k As Integer
		k = 1
		Do While k <= 4
			VMontants(1, k) = 0
			VMontants(2, k) = 0
			k = k + 1
		Loop 
		
		Dim Codetva As GBasic.GBString
		Dim tva As GBasic.GBDouble
        Codetva = New GBasic.GBString

		tva = New GBasic.GBDouble
		' The configured tax code gives the rate valid on the invoice date; with no code, tva
		' keeps its initial value.
		Codetva.Value = BaseInter.ChercheTVA
		If Codetva.Value <> "" Then
			UpgradeSupport.GDataGDGlobal_definst.GD.FindTaxRate(CCode, Codetva, inv.InvoiceDate, tva)
		End If
		
		k = 1
		' Totals of the remaining detail lines for each positive rate, lowest rate first.
		chain = "SELECT sum(Amount) as CPT, TaxRate FROM InvoiceDetail"
		chain = chain & " WHERE CompanyCode " & CCode.VBtoSQLEgal
		chain = chain & " AND Invoice_Code " & inv.Code.VBtoSQLEgal
		If ChaineAss <> "" Then
			chain = chain & " AND left(Reference,3) NOT IN " & ChaineAss
		End If
		
		chain = chain & " AND TaxRate > 0"
		chain = chain & " GROUP BY TaxRate"
		chain = chain & " ORDER BY TaxRate"
		If UpgradeSupport.GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(chain, RSet, nb) Then
			If nb > 0 Then
				RSet.MoveFirst()
				Do While Not RSet.EOF
					
					' A null sum leaves the slot at zero, but k still advances, so later rates
					' keep their slot order.
					If Not IsDBNull(RSet.rdoColumns("CPT").Value) Then
						VMontants(1, k) = RSet.rdoColumns("CPT").Value
						VMontants(2, k) = RSet.rdoColumns("TaxRate").Value
					End If
					k = k + 1
					RSet.MoveNext()
				Loop 
			End If
			RSet.Close()
		End If
		
		
		Dim ccompta As String
		ccompta = BaseInter.chercheCCompta
		
		Dim FileNum As Integer
		' The file is opened in append mode and closed for each invoice, so earlier lines are
		' kept.
		FileNum = FreeFile()
		FileOpen(FileNum, FichIntf, OpenMode.Append)
		
		chain = ccompta
		chain = chain & Space(3 - Len(chain))
		ref2 = inv.Code.Value
		fid = Len(ref2)
		' Drops the first two characters of the invoice code; the rest must be numeric, e.g.
		' "FA123" gives 123, written as "0000123".
		ref2 = Right(ref2, fid - 2)
		chain = chain & VB6.Format(CInt(ref2), "000000#")
		
		' "C" and up to 5 characters of the customer code, padded to column 16.
		chain = chain & "C"
		chain = chain & Left(cl.Code.Value, 5)
		chain = chain & Space(16 - Len(chain))
		' Each field is either cut to its width or padded to its end column: name 46, addresses
		' 76, 106 and 136, postcode 144, town 174, country 204, phone 219, fax 234.
		If Len(cl.Name.Value) > 30 Then
			chain = chain & Left(cl.Name.Value, 30)
		Else
			chain = chain & cl.Name.Value
			chain = chain & Space(46 - Len(chain))
		End If
		If Len(cl.Address1.Value) > 30 Then
			chain = chain & Left(cl.Address1.Value, 30)
		Else
			chain = chain & cl.Address1.Value
			chain = chain & Space(76 - Len(chain))
		End If
		If Len(cl.Address2.Value) > 30 Then
			chain = chain & Left(cl.Address2.Value, 30)
		Else
			chain = chain & cl.Address2.Value
			chain = chain & Space(106 - Len(chain))
		End If
		If Len(cl.Address3.Value) > 30 Then
			chain = chain & Left(cl.Address3.Value, 30)
		Else
			chain = chain & cl.Address3.Value
			chain = chain & Space(136 - Len(chain))
		End If
		If Len(cl.PostCode.Value) > 8 Then
			chain = chain & Left(cl.PostCode.Value, 8)
		Else
			chain = chain & cl.PostCode.Value
			chain = chain & Space(144 - Len(chain))
		End If
		If Len(cl.Town.Value) > 30 Then
			chain = chain & Left(cl.Town.Value, 30)
		Else
			chain = chain & cl.Town.Value
			chain = chain & Space(174 - Len(chain))
		End If
		If Len(cl.Country.Value) > 30 Then
			chain = chain & Left(cl.Country.Value, 30)
		Else
			chain = chain & cl.Country.Value
			chain = chain & Space(204 - Len(chain))
		End If
		If Len(cl.TelephonNumber.Value) > 15 Then
			chain = chain & Left(cl.TelephonNumber.Value, 15)
		Else
			chain = chain & cl.TelephonNumber.Value
			chain = chain & Space(219 - Len(chain))
		End If
		If Len(cl.FaxNumber.Value) > 15 Then
			chain = chain & Left(cl.FaxNumber.Value, 15)
		Else
			chain = chain & cl.FaxNumber.Value
			chain = chain & Space(234 - Len(chain))
		End If
		
		' Invoice date, then "2" when the detail amount is negative and "1" otherwise, then the
		' date again.
		chain = chain & VB6.Format(inv.InvoiceDate.Value, "yymmdd")
		If inv.DetailAmount.Value < 0 Then
			chain = chain & "2"
		Else : chain = chain & "1"
		End If
		chain = chain & VB6.Format(inv.InvoiceDate.Value, "yymmdd")
		
		' Net amount is the detail amount minus the extra discount. Like every amount here, only
		' its absolute value is written, with 12 integer digits and 2 decimals.
		montant = inv.DetailAmount.Value - inv.ExtraDiscount.Value
		If montant >= 0 Then
			chain = chain & " "
		Else 
			chain = chain & " "
		End If
		chain = chain & PointEnVirgule(VB6.Format(System.Math.Abs(montant), "000000000000.00"))
		
		' When the lowest rate equals the configured rate, its total is split into base and tax,
		' e.g. 119.60 at 19.60 gives 100.00 and 19.60. k then moves to the next rate slot.
		' Otherwise a zero block carries the configured rate and k stays at 1.
		If (VMontants(2, 1) = tva.Value) Then
			montant = VMontants(1, 1) / (1 + VMontants(2, 1) / 100)
			chain = chain & " " & PointEnVirgule(VB6.Format(System.Math.Abs(montant), "000000000000.00"))
			chain = chain & " " & PointEnVirgule(VB6.Format(System.Math.Abs(VMontants(1, 1) - montant), "000000000000.00"))
			chain = chain & " " & PointEnVirgule(VB6.Format(System.Math.Abs(VMontants(2, 1)), "00.00"))
			k = 2
		Else
			chain = chain & " 000000000000,00 000000000000,00 " & PointEnVirgule(VB6.Format(tva.Value, "00.00"))
			k = 1
		End If
		
		' Second tax block, from slot k; an empty slot writes zeros with the literal rate 19,60.
		If System.Math.Abs(VMontants(1, k)) > 0 Then
			montant = VMontants(1, k) / (1 + VMontants(2, k) / 100)
			chain = chain & " " & PointEnVirgule(VB6.Format(System.Math.Abs(montant), "000000000000.00"))
			chain = chain & " " & PointEnVirgule(VB6.Format(System.Math.Abs(VMontants(1, k) - montant), "000000000000.00"))
			chain = chain & " " & PointEnVirgule(VB6.Format(System.Math.Abs(VMontants(2, k)), "00.00"))
		Else
			chain = chain & " 000000000000,00 000000000000,00 19,60"
		End If
		
		' Then come the ticket-list total, the sale amount, the partial payment and the invoice
		' amount.
		If CPTA >= 0 Then
			chain = chain & " "
		Else 
			chain = chain & " "
		End If
		chain = chain & PointEnVirgule(VB6.Format(System.Math.Abs(CPTA), "000000000000.00"))
		
		If inv.SaleAmount.Value >= 0 Then
			chain = chain & " "
		Else 
			chain = chain & " "
		End If
		chain = chain & PointEnVirgule(VB6.Format(System.Math.Abs(inv.SaleAmount.Value), "000000000000.00"))
		If inv.PartialPayment.Value >= 0 Then
			chain = chain & " "
		Else 
			chain = chain & " "
		End If
		chain = chain & PointEnVirgule(VB6.Format(System.Math.Abs(inv.PartialPayment.Value), "000000000000.00"))
		If inv.InvoiceAmount.Value >= 0 Then
			chain = chain & " "
		Else 
			chain = chain & " "
		End If
		chain = chain & PointEnVirgule(VB6.Format(System.Math.Abs(inv.InvoiceAmount.Value), "000000000000.00"))
		
		PrintLine(FileNum, chain)
		FileClose(FileNum)
		
	End Sub
	
End Module
