' Builds a revenue journal for the date range typed on the form and shows it through three
' reports. The dates are checked first, then JournalTmp is dropped and recreated with one Amount
' column per sales point listed in the PV_Group configuration. A series of aggregate queries fills
' it section by section, and FindPointVente maps each row's cash desk model to its column. Amounts
' collect in the TabVente, TabCredit and TabTotal arrays before each row is inserted. Those arrays
' carry over between sections, so the order of the blocks decides what each row contains. Pressing
' Enter in either date field runs the same handler as the validate button.
Option Strict Off
Option Explicit On

Imports GBasic
Imports GData
Imports GUI
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

''' <summary>
''' Form whose shared DefInstance gives a default instance, recreated when missing or disposed; the
''' constructor and the getter coordinate through m_InitializingDefInstance.
''' </summary>
Friend Class FrmJournal
    Inherits System.Windows.Forms.Form

	'UPGRADE_NOTE: DefInstance a été mis à niveau afin de supprimer la création d'instances de formulaire par défaut. Cliquez ici pour plus d'informations : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A6B7F7CF-A251-479D-8C89-243F03BCBF49"'
    Private Shared m_vb6FormDefInstance As FrmJournal
    ''' <summary>
    ''' True only while the DefInstance getter runs its own New, so the constructor knows to
    ''' register that instance as the default.
    ''' </summary>
    Private Shared m_InitializingDefInstance As Boolean
    Public Sub New()
        MyBase.New()
		' The constructor registers itself only when no default exists at all; a default that was
		' closed and disposed is replaced only by the getter.
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				' Outside the getter, an instance becomes the default only when this form's type
				' declares the assembly's entry point. Any exception raised by that check, such as
				' one from a missing entry point, is swallowed and the instance stays non-default.
				Try 
					'For the start-up form, the first instance created is the default instance.
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
        'This call is required by the Windows Form Designer.
		InitializeComponent()
    End Sub

	'UPGRADE_NOTE: Form peut avoir besoin de méthodes New. Cliquez ici pour plus d'informations : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Public Shared Property DefInstance() As FrmJournal
		Get
			' Rebuilds the default when there is none or the previous one was disposed, raising
			' the flag around New so that the constructor stores the new form itself.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New FrmJournal()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As FrmJournal)
			' Assigning replaces the default directly; after assigning Nothing, the next read
			' creates a fresh form.
			m_vb6FormDefInstance = Value
		End Set
	End Property

	Private Sub CMDQuit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDQuit.Click
		Me.Close()
	End Sub

	''' <summary>
	''' Runs the whole job in a fixed order: date check, table rebuild, section inserts, then the
	''' three reports. A failed query or configuration read leaves through Exit Sub, keeping the
	''' rows already inserted and opening no report.
	''' </summary>
	Private Sub CMDVAlider_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDVAlider.Click
		
		Dim reportCA1 As New GReportDoc
		Dim reportCA2 As New GReportDoc
		Dim reportCA3 As New GReportDoc
		
		Dim LDateDebut As New GBDate
		Dim LdateFin As New GBDate
		Dim bOk As Boolean
		
		Dim LValue As String = ""
		' Holds the PV_Group column count read from configuration; it bounds every Amount loop and
		' the three arrays.
		Dim LNb As Short
		Dim LSqlQuery As String
		Dim LCol As Short
		
		' CashDeskList is reassigned by each accounting query and TicketList by each ticket-group
		' query.
		Dim CashDeskList As GMDBResultSet = Nothing
		Dim TicketList As GMDBResultSet = Nothing
		Dim LNbRecord As Integer
		Dim LIndex As Integer
		Dim LNum As Double
		Dim LAux As New GBString
		
		Dim LGRDetail As New GCollectionGBString
		
		Dim LPointVente As New GBString
		Dim LPointVente_AV As New GBString
		
		' Indexed 1 to LNb by sales-point column. TabTotal keeps the total revenue per column,
		' while TabVente and TabCredit are reused as running sums by several sections in turn.
		Dim TabVente() As Double
		Dim TabCredit() As Double
		Dim TabTotal() As Double
		
		Dim objPaymentType As New GPaymentType
		
		Dim LFPayment As New GBDouble
		Dim LContract As String = ""
		Dim LCustomer As New GContractCustomer
		
		Dim LNumMagasin As New GBString
		Dim LCategorieTrm As New GBString
		
		' The wait cursor stays on through all the queries and is set back to the default just
		' before the report file names are read.
		System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
		
		' Both fields must parse as dates before any database work; otherwise focus returns to the
		' start field and nothing is changed.
		If IsDate(MaskDebut.Text) And IsDate(MaskFin.Text) Then
			LDateDebut.Value = CDate(MaskDebut.Text)
			
			LdateFin.Value = CDate(MaskFin.Text)
			
			If LDateDebut.IsInfTo(LdateFin) Then 'OK
				LdateFin.Value = LdateFin.Value 'Chaque requete contient le TO
				'already done GBDates : >= LDateDebut <= LdateFIn
			Else
				MsgBox("Votre date de début est ultérieure à votre date de fin.")
				MaskDebut.Focus()
				Exit Sub
			End If
		Else
			MsgBox("Vos dates ne sont pas valides. Essayez de nouveau!")
			MaskDebut.Focus()
			Exit Sub
		End If
		
		'Suppression de la table temporaire
		LSqlQuery = "DROP TABLE JournalTmp"
		' The result of the drop is not checked, so a run where JournalTmp does not exist yet
		' carries on; only the CREATE below can stop the run.
		bOK = UpgradeSupport.GSTATEGSGLobal_definst.GSTA.ExecuteQuery(LSqlQuery)
		
		'Lecture du fichier de config
		'pour la construction de la table temporaire
		'on ouvre le fichier
		bOK = GGlobal.Config.ReadString("PV_Group", "Nombre", "", LValue)
		' The PV_Group/Nombre entry must exist and be numeric. It sets how many Amount columns the
		' table gets and the size of the three arrays.
		If bOK Then
			bOK = IsNumeric(LValue)
		End If
		If bOK Then
			LNb = LValue
			' ReDim with LNb gives bounds 0 to LNb, so LNb = 3 yields indexes 0 to 3, of which
			' only 1 to 3 are used.
			ReDim TabVente(LNb)
			ReDim TabCredit(LNb)
			ReDim TabTotal(LNb)
		Else
			MsgBox("Votre fichier de configuration est incorrect")
			Exit Sub
		End If
		
		
		' With LNb = 3 the statement ends in "Amount1 double NULL, Amount2 double NULL, Amount3
		' double NULL, TotalAmount double NULL)". Every INSERT below lists the same columns in the
		' same order, so the table and the inserts stay in step only through LNb.
		LSqlQuery = "CREATE TABLE JournalTmp (Section char(5) NULL, Code char(5) NULL,"
		LSqlQuery = LSqlQuery & "Label varchar(32) NULL,"
		For LCol = 1 To LNb 'le nombre de pointe de vente
			LSqlQuery = LSqlQuery & " Amount" & Trim(CStr(LCol)) & " double NULL,"
		Next LCol
		LSqlQuery = LSqlQuery & " TotalAmount double NULL)"
		
		'On cree la table
		bOK = UpgradeSupport.GSTATEGSGLobal_definst.GSTA.ExecuteQuery(LSqlQuery)
		
		If Not bOK Then
			MsgBox("Erreur lors de la création de la table temporaire")
			Exit Sub
		End If
		
		' Each PV_Group/ListeN entry holds the cash desk model codes of sales point N, separated
		' by commas. Every code is added to LGRDetail together with the GBString holding N, which
		' FindPointVente later returns for that model.
		For LCol = 1 To LNb
			LPointVente = New GBString
			LPointVente.Value = Trim(CStr(LCol))
			bOK = GGlobal.Config.ReadString("PV_Group", "Liste" & LPointVente.Value, "", LValue)
			
			If bOK Then
				'on lui creer une cle
				'on découpe
				LIndex = InStr(LValue, ",")
				
				' The split walks the string with InStr. For "A1,B2,C3" the first comma is at 3,
				' giving "A1". The search then resumes at 4 and finds the comma at 6, giving
				' Mid(4, 2) = "B2". Right then takes the last 8 - 7 + 1 = 2 characters, "C3". Here
				' LNbRecord only holds the start position of the next piece.
				If LIndex <> 0 Then
					LGRDetail.Add(LPointVente, Strings.Left(LValue, LIndex - 1))
					
					LNbRecord = LIndex + 1
					
					LIndex = InStr(LNbRecord, LValue, ",")
					While LIndex <> 0
						LGRDetail.Add(LPointVente, Mid(LValue, LNbRecord, LIndex - LNbRecord))
						LNbRecord = LIndex + 1
						LIndex = InStr(LNbRecord, LValue, ",")
					End While
					LGRDetail.Add(LPointVente, Strings.Right(LValue, Len(LValue) - LNbRecord + 1))
				Else
					' Without a comma the whole value is a single model code; this is the only
					' branch that trims it.
					LGRDetail.Add(LPointVente, Trim(LValue))
				End If
			Else
				' A missing ListeN entry stops the run after JournalTmp has already been created
				' with no rows.
				MsgBox("Erreur sur lecture du fichier de config")
				Exit Sub
			End If
		Next LCol
		
		'Ventes comptants par ventes =>
		
		'Tout ce qui se passe dans la borne ou au guichet (donc ss les moyens d'appels) et lié a une vente donc operation de type vente
		'+ ce qui se passe dans la borne dans le cadre d'un paiement (donc ts les moyens de paiements) en credit
		'sans les credits avec facture
		LSqlQuery = "SELECT CS.CashDeskModelCode, PO.PaymentTypeCode, sum(PO.Amount) as Montant"
		'CashStateRef : Ref + Date
		LSqlQuery = LSqlQuery & " FROM CashState as CS INNER JOIN PaymentOperation AS PO"
		LSqlQuery = LSqlQuery & " ON (CS.InternalRef = PO.CashState_InternalRef) "
		LSqlQuery = LSqlQuery & " AND (CS.CompanyCode = PO.CompanyCode) "
		' Both date bounds are inclusive, and each is formatted by DateTimeVBtoSQL for the
		' BaseType reported by GA.
		LSqlQuery = LSqlQuery & " WHERE CS.AccountingDate<=" & LdateFin.DateTimeVBtoSQL(UpgradeSupport.GAccountGAGlobal_definst.GA.BaseType)
		LSqlQuery = LSqlQuery & " AND CS.AccountingDate>=" & LDateDebut.DateTimeVBtoSQL(UpgradeSupport.GAccountGAGlobal_definst.GA.BaseType)
		LSqlQuery = LSqlQuery & " AND PO.PaymentTypeCode" & UpgradeSupport.GDataGDGlobal_definst.GD.GDConfig.TermPayment_Code.VBtoSQLDiff
		LSqlQuery = LSqlQuery & " GROUP BY CS.CashDeskModelCode, PO.PaymentTypeCode"
		' Ordering by PaymentTypeCode lets the loop below treat each run of equal codes as one
		' group, with one row per desk model inside it.
		LSqlQuery = LSqlQuery & " ORDER BY PO.PaymentTypeCode"
		
		' LNbRecord is filled by this call and is used right after to tell whether any row came
		' back.
		bOK = UpgradeSupport.GAccountGAGlobal_definst.GA.ExecuteQueryWithResult(LSqlQuery, CashDeskList, LNbRecord)
		
		If Not bOK Then
			MsgBox("Erreur lors de la consultation de la comptabilité")
			Exit Sub
		End If
		
		' Seeding LAux with the first row's code keeps the loop from flushing an empty group on
		' its first pass.
		If LNbRecord > 0 Then
			LAux.SQLToVB(CashDeskList.rdoColumns("PaymentTypeCode").Value)
		End If
		
		Do While Not CashDeskList.EOF()
			LPointVente_AV.SQLToVB(CashDeskList.rdoColumns("PaymentTypeCode").Value)
			
			' A change of payment type means the previous type is complete. Its per-column sums in
			' TabVente are written as one COMPT row and zeroed, and only then is the current row
			' added. For rows (column 1, CB, 10), (column 2, CB, 5), (column 1, ESP, 7), the third
			' row writes CB with Amount1 = 10, Amount2 = 5, TotalAmount = 15, then starts ESP with
			' Amount1 = 7.
			If LPointVente_AV.Value <> LAux.Value Then 'creation de l'objet
				'on inscrit le record precedent
				UpgradeSupport.GDataGDGlobal_definst.GD.FindPaymentType(LAux, objPaymentType)
				LNum = 0.0
				LSqlQuery = "INSERT INTO JournalTmp (Section, Code, Label,"
				For LCol = 1 To LNb
					LSqlQuery = LSqlQuery & " Amount" & Trim(CStr(LCol)) & ","
				Next LCol
				
				'TotalAmount
				LSqlQuery = LSqlQuery & " TotalAmount) VALUES ( 'COMPT',"
				LSqlQuery = LSqlQuery & LAux.VBtoSQL
				LSqlQuery = LSqlQuery & "," & objPaymentType.Label.VBtoSQL
				For LCol = 1 To LNb
					LFPayment.Value = TabVente(LCol)
					LNum = LNum + TabVente(LCol)
					TabVente(LCol) = 0.0
					LSqlQuery = LSqlQuery & ", " & LFPayment.VBtoSQL
				Next LCol
				LFPayment.Value = LNum
				LSqlQuery = LSqlQuery & ", " & LFPayment.VBtoSQL & ")"
				bOK = UpgradeSupport.GSTATEGSGLobal_definst.GSTA.ExecuteQuery(LSqlQuery)
				LAux.Value = LPointVente_AV.Value
			End If
			'LCol= Numero de la pointe de vente
			LPointVente = FindPointVente(LGRDetail, Trim(CashDeskList.rdoColumns("CashDeskModelCode").Value))
			' FindPointVente has already shown the missing model to the user; leaving here skips
			' every later section and all three reports.
			If LPointVente Is Nothing Then Exit Sub
			' The stored value is the column number as text, so CShort turns it into the index for
			' TabVente.
			LCol = CShort(LPointVente.Value)
			TabVente(LCol) = TabVente(LCol) + CDbl(CashDeskList.rdoColumns("Montant").Value)
			CashDeskList.MoveNext()
		Loop 
		
		'On paye les dernieres infos
		UpgradeSupport.GDataGDGlobal_definst.GD.FindPaymentType(LPointVente_AV, objPaymentType)
		LNum = 0.0
		LSqlQuery = "INSERT INTO JournalTmp (Section, Code, Label,"
		For LCol = 1 To LNb
			LSqlQuery = LSqlQuery & " Amount" & Trim(CStr(LCol)) & ","
		Next LCol
		
		'TotalAmount
		LSqlQuery = LSqlQuery & " TotalAmount) VALUES ( 'COMPT',"
		LSqlQuery = LSqlQuery & LAux.VBtoSQL
		LSqlQuery = LSqlQuery & "," & objPaymentType.Label.VBtoSQL
		For LCol = 1 To LNb
			LFPayment.Value = TabVente(LCol)
			LNum = LNum + TabVente(LCol)
			TabVente(LCol) = 0.0
			LSqlQuery = LSqlQuery & ", " & LFPayment.VBtoSQL
		Next LCol
		LFPayment.Value = LNum
		LSqlQuery = LSqlQuery & ", " & LFPayment.VBtoSQL & ")"
		bOK = UpgradeSupport.GSTATEGSGLobal_definst.GSTA.ExecuteQuery(LSqlQuery)
		
		'Credit s'equilibrant avec les moyens d'appels
		
		
		'+ ce qui se passe dans la borne dans le cadre d'un paiement (donc ts les moyens de paiements) en credit
		LSqlQuery = "SELECT CS.CashDeskModelCode, PO.ContractCustomerCode, sum(PO.Amount) as Montant"
		'CashStateRef : Ref + Date
		LSqlQuery = LSqlQuery & " FROM CashState as CS INNER JOIN PaymentOperation AS PO"
		LSqlQuery = LSqlQuery & " ON (CS.InternalRef = PO.CashState_InternalRef) "
		LSqlQuery = LSqlQuery & " AND (CS.CompanyCode = PO.CompanyCode) "
		LSqlQuery = LSqlQuery & " WHERE CS.AccountingDate<=" & LdateFin.DateTimeVBtoSQL(UpgradeSupport.GAccountGAGlobal_definst.GA.BaseType)
		LSqlQuery = LSqlQuery & " And CS.AccountingDate>=" & LDateDebut.DateTimeVBtoSQL(UpgradeSupport.GAccountGAGlobal_definst.GA.BaseType)
		' Same walk as the COMPT block, but the filter uses VBtoSQLEgal on the same payment code,
		' and rows are grouped and ordered by ContractCustomerCode. Each CREDI row is therefore
		' one customer, labelled with that customer's Name.
		LSqlQuery = LSqlQuery & " AND PO.PaymentTypeCode" & UpgradeSupport.GDataGDGlobal_definst.GD.GDConfig.TermPayment_Code.VBtoSQLEgal
		LSqlQuery = LSqlQuery & " GROUP BY CS.CashDeskModelCode, PO.ContractCustomerCode"
		LSqlQuery = LSqlQuery & " ORDER BY PO.ContractCustomerCode"
		
		bOK = UpgradeSupport.GAccountGAGlobal_definst.GA.ExecuteQueryWithResult(LSqlQuery, CashDeskList, LNbRecord)
		
		If Not bOK Then
			MsgBox("Erreur lors de la consultation de la comptabilité")
			Exit Sub
		End If
		
		' TabVente is all zero here because the final COMPT flush cleared every column, so the
		' first customer group starts from nothing.
		If LNbRecord > 0 Then
			LAux.SQLToVB(CashDeskList.rdoColumns("ContractCustomerCode"))
		End If
		
		Do While Not CashDeskList.EOF()
			LPointVente_AV.SQLToVB(CashDeskList.rdoColumns("ContractCustomerCode"))
			
			If LPointVente_AV.Value <> LAux.Value Then 'creation de l'objet
				'on inscrit le record precedent
				UpgradeSupport.GDataGDGlobal_definst.GD.FindContractCustomer(UpgradeSupport.GDataGDGlobal_definst.GD.CompanyCode, LAux, LCustomer)
				LNum = 0.0
				LSqlQuery = "INSERT INTO JournalTmp (Section, Code, Label,"
				For LCol = 1 To LNb
					LSqlQuery = LSqlQuery & " Amount" & Trim(CStr(LCol)) & ","
				Next LCol
				
				'TotalAmount
				LSqlQuery = LSqlQuery & " TotalAmount) VALUES ( 'CREDI',"
				LSqlQuery = LSqlQuery & LAux.VBtoSQL
				LSqlQuery = LSqlQuery & "," & LCustomer.Name.VBtoSQL 
				For LCol = 1 To LNb
					LFPayment.Value = TabVente(LCol)
					LNum = LNum + TabVente(LCol)
					TabVente(LCol) = 0.0
					LSqlQuery = LSqlQuery & ", " & LFPayment.VBtoSQL
				Next LCol
				LFPayment.Value = LNum
				LSqlQuery = LSqlQuery & ", " & LFPayment.VBtoSQL & ")"
				bOK = UpgradeSupport.GSTATEGSGLobal_definst.GSTA.ExecuteQuery(LSqlQuery)
				LAux.Value = LPointVente_AV.Value
			End If
			'LCol= Numero de la pointe de vente
			LPointVente = FindPointVente(LGRDetail, Trim(CashDeskList.rdoColumns("CashDeskModelCode").Value))
			If LPointVente Is Nothing Then Exit Sub
			LCol = CShort(LPointVente.Value)
			TabVente(LCol) = TabVente(LCol) + CDbl(CashDeskList.rdoColumns("Montant").Value)
			CashDeskList.MoveNext()
		Loop 
		
		'On paye les dernieres infos
		If LNbRecord > 0 Then
		UpgradeSupport.GDataGDGlobal_definst.GD.FindContractCustomer(UpgradeSupport.GDataGDGlobal_definst.GD.CompanyCode, LPointVente_AV, LCustomer)
		LNum = 0.0
		LSqlQuery = "INSERT INTO JournalTmp (Section, Code, Label,"
		For LCol = 1 To LNb
			LSqlQuery = LSqlQuery & " Amount" & Trim(CStr(LCol)) & ","
		Next LCol
		
		'TotalAmount
		LSqlQuery = LSqlQuery & " TotalAmount) VALUES ( 'CREDI',"
		LSqlQuery = LSqlQuery & LAux.VBtoSQL
		LSqlQuery = LSqlQuery & "," & LCustomer.Name.VBtoSQL
		For LCol = 1 To LNb
			LFPayment.Value = TabVente(LCol)
			LNum = LNum + TabVente(LCol)
			TabVente(LCol) = 0.0
			LSqlQuery = LSqlQuery & ", " & LFPayment.VBtoSQL
		Next LCol
		LFPayment.Value = LNum
		LSqlQuery = LSqlQuery & ", " & LFPayment.VBtoSQL & ")"
		bOK = UpgradeSupport.GSTATEGSGLobal_definst.GSTA.ExecuteQuery(LSqlQuery)
		End If
		
		
		
		'Tout ce qui se passe dans la borne ou au guichet (donc ss les moyens d'appels) et lié a une vente donc operation de type vente
		LSqlQuery = "SELECT CS.CashDeskModelCode, Sum(SO.Amount) as Montant "
		' Total revenue per desk model from SaleOperation over the same dates, with no payment or
		' ticket filter. It fills TabTotal, which later rows either print or subtract from.
		LSqlQuery = LSqlQuery & " FROM CashState AS CS INNER JOIN SaleOperation AS SO ON (CS.CompanyCode = SO.CompanyCode)" & _
				" AND (CS.InternalRef = SO.CashState_InternalRef)"
		LSqlQuery = LSqlQuery & " WHERE CS.AccountingDate<=" & LdateFin.DateTimeVBtoSQL(UpgradeSupport.GAccountGAGlobal_definst.GA.BaseType)
		LSqlQuery = LSqlQuery & " AND (CS.AccountingDate)>=" & LDateDebut.DateTimeVBtoSQL(UpgradeSupport.GAccountGAGlobal_definst.GA.BaseType)
		LSqlQuery = LSqlQuery & " GROUP BY CS.CashDeskModelCode"
		
		bOK = UpgradeSupport.GAccountGAGlobal_definst.GA.ExecuteQueryWithResult(LSqlQuery, CashDeskList, LNbRecord)
		
		If Not bOK Then
			MsgBox("Erreur lors de la consultation de la comptabilité")
			Exit Sub
		End If
		
		While Not CashDeskList.EOF()
			'LCol= Numero de la pointe de vente
			'CashDeskModelCode
			LPointVente = FindPointVente(LGRDetail, Trim(CashDeskList.rdoColumns("CashDeskModelCode").Value))
			If LPointVente Is Nothing Then Exit Sub
			LCol = CShort(LPointVente.Value)
			TabTotal(LCol) = TabTotal(LCol) + CDbl(CashDeskList.rdoColumns("Montant").Value)
			CashDeskList.MoveNext()
		End While
		
		' The CATOT row has a fixed code and label and leaves TabTotal intact, because the CANET
		' and FANET rows still need it.
		LNum = 0.0
		LSqlQuery = "INSERT INTO JournalTmp (Section, Code, Label,"
		For LCol = 1 To LNb
			LSqlQuery = LSqlQuery & " Amount" & Trim(CStr(LCol)) & ","
		Next LCol
		LSqlQuery = LSqlQuery & " TotalAmount) VALUES ( 'CATOT','CATOT', 'Total CA'"
		For LCol = 1 To LNb
			LFPayment.Value = TabTotal(LCol)
			LNum = LNum + TabTotal(LCol)
			LSqlQuery = LSqlQuery & ", " & LFPayment.VBtoSQL
		Next LCol
		LFPayment.Value = LNum
		LSqlQuery = LSqlQuery & ", " & LFPayment.VBtoSQL & ")"
		bOK = UpgradeSupport.GSTATEGSGLobal_definst.GSTA.ExecuteQuery(LSqlQuery)
		
		'VALEUR = Code du group dans tariff
		
		bOK = GGlobal.Config.ReadString("Parameters", "group", "", LContract)
		
		'Lecture des vestibules
		LSqlQuery = "SELECT DISTINCT Ticket_Code FROM GroupTicket "
		' Quotes in the configured group code are doubled so that it stays one SQL string literal.
		' The ticket codes of that COMPT group drive the per-ticket queries below.
		LSqlQuery = LSqlQuery & "WHERE Group_Type = 'COMPT' AND Group_Code= '" & Replace(LContract, "'", "''") & "'"
		
		'Effectue la requete
		bOK = UpgradeSupport.GDataGDGlobal_definst.GD.ExecuteQueryWithResult(LSqlQuery, TicketList, LNbRecord)
		
		If Not bOK Then
			MsgBox("Erreur lors de la consultation des Données générales")
			Exit Sub
		End If
		
		' Runs one revenue query per ticket code and adds the results into TabVente, which is zero
		' on entry. After the loop it holds each column's revenue over all tickets of the group.
		While Not TicketList.EOF()
			LNumMagasin.SQLToVB(TicketList.rdoColumns("Ticket_Code"))
			
			LSqlQuery = "SELECT CS.CashDeskModelCode, Sum(SO.Amount) as Montant "
			LSqlQuery = LSqlQuery & " FROM CashState AS CS INNER JOIN SaleOperation AS SO ON (CS.CompanyCode = SO.CompanyCode)" & _
					" AND (CS.InternalRef = SO.CashState_InternalRef)"
			LSqlQuery = LSqlQuery & " WHERE CS.AccountingDate<=" & LdateFin.DateTimeVBtoSQL(UpgradeSupport.GAccountGAGlobal_definst.GA.BaseType)
			LSqlQuery = LSqlQuery & " AND (CS.AccountingDate)>=" & LDateDebut.DateTimeVBtoSQL(UpgradeSupport.GAccountGAGlobal_definst.GA.BaseType)
			LSqlQuery = LSqlQuery & " AND SO.TicketCode" & LNumMagasin.VBtoSQLEgal()
			LSqlQuery = LSqlQuery & " GROUP BY CS.CashDeskModelCode"
			
			bOK = UpgradeSupport.GAccountGAGlobal_definst.GA.ExecuteQueryWithResult(LSqlQuery, CashDeskList, LNbRecord)
			
			If Not bOK Then
				MsgBox("Erreur lors de la consultation de la comptabilité")
				Exit Sub
			End If
			
			While Not CashDeskList.EOF()
				'LCol= Numero de la pointe de vente
				'CashDeskModelCode
				LPointVente = Nothing
				' The desk model is checked against the configuration before it is looked up. An
				' unknown model stops the run here, after the earlier rows have already been
				' inserted into JournalTmp.
				LPointVente = FindPointVente(LGRDetail, Trim(CashDeskList.rdoColumns("CashDeskModelCode").Value))
				If LPointVente Is Nothing Then Exit Sub
				LCol = CShort(LPointVente.Value)
				TabVente(LCol) = TabVente(LCol) + CDbl(CashDeskList.rdoColumns("Montant").Value)
				CashDeskList.MoveNext()
			End While
			TicketList.MoveNext()
		End While
		
		' ASTOT writes TabVente without clearing it, because the CANET row below and the ASCPT row
		' further down still read it.
		LNum = 0.0
		LSqlQuery = "INSERT INTO JournalTmp (Section, Code, Label,"
		For LCol = 1 To LNb
			LSqlQuery = LSqlQuery & " Amount" & Trim(CStr(LCol)) & ","
		Next LCol
		LSqlQuery = LSqlQuery & " TotalAmount) VALUES ( 'ASSUR','ASTOT', 'Total CA Assurance'"
		For LCol = 1 To LNb
			LFPayment.Value = TabVente(LCol)
			LNum = LNum + TabVente(LCol)
			LSqlQuery = LSqlQuery & ", " & LFPayment.VBtoSQL
		Next LCol
		LFPayment.Value = LNum
		LSqlQuery = LSqlQuery & ", " & LFPayment.VBtoSQL & ")"
		bOK = UpgradeSupport.GSTATEGSGLobal_definst.GSTA.ExecuteQuery(LSqlQuery)
		
		LNum = 0.0
		LSqlQuery = "INSERT INTO JournalTmp (Section, Code, Label,"
		For LCol = 1 To LNb
			LSqlQuery = LSqlQuery & " Amount" & Trim(CStr(LCol)) & ","
		Next LCol
		LSqlQuery = LSqlQuery & " TotalAmount) VALUES ( 'CANET','CAASS', 'Total CA Sans Assurance'"
		For LCol = 1 To LNb
			' TabTotal is reduced in place, so from here on it means revenue without this ticket
			' group. A column total of 1000 with ASTOT 200 becomes 800, and the FANET row later
			' subtracts the divers group from that value.
			TabTotal(LCol) = TabTotal(LCol) - TabVente(LCol)
			LFPayment.Value = TabTotal(LCol)
			LNum = LNum + LFPayment.Value
			LSqlQuery = LSqlQuery & ", " & LFPayment.VBtoSQL
		Next LCol
		LFPayment.Value = LNum
		LSqlQuery = LSqlQuery & ", " & LFPayment.VBtoSQL & ")"
		bOK = UpgradeSupport.GSTATEGSGLobal_definst.GSTA.ExecuteQuery(LSqlQuery)
		
		' The ccexclus value becomes a LIKE pattern through TranslateLikeCriteria and is used with
		' NOT LIKE, so sales whose customer code matches it are left out of every credit figure.
		bOK = GGlobal.Config.ReadString("Parameters", "ccexclus", "", LValue)
		LCategorieTrm.Value = LValue
		
		' TicketList is at EOF after the earlier loop, so it is rewound to walk the same ticket
		' codes again.
		TicketList.MoveFirst()
		While Not TicketList.EOF()
			LNumMagasin.SQLToVB(TicketList.rdoColumns("Ticket_Code"))
			
			' First part of the credit figure: sales carrying a customer code outside the excluded
			' pattern are added into TabCredit.
			LSqlQuery = "SELECT CS.CashDeskModelCode, Sum(SO.Amount) as Montant "
			LSqlQuery = LSqlQuery & " FROM CashState AS CS INNER JOIN SaleOperation AS SO ON (CS.CompanyCode = SO.CompanyCode)" & _
					" AND (CS.InternalRef = SO.CashState_InternalRef)"
			LSqlQuery = LSqlQuery & " WHERE CS.AccountingDate<=" & LdateFin.DateTimeVBtoSQL(UpgradeSupport.GAccountGAGlobal_definst.GA.BaseType)
			LSqlQuery = LSqlQuery & " AND CS.AccountingDate>=" & LDateDebut.DateTimeVBtoSQL(UpgradeSupport.GAccountGAGlobal_definst.GA.BaseType)
			LSqlQuery = LSqlQuery & " AND SO.TicketCode" & LNumMagasin.VBtoSQLEgal()
			LSqlQuery = LSqlQuery & " AND SO.ContractCustomerCode IS NOT NULL"
			LSqlQuery = LSqlQuery & " AND SO.ContractCustomerCode NOT LIKE " & LCategorieTrm.TranslateLikeCriteria(True)
			LSqlQuery = LSqlQuery & " GROUP BY CS.CashDeskModelCode"
			
			bOK = UpgradeSupport.GAccountGAGlobal_definst.GA.ExecuteQueryWithResult(LSqlQuery, CashDeskList, LNbRecord)
			
			If Not bOK Then
				MsgBox("Erreur lors de la consultation de la comptabilité")
				Exit Sub
			End If
			
			While Not CashDeskList.EOF()
				'LCol= Numero de la pointe de vente
				'CashDeskModelCode
				LPointVente = Nothing
				LPointVente = FindPointVente(LGRDetail, Trim(CashDeskList.rdoColumns("CashDeskModelCode").Value))
				If LPointVente Is Nothing Then Exit Sub
				LCol = CShort(LPointVente.Value)
				TabCredit(LCol) = TabCredit(LCol) + CDbl(CashDeskList.rdoColumns("Montant").Value)
				CashDeskList.MoveNext()
			End While
			TicketList.MoveNext()
		End While
		TicketList.MoveFirst()
		While Not TicketList.EOF()
			LNumMagasin.SQLToVB(TicketList.rdoColumns("Ticket_Code"))
			
			' Second part: payments joined to those same sales through TransactionCode, limited by
			' VBtoSQLDiff on the payment code, are subtracted from TabCredit. A column with 300 of
			' customer sales and 120 of such payments shows 180 in ASCRE.
			LSqlQuery = "SELECT CS.CashDeskModelCode, Sum(PO.Amount) as Montant "
			LSqlQuery = LSqlQuery & " FROM CashState AS CS INNER JOIN (PaymentOperation AS PO INNER JOIN SaleOperation AS SO ON" & _
					" PO.TransactionCode = SO.TransactionCode) ON" & _
					" (CS.InternalRef = SO.CashState_InternalRef)" & _
					" AND (CS.CompanyCode = SO.CompanyCode)" & _
					" AND (CS.InternalRef = PO.CashState_InternalRef)" & _
					" AND (CS.CompanyCode = PO.CompanyCode)"
			LSqlQuery = LSqlQuery & " WHERE CS.AccountingDate<=" & LdateFin.DateTimeVBtoSQL(UpgradeSupport.GAccountGAGlobal_definst.GA.BaseType)
			LSqlQuery = LSqlQuery & " AND (CS.AccountingDate)>=" & LDateDebut.DateTimeVBtoSQL(UpgradeSupport.GAccountGAGlobal_definst.GA.BaseType)
			LSqlQuery = LSqlQuery & " AND PO.PaymentTypeCode" & UpgradeSupport.GDataGDGlobal_definst.GD.GDConfig.TermPayment_Code.VBtoSQLDiff
			LSqlQuery = LSqlQuery & " AND SO.TicketCode" & LNumMagasin.VBtoSQLEgal()
			LSqlQuery = LSqlQuery & " AND SO.ContractCustomerCode IS NOT NULL"
			LSqlQuery = LSqlQuery & " AND SO.ContractCustomerCode NOT LIKE " & LCategorieTrm.TranslateLikeCriteria(True)
			LSqlQuery = LSqlQuery & " GROUP BY CS.CashDeskModelCode"
			
			bOK = UpgradeSupport.GAccountGAGlobal_definst.GA.ExecuteQueryWithResult(LSqlQuery, CashDeskList, LNbRecord)
			
			If Not bOK Then
				MsgBox("Erreur lors de la consultation de la comptabilité")
				Exit Sub
			End If
			
			While Not CashDeskList.EOF()
				'LCol= Numero de la pointe de vente
				'CashDeskModelCode
				LPointVente = FindPointVente(LGRDetail, Trim(CashDeskList.rdoColumns("CashDeskModelCode").Value))
				If LPointVente Is Nothing Then Exit Sub
				LCol = CShort(LPointVente.Value)
				TabCredit(LCol) = TabCredit(LCol) - CDbl(CashDeskList.rdoColumns("Montant").Value)
				CashDeskList.MoveNext()
			End While
			LNum = 0.0
			TicketList.MoveNext()
		End While
		LNum = 0.0
		LSqlQuery = "INSERT INTO JournalTmp (Section, Code, Label,"
		For LCol = 1 To LNb
			LSqlQuery = LSqlQuery & " Amount" & Trim(CStr(LCol)) & ","
		Next LCol
		LSqlQuery = LSqlQuery & " TotalAmount) VALUES ( 'ASSUR','ASCRE', 'Total Ass crédit'"
		For LCol = 1 To LNb
			LFPayment.Value = TabCredit(LCol)
			LNum = LNum + TabCredit(LCol)
			LSqlQuery = LSqlQuery & ", " & LFPayment.VBtoSQL
		Next LCol
		LFPayment.Value = LNum
		LSqlQuery = LSqlQuery & ", " & LFPayment.VBtoSQL & ")"
		bOK = UpgradeSupport.GSTATEGSGLobal_definst.GSTA.ExecuteQuery(LSqlQuery)
		
		
		LNum = 0.0
		LSqlQuery = "INSERT INTO JournalTmp (Section, Code, Label,"
		For LCol = 1 To LNb
			LSqlQuery = LSqlQuery & " Amount" & Trim(CStr(LCol)) & ","
		Next LCol
		' ASCPT is the group revenue minus its credit part, so revenue 200 and credit 180 give 20.
		' Both arrays are then zeroed so that the divers group starts from nothing.
		LSqlQuery = LSqlQuery & " TotalAmount) VALUES ( 'ASSUR','ASCPT', 'Total Ass comptant'"
		For LCol = 1 To LNb
			LFPayment.Value = TabVente(LCol) - TabCredit(LCol)
			LNum = LNum + LFPayment.Value
			LSqlQuery = LSqlQuery & ", " & LFPayment.VBtoSQL
			TabVente(LCol) = 0
			TabCredit(LCol) = 0
		Next LCol
		LFPayment.Value = LNum
		LSqlQuery = LSqlQuery & ", " & LFPayment.VBtoSQL & ")"
		bOK = UpgradeSupport.GSTATEGSGLobal_definst.GSTA.ExecuteQuery(LSqlQuery)
		
		
		' The groupdiv entry names a FACTU ticket group, handled the same way: TabVente collects
		' its revenue, TabCredit its customer sales, and the comptant part is their difference.
		bOK = GGlobal.Config.ReadString("Parameters", "groupdiv", "", LContract)
		
		LSqlQuery = "SELECT DISTINCT Ticket_Code FROM GroupTicket "
		LSqlQuery = LSqlQuery & "WHERE Group_Type = 'FACTU' AND Group_Code= '" & Replace(LContract, "'", "''") & "'"
		
		'Effectue la requete
		bOK = UpgradeSupport.GDataGDGlobal_definst.GD.ExecuteQueryWithResult(LSqlQuery, TicketList, LNbRecord)
		
		If Not bOK Then
			MsgBox("Erreur lors de la consultation des Données générales")
			Exit Sub
		End If
		
		While Not TicketList.EOF()
			LNumMagasin.SQLToVB(TicketList.rdoColumns("Ticket_Code"))
			
			LSqlQuery = "SELECT CS.CashDeskModelCode, Sum(SO.Amount) as Montant "
			LSqlQuery = LSqlQuery & " FROM CashState AS CS INNER JOIN SaleOperation AS SO ON (CS.CompanyCode = SO.CompanyCode)" & _
					" AND (CS.InternalRef = SO.CashState_InternalRef)"
			LSqlQuery = LSqlQuery & " WHERE CS.AccountingDate<=" & LdateFin.DateTimeVBtoSQL(UpgradeSupport.GAccountGAGlobal_definst.GA.BaseType)
			LSqlQuery = LSqlQuery & " AND (CS.AccountingDate)>=" & LDateDebut.DateTimeVBtoSQL(UpgradeSupport.GAccountGAGlobal_definst.GA.BaseType)
			LSqlQuery = LSqlQuery & " AND SO.TicketCode" & LNumMagasin.VBtoSQLEgal()
			LSqlQuery = LSqlQuery & " GROUP BY CS.CashDeskModelCode"
			
			bOK = UpgradeSupport.GAccountGAGlobal_definst.GA.ExecuteQueryWithResult(LSqlQuery, CashDeskList, LNbRecord)
			
			If Not bOK Then
				MsgBox("Erreur lors de la consultation de la comptabilité")
				Exit Sub
			End If
			
			While Not CashDeskList.EOF()
				'LCol= Numero de la pointe de vente
				'CashDeskModelCode
				LPointVente = Nothing
				LPointVente = FindPointVente(LGRDetail, Trim(CashDeskList.rdoColumns("CashDeskModelCode").Value))
				If LPointVente Is Nothing Then Exit Sub
				LCol = CShort(LPointVente.Value)
				TabVente(LCol) = TabVente(LCol) + CDbl(CashDeskList.rdoColumns("Montant").Value)
				CashDeskList.MoveNext()
			End While
			TicketList.MoveNext()
		End While
		
		LNum = 0.0
		LSqlQuery = "INSERT INTO JournalTmp (Section, Code, Label,"
		For LCol = 1 To LNb
			LSqlQuery = LSqlQuery & " Amount" & Trim(CStr(LCol)) & ","
		Next LCol
		LSqlQuery = LSqlQuery & " TotalAmount) VALUES ( 'DIVER','DITOT', 'Total CA Divers'"
		For LCol = 1 To LNb
			LFPayment.Value = TabVente(LCol)
			LNum = LNum + TabVente(LCol)
			LSqlQuery = LSqlQuery & ", " & LFPayment.VBtoSQL
		Next LCol
		LFPayment.Value = LNum
        LSqlQuery = LSqlQuery & ", " & LFPayment.VBtoSQL & ")"
        bOK = UpgradeSupport.GSTATEGSGLobal_definst.GSTA.ExecuteQuery(LSqlQuery)

        ' Rewinds the FACTU ticket list, which replaced the COMPT list at the query above.
        TicketList.MoveFirst()
		While Not TicketList.EOF()
			LNumMagasin.SQLToVB(TicketList.rdoColumns("Ticket_Code"))
			
			LSqlQuery = "SELECT CS.CashDeskModelCode, Sum(SO.Amount) as Montant "
			LSqlQuery = LSqlQuery & " FROM CashState AS CS INNER JOIN SaleOperation AS SO ON (CS.CompanyCode = SO.CompanyCode)" & _
					" AND (CS.InternalRef = SO.CashState_InternalRef)"
			LSqlQuery = LSqlQuery & " WHERE CS.AccountingDate<=" & LdateFin.DateTimeVBtoSQL(UpgradeSupport.GAccountGAGlobal_definst.GA.BaseType)
			LSqlQuery = LSqlQuery & " AND (CS.AccountingDate)>=" & LDateDebut.DateTimeVBtoSQL(UpgradeSupport.GAccountGAGlobal_definst.GA.BaseType)
			LSqlQuery = LSqlQuery & " AND SO.TicketCode" & LNumMagasin.VBtoSQLEgal()
			LSqlQuery = LSqlQuery & " AND SO.ContractCustomerCode IS NOT NULL"
			LSqlQuery = LSqlQuery & " AND SO.ContractCustomerCode NOT LIKE " & LCategorieTrm.TranslateLikeCriteria(True)
			LSqlQuery = LSqlQuery & " GROUP BY CS.CashDeskModelCode"
			
			bOK = UpgradeSupport.GAccountGAGlobal_definst.GA.ExecuteQueryWithResult(LSqlQuery, CashDeskList, LNbRecord)
			
			If Not bOK Then
				MsgBox("Erreur lors de la consultation de la comptabilité")
				Exit Sub
			End If
			
			' Unlike the ASCRE figure, no payments are subtracted here, so DICRE is the customer
			' sales alone.
			While Not CashDeskList.EOF()
				'LCol= Numero de la pointe de vente
				'CashDeskModelCode
				LPointVente = Nothing
				LPointVente = FindPointVente(LGRDetail, Trim(CashDeskList.rdoColumns("CashDeskModelCode").Value))
				If LPointVente Is Nothing Then Exit Sub
				LCol = CShort(LPointVente.Value)
				TabCredit(LCol) = TabCredit(LCol) + CDbl(CashDeskList.rdoColumns("Montant").Value)
				CashDeskList.MoveNext()
			End While
			TicketList.MoveNext()
		End While
		LNum = 0.0
		LSqlQuery = "INSERT INTO JournalTmp (Section, Code, Label,"
		For LCol = 1 To LNb
			LSqlQuery = LSqlQuery & " Amount" & Trim(CStr(LCol)) & ","
		Next LCol
		LSqlQuery = LSqlQuery & " TotalAmount) VALUES ( 'DIVER','DICRE', 'Total Divers crédit'"
		For LCol = 1 To LNb
			LFPayment.Value = TabCredit(LCol)
			LNum = LNum + TabCredit(LCol)
			LSqlQuery = LSqlQuery & ", " & LFPayment.VBtoSQL
		Next LCol
		LFPayment.Value = LNum
		LSqlQuery = LSqlQuery & ", " & LFPayment.VBtoSQL & ")"
		bOK = UpgradeSupport.GSTATEGSGLobal_definst.GSTA.ExecuteQuery(LSqlQuery)
		
		LSqlQuery = "INSERT INTO JournalTmp (Section, Code, Label,"
		For LCol = 1 To LNb
			LSqlQuery = LSqlQuery & " Amount" & Trim(CStr(LCol)) & ","
		Next LCol
		LNum = 0.0
		LSqlQuery = LSqlQuery & " TotalAmount) VALUES ( 'DIVER','DICPT', 'Total Divers comptant'"
		For LCol = 1 To LNb
			LFPayment.Value = TabVente(LCol) - TabCredit(LCol)
			LNum = LNum + LFPayment.Value
			LSqlQuery = LSqlQuery & ", " & LFPayment.VBtoSQL
		Next LCol
		LFPayment.Value = LNum
		LSqlQuery = LSqlQuery & ", " & LFPayment.VBtoSQL & ")"
		bOK = UpgradeSupport.GSTATEGSGLobal_definst.GSTA.ExecuteQuery(LSqlQuery)
		
		LNum = 0.0
		LSqlQuery = "INSERT INTO JournalTmp (Section, Code, Label,"
		For LCol = 1 To LNb
			LSqlQuery = LSqlQuery & " Amount" & Trim(CStr(LCol)) & ","
		Next LCol
		' TabTotal has already lost the COMPT group's revenue, so this row is the total minus both
		' groups. A column with 1000 in total, 200 for that group and 50 of divers revenue shows
		' 750.
		LSqlQuery = LSqlQuery & " TotalAmount) VALUES ( 'FANET','CADIV', 'Total sans ass et sans div'"
		For LCol = 1 To LNb
			LFPayment.Value = TabTotal(LCol) - TabVente(LCol)
			LNum = LNum + LFPayment.Value
			LSqlQuery = LSqlQuery & ", " & LFPayment.VBtoSQL
		Next LCol
		LFPayment.Value = LNum
		LSqlQuery = LSqlQuery & ", " & LFPayment.VBtoSQL & ")"
		bOK = UpgradeSupport.GSTATEGSGLobal_definst.GSTA.ExecuteQuery(LSqlQuery)
		
		'Connexion Edition
		UpgradeSupport.GSTATEGSGLobal_definst.GSTA.DisconnectGState()
		' The connection is cycled after the last INSERT and before the reports, which connect on
		' their own through the DSN built below.
		UpgradeSupport.GSTATEGSGLobal_definst.GSTA.ConnectGState()
		
		' FFormulas 0 and 1 carry the dates as day/month/year strings, and 2 to 8 carry Label1 to
		' Label7. All seven labels are read whatever LNb is.
		reportCA1.Reset()
		reportCA1.FFormulas(0) = "DateDebut='" & VB6.Format(LDateDebut.Value, "dd/mm/yyyy") & "'"
		reportCA1.FFormulas(1) = "DateFin='" & VB6.Format(LdateFin.Value, "dd/mm/yyyy") & "'"
		bOK = GGlobal.Config.ReadString("PV_Group", "Label1", "", LValue)
		reportCA1.FFormulas(2) = "Liste1='" & LValue & "'"
		bOK = GGlobal.Config.ReadString("PV_Group", "Label2", "", LValue)
		reportCA1.FFormulas(3) = "Liste2='" & LValue & "'"
		bOK = GGlobal.Config.ReadString("PV_Group", "Label3", "", LValue)
		reportCA1.FFormulas(4) = "Liste3='" & LValue & "'"
		bOK = GGlobal.Config.ReadString("PV_Group", "Label4", "", LValue)
		reportCA1.FFormulas(5) = "Liste4='" & LValue & "'"
		bOK = GGlobal.Config.ReadString("PV_Group", "Label5", "", LValue)
		reportCA1.FFormulas(6) = "Liste5='" & LValue & "'"
		bOK = GGlobal.Config.ReadString("PV_Group", "Label6", "", LValue)
		reportCA1.FFormulas(7) = "Liste6='" & LValue & "'"
		bOK = GGlobal.Config.ReadString("PV_Group", "Label7", "", LValue)
		reportCA1.FFormulas(8) = "Liste7='" & LValue & "'"
		
		System.Windows.Forms.Cursor.Current = Cursors.Default
		' ReadString writes the report file name into ModulePrincipal.PathFile, which is then
		' joined to G7Path. Each report reads its own entry before its path is built.
		bOK = GGlobal.Config.ReadString("Parameters", "reportJournal1", "", ModulePrincipal.PathFile)
		reportCA1.ReportFileName = UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path & "\" & ModulePrincipal.PathFile
		'Definition de l'ecran
		reportCA1.Destination = GReportViewer.DestinationEnum.crptToWindow
		' The first report shows only the COMPT rows; setting Action to 1 below opens it in a
		' window.
		reportCA1.SelectionFormula = "{JournalTmp.Section} = 'COMPT'"
		'connexion a la base de donnees
		reportCA1.Connect = "DSN=" & UpgradeSupport.GSTATEGSGLobal_definst.GSTA.DSN & ";UID=" & UpgradeSupport.GBasicGBGlobal_definst.GB.UserName & ";PWD=" & UpgradeSupport.GBasicGBGlobal_definst.GB.Password & ";"
		'Lancement de l'edition
		
        reportCA1.Action = 1

        '2eme report
        reportCA2.Reset()
        reportCA2.FFormulas(0) = "DateDebut='" & VB6.Format(LDateDebut.Value, "dd/mm/yyyy") & "'"
        reportCA2.FFormulas(1) = "DateFin='" & VB6.Format(LdateFin.Value, "dd/mm/yyyy") & "'"
        bOK = GGlobal.Config.ReadString("PV_Group", "Label1", "", LValue)
        reportCA2.FFormulas(2) = "Liste1='" & LValue & "'"
        bOK = GGlobal.Config.ReadString("PV_Group", "Label2", "", LValue)
        reportCA2.FFormulas(3) = "Liste2='" & LValue & "'"
        bOK = GGlobal.Config.ReadString("PV_Group", "Label3", "", LValue)
        reportCA2.FFormulas(4) = "Liste3='" & LValue & "'"
        bOK = GGlobal.Config.ReadString("PV_Group", "Label4", "", LValue)
        reportCA2.FFormulas(5) = "Liste4='" & LValue & "'"
        bOK = GGlobal.Config.ReadString("PV_Group", "Label5", "", LValue)
        reportCA2.FFormulas(6) = "Liste5='" & LValue & "'"
        bOK = GGlobal.Config.ReadString("PV_Group", "Label6", "", LValue)
        reportCA2.FFormulas(7) = "Liste6='" & LValue & "'"
        bOK = GGlobal.Config.ReadString("PV_Group", "Label7", "", LValue)
        reportCA2.FFormulas(8) = "Liste7='" & LValue & "'"


        bOK = GGlobal.Config.ReadString("Parameters", "reportJournal2", "", ModulePrincipal.PathFile)
        reportCA2.ReportFileName = UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path & "\" & ModulePrincipal.PathFile
        reportCA2.Destination = GReportViewer.DestinationEnum.crptToWindow
        ' The second report shows the CREDI rows together with the COMPT ones.
        reportCA2.SelectionFormula = "{JournalTmp.Section} = 'COMPT' OR {JournalTmp.Section} = 'CREDI'"
        'connexion a la base de donnees
        reportCA2.Connect = "DSN=" & UpgradeSupport.GSTATEGSGLobal_definst.GSTA.DSN & ";UID=" & UpgradeSupport.GBasicGBGlobal_definst.GB.UserName & ";PWD=" & UpgradeSupport.GBasicGBGlobal_definst.GB.Password & ";"
        'Lancement de l'edition
        reportCA2.Action = 1

        ' Here the file name is read before Reset, but still before ReportFileName is set, so the
        ' third report gets its own file.
        bOK = GGlobal.Config.ReadString("Parameters", "reportJournal3", "", ModulePrincipal.PathFile)
        reportCA3.Reset()
        reportCA3.FFormulas(0) = "DateDebut='" & VB6.Format(LDateDebut.Value, "dd/mm/yyyy") & "'"
        reportCA3.FFormulas(1) = "DateFin='" & VB6.Format(LdateFin.Value, "dd/mm/yyyy") & "'"
        bOK = GGlobal.Config.ReadString("PV_Group", "Label1", "", LValue)
        reportCA3.FFormulas(2) = "Liste1='" & LValue & "'"
        bOK = GGlobal.Config.ReadString("PV_Group", "Label2", "", LValue)
        reportCA3.FFormulas(3) = "Liste2='" & LValue & "'"
        bOK = GGlobal.Config.ReadString("PV_Group", "Label3", "", LValue)
        reportCA3.FFormulas(4) = "Liste3='" & LValue & "'"
        bOK = GGlobal.Config.ReadString("PV_Group", "Label4", "", LValue)
        reportCA3.FFormulas(5) = "Liste4='" & LValue & "'"
        bOK = GGlobal.Config.ReadString("PV_Group", "Label5", "", LValue)
        reportCA3.FFormulas(6) = "Liste5='" & LValue & "'"
        bOK = GGlobal.Config.ReadString("PV_Group", "Label6", "", LValue)
        reportCA3.FFormulas(7) = "Liste6='" & LValue & "'"
        bOK = GGlobal.Config.ReadString("PV_Group", "Label7", "", LValue)
        reportCA3.FFormulas(8) = "Liste7='" & LValue & "'"
        reportCA3.ReportFileName = UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path & "\" & ModulePrincipal.PathFile
        reportCA3.Destination = GReportViewer.DestinationEnum.crptToWindow
        ' The third report takes every other section (ASSUR, CANET, DIVER, FANET) and sorts it by
        ' Section and then Code, both ascending.
        reportCA3.SelectionFormula = "{JournalTmp.Section} <> 'COMPT' AND {JournalTmp.Section} <> 'CREDI' AND {JournalTmp.Section} <> 'CATOT'"
        reportCA3.SortFields(0) = "{JournalTmp.Section}+"
        reportCA3.SortFields(1) = "{JournalTmp.Code}+"
        reportCA3.Connect = "DSN=" & UpgradeSupport.GSTATEGSGLobal_definst.GSTA.DSN & ";UID=" & UpgradeSupport.GBasicGBGlobal_definst.GB.UserName & ";PWD=" & UpgradeSupport.GBasicGBGlobal_definst.GB.Password & ";"
        'Lancement de l'edition
        reportCA3.Action = 1
		System.Windows.Forms.Cursor.Current = Cursors.Default
		
	End Sub
	''' <summary>
	''' The sales-point column of a cash desk model in the configuration, or Nothing after telling
	''' the user that the configuration lacks the model.
	''' </summary>
	Private Function FindPointVente(ByVal LGRDetail As GCollectionGBString, ByVal ModelCode As String) As GBString
		' ExistItem is checked first so that FindItem is only called for a model that is present.
		If LGRDetail.ExistItem(ModelCode) Then Return LGRDetail.FindItem(ModelCode)
		MsgBox("Point de vente : " & ModelCode & " non présent dans la config")
		Return Nothing
	End Function
	
	''' <summary>
	''' Enter in the end-date field runs the same checks and journal build as the validate button.
	''' </summary>
	Private Sub MaskFin_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MaskFin.KeyDown
		If e.KeyCode = System.Windows.Forms.Keys.Enter Then
			CMDVAlider_Click(CMDVAlider, New System.EventArgs())
		End If
	End Sub

    ''' <summary>
    ''' Enter in the start-date field starts the journal as well, without moving to the end-date
    ''' field.
    ''' </summary>
    Private Sub MaskDebut_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MaskDebut.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            CMDVAlider_Click(CMDVAlider, New System.EventArgs())
        End If
    End Sub


End Class
