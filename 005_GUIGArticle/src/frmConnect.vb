Option Strict Off
Option Explicit On
''' <summary>
''' Login dialog for the article module. DialogResult is set in the Closed handler from mContinue,
''' so a caller sees OK only when every check passed, whatever closed the form.
''' </summary>
Friend Class frmConnect
	Inherits System.Windows.Forms.Form

    ' Elements du formulaire
	Private Enum EfrmConnect
        ''' <summary>Déclaration d'une constante correspondant au libellé "OK"</summary>
		ELOK = 1
        ''' <summary>Déclaration d'une constante correspondant au libellé "Annuler"</summary>
		ELCancel = 2
        ''' <summary>Déclaration d'une constante correspondant au libellé d'étiquette "Mot de passe"</summary>
		ELlblPassword = 3
        ''' <summary>Déclaration d'une constante correspondant au libellé d'étiquette "Code"</summary>
		ELlblUserCode = 4
        ''' <summary>Déclaration d'une constante correspondant au libellé du cadre "Utilisateur"</summary>
		ELfraUser = 5
        ''' <summary>Déclaration d'une constante correspondant au libellé d'étiquette "Code exploitant"</summary>
		ElblCompany = 6
        ''' <summary>Déclaration d'une constante correspondant au libellé "Erreur de connexion"</summary>
		EerrorConnect = 7
	End Enum

    ''' <summary>
    ''' Default instance shared by the form. If m_InitializingDefInstance is set, the next instance
    ''' built becomes the default.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As frmConnect
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>
    ''' False on every load. It becomes True only after the rights check, and then the dongle check,
    ''' succeed.
    ''' </summary>
    Private mContinue As Boolean ' Indique s'il est possible d'utiliser le module article

    Public Sub New()
        MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                ' If the entry point cannot be read, the error is swallowed and the default
                ' instance stays unset.
                Try
                    ' Pour le formulaire de démarrage, la première instance créée est l'instance par défaut
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        InitializeComponent()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ''**************************************************************************
        '' Gestionnaire d'evenement sur clic du bouton Annuler
        ''**************************************************************************

        Me.Close()
    End Sub

    ''' <summary>
    ''' Each step runs only if the one before succeeded: find company, connect, check rights, then
    ''' dongle. If any of the first three fails, the error is shown and the dialog stays open for a
    ''' retry.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ''**************************************************************************
        '' Gestionnaire d'evenement sur clic du bouton OK
        ''**************************************************************************

        Dim vUserPassword As New GBasic.GBString
        Dim vCashDesk As New GData.GCashDesk
        Dim vConnected As Boolean

        ' --------------
        ' - PROCESSING -
        ' --------------

        ' Charger l'enregistrement (exploitant/utilisateur/mot de passe) for Connection
        '-------------------------------------------------------------------------------
        GGlobal.UI.Company.Code.Value = GcmbCompany.Text
        GGlobal.UI.Cashier.Code.Value = mskUserCode.Text
        vUserPassword.Value = mskPassword.Text

        ' This fills GGlobal.UI.Company. The dongle test and the import below read its WithDongle
        ' and Code.
        vConnected = GDataGDGlobal_definst.GD.FindCompany(GGlobal.UI.Company.Code, GGlobal.UI.Company)

        ' Se connecter à la base de données + Gérer le numéro de version
        '----------------------------------------------------------------
        If vConnected Then
            vConnected = GDataGDGlobal_definst.GD.Connect(GGlobal.UI.Company.Code, GGlobal.UI.Cashier.Code, vUserPassword, True, GGlobal.UI.Cashier, vCashDesk)
        End If

        ' Vérifier s'il a les droits de l'article
        '----------------------------------------
        If vConnected Then
            ' Admins pass without the "SArticle" right. Or is not short-circuit, so Allow is
            ' always evaluated.
            vConnected = GGlobal.UI.Cashier.Allow("SArticle") Or GGlobal.UI.Cashier.IsAdmin
        End If

        ' -------------------
        ' - END OF we check -
        ' -------------------
        If vConnected Then
            ' Indique que l'on peut utiliser le module article
            mContinue = True

            ' La première fois, on demande le dongle.
            '-------------------------------------------------
            If GGlobal.UI.Company.WithDongle.Value And Not GGlobal.UI.Cashier.IsAdmin Then
                ' Companies without a dongle and admins skip this check. The company code must be
                ' numeric and fit in a Short for this conversion.
                mContinue = GBasicGBGlobal_definst.GB.Dongle.CheckDongleMsgBox(CType(GGlobal.UI.Company.Code.Value, Short), False, 0)
            End If

            ' Whether or not the dongle passes, the form closes next. mContinue alone decides the
            ' result.
            If mContinue Then
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

                ' Importer les typeFamille de la nomenclature produit
                ImportGroupTicket()
            End If

            ' Sortir
            Me.Close()
        Else
            ' Shows the last error held by GB. The fields keep their values so the user can
            ' correct them.
            GUI.GErrorMessage.Display(GBasicGBGlobal_definst.GB.Error, False, "")
        End If
    End Sub

    ''' <summary>
    ''' Activated fires each time the form regains focus, so the focus is set again each time. Focus
    ''' errors are ignored.
    ''' </summary>
    Private Sub frmConnect_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ''**************************************************************************
        '' Gestionnaire d'evenement sur Activation
        ''**************************************************************************

        On Error Resume Next

        ' Positionner le focus initialement
        If GDataGDGlobal_definst.GD.NumberOfCompany = 1 Then
            ' With a single company the combo is disabled, so focus goes to the user code.
            mskUserCode.Focus()
        Else
            GcmbCompany.Focus()
        End If
    End Sub

    Private Sub frmConnect_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ''**************************************************************************
        '' Gestionnaire d'evenement sur Chargement
        ''**************************************************************************

        mContinue = False

        ' Replaces the designer title and icon with the article application's own.
        Me.Text = GGPLApplication_definst.GetApplicationTitle(GPLApplication.ApplicationEnum.GuiGArticle)
        Me.Icon = GGPLApplication_definst.GetApplicationIcon(GPLApplication.ApplicationEnum.GuiGArticle)

        ' Charger les messages
        LoadMessage()

        ' Charger les combos
        loadGcmbCompany()
    End Sub

    ''' <summary>
    ''' Runs for OK, Cancel and the window close box alike.
    ''' </summary>
    Private Sub frmConnect_Closed(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        ''**************************************************************************
        '' Gestionnaire d'evenement sur Fermeture
        ''**************************************************************************

        Me.DialogResult = IIf(mContinue, System.Windows.Forms.DialogResult.OK, System.Windows.Forms.DialogResult.Cancel)

        ' Ferme la connexion établie par le CCombo
        GcmbCompany.GConnectClose()
    End Sub

    ''' <summary>
    ''' All captions come from message group 4, indexed by EfrmConnect values.
    ''' </summary>
    Private Sub LoadMessage()
        ''**************************************************************************
        '' Chargement des messages
        ''**************************************************************************

        ' --------------
        ' - PROCESSING -
        ' --------------

        ' Message du bouton num 1 "OK"
        cmdOK.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmConnect, EfrmConnect.ELOK)

        ' Message du bouton numéro 2 "Annuler"
        cmdCancel.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmConnect, EfrmConnect.ELCancel)

        ' Message du cadre "Utilisateur"
        fraUser.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmConnect, EfrmConnect.ELfraUser)

        ' Message de l'étiquette du code utilisateur
        lblUserCode.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmConnect, EfrmConnect.ELlblUserCode)

        ' Message de l'étiquette du mot de passe
        lblPassword.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmConnect, EfrmConnect.ELlblPassword)

        ' Message de l'étiquette d'un code exploitant
        lblCompany.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIArticleDomain.EUIADfrmConnect, EfrmConnect.ElblCompany)
    End Sub

    Private Sub loadGcmbCompany()
        ''**************************************************************************
        '' Chargement du contrôle GcmbCompany
        ''**************************************************************************

        Dim vSQL As String

        ' --------------
        ' - PROCESSING -
        ' --------------

        ' Charger les codes exploitant
        vSQL = "SELECT ltrim(rtrim(Code)) as CCode,Code+' '+Name As CodeLabel"
        ' CCode is the trimmed code bound to the combo. The list shows "code name", sorted by code
        ' then name.
        vSQL = vSQL & " FROM Company "
        vSQL = vSQL & " ORDER BY Code,Name"

        GcmbCompany.DSN = GDataGDGlobal_definst.GD.DSN
        GcmbCompany.SQL = vSQL
        GcmbCompany.BoundColumn = "CCode"
        GcmbCompany.ListField = "CodeLabel"

        ' Affichage du codes exploitant courant
        If GDataGDGlobal_definst.GD.NumberOfCompany = 1 Then
            ' Preselects and locks the only company.
            GcmbCompany.BoundText = GDataGDGlobal_definst.GD.CompanyCode.Value
            GcmbCompany.GEnabled = False
        End If
    End Sub

    ''' <summary>
    ''' Replaces the contents of tmpGroupTicket with the article ticket groups of the current
    ''' company. Nothing is reported to the caller on failure.
    ''' </summary>
    Private Sub ImportGroupTicket()
        ''**************************************************************************
        '' ImportGroupTicket imports all the GroupTicket with Type 'Article_DA'
        '' into the LocalManagentTable
        ''**************************************************************************

        ' ----------------------------
        ' Variable local declaration
        '----------------------------
        Dim vSQL As String
        Dim i As Short
        Dim vOK As Boolean
        Dim vRs As GBasic.GMDBResultSet = Nothing
        Dim vGroupCode As New GBasic.GBString
        Dim vTicketCode As New GBasic.GBString
        Dim vTLabel As New GBasic.GBString
        Dim vGLabel As New GBasic.GBString

        ' ------------------------
        ' Flush the temporary table
        ' ------------------------
        vSQL = "DELETE FROM tmpGroupTicket"
        ' Cleared first so rows from an earlier session or company do not remain. If this fails,
        ' nothing is read or inserted.
        vOK = GGArticleGArticleGlobal_definst.GART.ExecuteQuery(vSQL)

        If vOK Then
            ' -------------------------------------------------------
            ' Read the different Groupticket Famille Article
            '--------------------------------------------------------
            vSQL = "SELECT GT.Group_Code, GT.Ticket_Code, GT.Ticket_MinUnit"
            vSQL = vSQL & ", T.Label AS TLabel, TG.Label AS GLabel"
            vSQL = vSQL & " FROM GroupTicket AS GT, Ticket AS T, TGroup AS TG"
            ' VBtoSQLEgal supplies both the comparison and the value.
            vSQL = vSQL & " WHERE GT.Group_Type" & GDataGDGlobal_definst.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.gtcArticle_DA).VBtoSQLEgal
            vSQL = vSQL & " AND TG.GroupType_Code=GT.Group_Type"
            vSQL = vSQL & " AND GT.CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
            vSQL = vSQL & " AND GT.CompanyCode=T.CompanyCode"
            vSQL = vSQL & " AND GT.CompanyCode=TG.CompanyCode"
            vSQL = vSQL & " AND GT.Group_Code=TG.Code"
            vSQL = vSQL & " AND GT.Ticket_Code=T.Code"
            ' A ticket matches on both code and minimum unit.
            vSQL = vSQL & " AND GT.Ticket_MinUnit=T.MinUnit"
            ' With no configured articles, every group of this type is kept. With two, this adds "
            ' AND (Group_Code… OR Group_Code…)", using 1-based indexes.
            If GGArticleGArticleGlobal_definst.GART.ConfArticles.Count > 0 Then
                vSQL = vSQL & " AND ("
                For i = 1 To GGArticleGArticleGlobal_definst.GART.ConfArticles.Count
                    If i > 1 Then
                        vSQL = vSQL & " OR "
                    End If
                    vSQL = vSQL & "Group_Code" & GGArticleGArticleGlobal_definst.GART.ConfArticles(i).VBtoSQLEgal
                Next
                vSQL = vSQL & ")"
            End If
            vOK = GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(vSQL, vRs)
        End If

        ' Save them in the article database
        '-----------------------------------
        If vOK Then
            ' Stops at the first failed insert. Rows already inserted stay in the table.
            While Not vRs.EOF And vOK
                vGroupCode.SQLToVB(vRs.rdoColumns("Group_Code"))
                vTicketCode.SQLToVB(vRs.rdoColumns("Ticket_Code"))
                vTLabel.SQLToVB(vRs.rdoColumns("TLabel"))
                vGLabel.SQLToVB(vRs.rdoColumns("GLabel"))

                vSQL = "INSERT INTO tmpGroupTicket (CompanyCode, Group_Code"
                vSQL = vSQL & ", Ticket_Code, Ticket_MinUnit, Ticket_Label, TGroup_Label)"
                ' The same company code as the filter, so each row is tagged with the company it
                ' was read for.
                vSQL = vSQL & " VALUES (" & GGlobal.UI.Company.Code.VBtoSQL
                vSQL = vSQL & ", " & vGroupCode.VBtoSQL
                vSQL = vSQL & ", " & vTicketCode.VBtoSQL
                ' Written as its raw text, unquoted, so the column value must be numeric.
                vSQL = vSQL & ", " & vRs.rdoColumns("Ticket_MinUnit").Value
                vSQL = vSQL & ", " & vTLabel.VBtoSQL
                vSQL = vSQL & ", " & vGLabel.VBtoSQL
                vSQL = vSQL & ")"

                vOK = GGArticleGArticleGlobal_definst.GART.ExecuteQuery(vSQL)

                vRs.MoveNext()
            End While

            vRs.Close()
        End If
    End Sub
End Class
