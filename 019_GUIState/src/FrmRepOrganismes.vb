Option Strict Off
Option Explicit On
Friend Class FrmRepOrganismes
    Inherits System.Windows.Forms.Form
    Dim Copy As String
    Private Enum ELabel
        Ecopyright = 0
    End Enum

    Public Sub New()
        MyBase.New()
        ' The first instance becomes the shared default in two cases: when DefInstance is
        ' constructing it (the flag is set), or when this form is the declaring type of the
        ' executing assembly's entry point.
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                ' The reflection lookup can throw, for example when there is no entry point; any
                ' exception just leaves the default unset.
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Returns the shared instance and builds a new one when none exists or the last one was
    ''' disposed, for example after Close. Setting the flag around New makes the constructor store
    ''' itself as the default.
    ''' </summary>
    Public Shared Property DefInstance As FrmRepOrganismes
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New FrmRepOrganismes()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal value As FrmRepOrganismes)
            m_vb6FormDefInstance = value
        End Set
    End Property
    Private Shared m_vb6FormDefInstance As FrmRepOrganismes
    Private Shared m_InitializingDefInstance As Boolean


    Private Sub CMDQuit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDQuit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs the whole report: date validation, filling the temporary records, then launching the
    ''' viewer. Invalid dates exit before anything is read or written.
    ''' </summary>
    Private Sub CMDVAlider_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDVAlider.Click
        Dim Report As GUI.GReportDoc
        Dim Datedebut, DateDebutRep As GBasic.GBDate
        Dim DateFin, DateFinRep As GBasic.GBDate
        Dim del As Integer
        Dim i As Integer
        Dim Titre, Tariff, DateFin1, DateDebut1 As String
        Dim DureeUsageCode As Short
        Dim QTY As Integer
        Dim MONT As Single
        Dim TicketEnreg As GData.GTicket
        Dim SQLState As String
        Dim Result As Boolean
        Dim RDOSTCum As GBasic.GMDBResultSet
        Dim NroEnrgTitre As Integer
        Dim SelectLigne As String
        Dim rdoTicks As GBasic.GMDBResultSet
        Dim iRecTick, ContTick As Integer
        Dim ass As GSTATE.GASSU
        Dim assEcrtTemp As GSTATE.AssTmp
        Dim Trouve As Boolean


        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

        Report = New GUI.GReportDoc
        Datedebut = New GBasic.GBDate
        DateDebutRep = New GBasic.GBDate
        DateFin = New GBasic.GBDate
        DateFinRep = New GBasic.GBDate


        ' ----------- Donnees pour le report ------ CrystalReport
        If IsDate(MaskDDebut.Text) And IsDate(MaskDFin.Text) Then
            Datedebut.Value = CDate(MaskDDebut.Text)
            DateFin.Value = CDate(MaskDFin.Text)
            ' Example: start 01/03 and end 05/03 give DateFinRep 06/03. IsInfTo compares the start
            ' with that day after the end, so a start equal to the end still passes. The Else
            ' branch then moves DateFinRep back to 05/03, the upper bound used in the SQL between.
            DateFinRep.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 1, DateFin.Value)
            If Datedebut.IsInfTo(DateFinRep) = False Then
                MsgBox("Votre date de début est ultérieure à votre date de fin.")
                MaskDDebut.Focus()
                Exit Sub
            Else
                DateFinRep.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Day, -1, DateFinRep.Value)
            End If

        Else
            MsgBox("Vos dates ne sont pas valides. Essayez de nouveau!")
            MaskDDebut.Focus()
            Exit Sub
        End If

        ' Temporary records are cleared through DeleteAllTmp before any are written. The group,
        ' adulte and enfant values are re-read from the Parameters section on every run.
        Result = UpgradeSupport.GSTATEGSGLobal_definst.GSTA.DeleteAllTmp
        Result = GGlobal.Config.ReadString("Parameters", "group", "", ModulePrincipal.group)
        Result = GGlobal.Config.ReadString("Parameters", "adulte", "", ModulePrincipal.adulte)
        Result = GGlobal.Config.ReadString("Parameters", "enfant", "", ModulePrincipal.enfant)

        'assurance

        'recherche les titres vendus pendant la periode et affectés dans le groupe des produits VA (pour les assurances):

        Result = True
        ' Selects the ticket codes linked to the configured group with type COMPT. Quotes in the
        ' group code are doubled so they stay inside the SQL literal.
        SQLState = "SELECT DISTINCT Ticket_Code FROM GroupTicket "
        SQLState = SQLState & "WHERE Group_Type = 'COMPT' AND Group_Code= '" & Replace(ModulePrincipal.group, "'", "''") & "'"
        Result = UpgradeSupport.GDataGDGlobal_definst.GD.ExecuteQueryWithResult(SQLState, rdoTicks, iRecTick)

        ' When there are no codes, the user only sees a message; the report is still opened
        ' afterwards.
        If iRecTick = 0 Then
            MsgBox("Le groupe des assurances ne contient aucun titre ou n'existe pas")
        Else

            rdoTicks.MoveFirst()

            For ContTick = 1 To iRecTick
                Titre = CStr(rdoTicks.rdoColumns("Ticket_Code").Value)

                ' traiter la totalité des titres
                ' on ne traite que les titres concernés par les assurances

                '-------------------------
                ' Traiter la totalité des titres d'assurance
                '-------------------------
                If Not RDOSTCum Is Nothing Then
                    RDOSTCum.Close()
                    RDOSTCum = Nothing
                End If
                Result = True
                NroEnrgTitre = 0
                If Result = True Then
                    ' Returns one row per TicketUsage for this ticket code, summing quantity and
                    ' amount over sales whose cash-state accounting date falls between the start
                    ' and DateFinRep inclusive. DateTimeVBtoSQL renders both dates for the
                    ' database type GA reports.
                    SelectLigne = "SELECT SaleOperation.TicketUsage, Sum(SaleOperation.TicketQuantity) as Qty, Sum(SaleOperation.Amount) as Mont "
                    SelectLigne = SelectLigne & "FROM CashState INNER JOIN SaleOperation ON "
                    SelectLigne = SelectLigne & "(CashState.InternalRef = SaleOperation.CashState_InternalRef) "
                    SelectLigne = SelectLigne & "AND (CashState.CompanyCode = SaleOperation.CompanyCode) "
                    SelectLigne = SelectLigne & "WHERE SaleOperation.TicketCode= '" & Replace(Titre, "'", "''")
                    SelectLigne = SelectLigne & "' AND SaleOperation.TicketCode is not null AND " & "CashState.AccountingDate between " & Datedebut.DateTimeVBtoSQL(UpgradeSupport.GAccountGAGlobal_definst.GA.BaseType) & " and " & DateFinRep.DateTimeVBtoSQL(UpgradeSupport.GAccountGAGlobal_definst.GA.BaseType)
                    SelectLigne = SelectLigne & " GROUP BY SaleOperation.TicketUsage"
                    Result = UpgradeSupport.GAccountGAGlobal_definst.GA.ExecuteQueryWithResult(SelectLigne, RDOSTCum, NroEnrgTitre)
                End If
                ' on a ici tous les tickets d'entree vendus pendant la periode

                If NroEnrgTitre > 0 Then

                    RDOSTCum.MoveFirst()

                    For del = 1 To NroEnrgTitre

                        ' TicketUsage is the duration key shared by the rate lookup, the temporary
                        ' record and the ticket lookup.
                        DureeUsageCode = CShort(RDOSTCum.rdoColumns("TicketUsage").Value)
                        ' CInt throws an OverflowException if a summed quantity exceeds 2147483647.
                        QTY = CInt(RDOSTCum.rdoColumns("Qty").Value)
                        MONT = CSng(RDOSTCum.rdoColumns("Mont").Value)

                        ass = New GSTATE.GASSU
                        ass.duree = DureeUsageCode
                        ' Vérifie si le tarif de la catégorie d'ass est calculé
                        If UpgradeSupport.GSTATEGSGLobal_definst.GSTA.FindInsuranceRate(ass) = Nothing Then
                            MsgBox("Veuillez vérifier les durées d'usage par le menu 'Tarifs des répartitions par organismes'.")
                            ' Prochain usage
                            GoTo nextstate
                        End If

                        assEcrtTemp = New GSTATE.AssTmp
                        assEcrtTemp.duree = DureeUsageCode
                        ' FindTmp looks up the temporary record for this duration, and its Boolean
                        ' result chooses between UpdateTmp and AddnewTmp below.
                        Trouve = UpgradeSupport.GSTATEGSGLobal_definst.GSTA.FindTmp(assEcrtTemp)
                        ' The ticket is fetched by the fixed code "59", the ticket code and the
                        ' duration; its customer type picks the child or adult columns.
                        TicketEnreg = GData.GDataProxy.GetTicket(New GBasic.GBString("59"), New GBasic.GBString(Titre), DureeUsageCode)

                        If TicketEnreg Is Nothing Then
                            MsgBox("Titre non trouvé (code=" & Titre & ")", MsgBoxStyle.Exclamation)
                            ' Enregistrement suivant
                            GoTo nextstate
                        Else

                            ' Any customer type other than the enfant code goes to the adult
                            ' columns. Each price is the record's whole quantity times the unit
                            ' rate, not only this row's. For example, if the record holds
                            ' QuantiteE 3 after FindTmp and QTY is 2, QuantiteE becomes 5 and
                            ' PrixCLUBEnfant becomes 5 times CLUBEnfant.
                            If TicketEnreg.CustomerType_Code.Value = ModulePrincipal.enfant Then
                                assEcrtTemp.QuantiteE += QTY
                                assEcrtTemp.MontantE.Value += MONT
                                assEcrtTemp.PrixCLUBEnfant.Value = assEcrtTemp.QuantiteE * ass.CLUBEnfant.Value
                                assEcrtTemp.PrixSTGMEnfant.Value = assEcrtTemp.QuantiteE * ass.STGMEnfant.Value
                                assEcrtTemp.PrixSTNFEnfant.Value = assEcrtTemp.QuantiteE * ass.SNTFEnfant.Value

                            Else
                                assEcrtTemp.QuantiteA += QTY
                                assEcrtTemp.MontantA.Value += MONT
                                assEcrtTemp.PrixCLUBAdulte.Value = assEcrtTemp.QuantiteA * ass.CLUBAdulte.Value
                                assEcrtTemp.PrixSTGMAdulte.Value = assEcrtTemp.QuantiteA * ass.STGMAdulte.Value
                                assEcrtTemp.PrixSTNFAdulte.Value = assEcrtTemp.QuantiteA * ass.SNTFAdulte.Value
                            End If


                        End If

                        'ecriture dans la table des récap annuels (ass)
                        If Trouve = True Then
                            ' Modif
                            Result = UpgradeSupport.GSTATEGSGLobal_definst.GSTA.UpdateTmp(assEcrtTemp)
                        Else
                            ' Sinon ajout
                            Result = UpgradeSupport.GSTATEGSGLobal_definst.GSTA.AddnewTmp(assEcrtTemp)

                        End If
                        'prochain usage
nextstate:
                        ' This point is reached after a write and from both skip paths, so the
                        ' cursor always advances and the loop over usage rows carries on.
                        RDOSTCum.MoveNext()

                    Next
                End If

                ' Lignes de tickets suivantes
nextLigneTick:
                ' Moves to the next ticket code in the group list.
                rdoTicks.MoveNext()

            Next

        End If

        ' Both result sets are released only after every loop has ended, whether or not any codes
        ' were found.
        If Not RDOSTCum Is Nothing Then
            RDOSTCum.Close()
            RDOSTCum = Nothing
        End If
        If Not rdoTicks Is Nothing Then
            rdoTicks.Close()
            rdoTicks = Nothing
        End If

        ' The reconnection runs after all temporary writes and before the report, which reads
        ' through GSTA's DSN.
        UpgradeSupport.GSTATEGSGLobal_definst.GSTA.DisconnectGState()
        UpgradeSupport.GSTATEGSGLobal_definst.GSTA.ConnectGState()

        ' Each formula value is a quoted literal. The displayed dates are the user's start and
        ' end.
        Report.FFormulas(0) = "DateDebut='" & CStr(Datedebut.Value) & "'"
        Report.FFormulas(1) = "DateFin='" & CStr(DateFin.Value) & "'"
        Report.FFormulas(2) = "copyright='" & Copy & "'"
        ' The report path joins the G7Path folder with the configured report name. Setting Action
        ' to 1 runs the report, so every other property must be set before it.
        Result = GGlobal.Config.ReadString("Parameters", "report", "", ModulePrincipal.PathFile)
        Report.ReportFileName = UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path & "\" & ModulePrincipal.PathFile
        Report.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Report.Destination = GUI.GReportViewer.DestinationEnum.crptToWindow
        ' The connection string is built from GSTA's DSN and the user name and password held by
        ' GB.
        Report.Connect = "DSN=" & UpgradeSupport.GSTATEGSGLobal_definst.GSTA.DSN & ";UID=" & UpgradeSupport.GBasicGBGlobal_definst.GB.UserName & ";PWD=" & UpgradeSupport.GBasicGBGlobal_definst.GB.Password & ";"
        Report.Action = 1
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

    End Sub

    Private Sub FrmRepOrganismes_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        LoadMessage()

    End Sub

    Private Sub FrmRepOrganismes_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed

    End Sub

    Private Sub LoadMessage()

        Me.Copy = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRepOrganismes, ELabel.Ecopyright)

    End Sub
    ''' <summary>
    ''' Pressing Return in either date box runs the same path as clicking validate, with the button
    ''' passed as sender.
    ''' </summary>
    Private Sub MaskDFin_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MaskDFin.KeyDown
        Dim KeyCode As Short = e.KeyCode
        If KeyCode = System.Windows.Forms.Keys.Return Then
            Call CMDVAlider_Click(CMDVAlider, New System.EventArgs())
        End If
    End Sub
    Private Sub MaskDDebut_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MaskDDebut.KeyDown
        Dim KeyCode As Short = e.KeyCode
        If KeyCode = System.Windows.Forms.Keys.Return Then
            Call CMDVAlider_Click(CMDVAlider, New System.EventArgs())
        End If
    End Sub
End Class
