Imports GGCardSystem
Imports GData
Imports GBCard
Imports GUI
Imports GPLApplication

''' <summary>
''' Composant du Ghobbies.
''' </summary>
''' <remarks></remarks>
Public Class GGHobbies
	Inherits GCardComponent

	''' <summary>
	''' Full path of the message database, built in Init from GB.G7path and the ini entry.
	''' </summary>
	Private MDataBaseName As String

    ''' <summary>
    ''' Friend, so only this assembly creates instances. GGlobal.GHOI holds the one that is handed
    ''' out.
    ''' </summary>
    Friend Sub New()

    End Sub
	''' <summary>
	''' Initialise la classe GGHobbies.
	''' - l'objet Basic
	''' - La connection à la base de données
	''' - Les informations globales
	''' - Les informations Locales
	''' </summary>
	''' <returns>Un boolean indiquant la réussite de l'initialisation</returns>
	''' <remarks></remarks>
	Public Overrides Function Init() As Boolean
		Dim MDsn As New GBasic.GDsn
		Dim MDBName As String = ""
		Dim HelpFileName As String

		'Initialise Basic
		Init = GB.Init(True)
		' Copied right after GB.Init, so a Basic start-up failure is reported through this
		' component's Error.
		[Error] = GB.Error

		' Each step runs only if all previous steps succeeded.
		If Init Then Init = GGPLApplication_definst.Init()
		If Init Then Init = GU.Init()
		If Init Then Init = GD.Init

		If Init Then Init = GGC.Init(False, "GAction")

		' A successful GGC.Init is not enough; the component also fails when no connection was
		' made.
		Init = Init And GGC.IsConnected

		' Settings are read from Ini\Ghobbies.ini under GB.GPath.
		If Init Then Config.Init(GB.GPath + "\Ini\Ghobbies.ini")

		If Init Then
			' The message database name comes from the Database section, key Message, relative to
			' GB.G7path. MMessage must be loaded before any form or GetCardTypeName uses it.
			Init = Config.ReadString("Database", "Message", "", MDBName, False)
			If Not Init Then GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) + " Ghobbies.ini", MyClass.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, "")
			If Init Then
				MDataBaseName = GB.G7path + "\" + MDBName
				Init = MMessage.Init(MDataBaseName)
				If Not Init Then GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMDatabase) + " Ghobbies", MyClass.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, "")
			End If
		End If

		If Init Then
            ' MDBName is reused here for the card database DSN, read from the Database section,
            ' key Ghobbies.
            Init = Config.ReadString("Database", "Ghobbies", "", MDBName, False)
            If Not Init Then GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) + " Ghobbies.ini", MyClass.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, "")
            ' DSN must be set before ConnectDB, which reads it.
            DSN = MDBName
            If Init Then
                Init = ConnectDB()
                If Not Init Then GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) + " Ghobbies.mdb", MyClass.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, "")
            End If
        End If

		' Init Help
		If Init Then
			' The help file name is taken relative to GB.GHelpPath.
			Init = Config.ReadString("Help", "HelpFile", "", HelpFileName, False)
			GGlobal.MHelp.FileName = GB.GHelpPath + "\" + HelpFileName
		End If

        GGlobal.InitOK = Init

    End Function

    ''' <summary>
    ''' Démarrage d'une transaction sur la base de données
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function BeginTransaction() As Boolean
        ' All database calls go through GGlobal.MDB, which exists only after ConnectDB has run.
        Return GGlobal.MDB.BeginTransaction()
    End Function

    ''' <summary>
    ''' Fin transaction sur la base de données
    ''' </summary>
    ''' <param name="result">Résultat positif ou négatif de la fin de la transaction</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function EndTransaction(result As Boolean) As Boolean
        Return GGlobal.MDB.EndTransaction(result)
    End Function

    ''' <summary>
    ''' Exécution d'une commande SQL avec retour du résultat
    ''' </summary>
    ''' <param name="Query">Requête à exécuter</param>
    ''' <param name="result">Résultat de la requête</param>
    ''' <param name="nbr">Nombre de lignes en retour</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ExecuteQueryWithResult(Query As String, ByRef result As GBasic.GMDBResultSet, ByRef nbr As Integer) As Boolean
        Return GGlobal.MDB.ExecuteQueryWithResult(Query, result, nbr)
    End Function

    ''' <summary>
    ''' Exécution d'une commande SQL sans retour du résultat
    ''' </summary>
    ''' <param name="Query">Requête à exécuter</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ExecuteQuery(Query As String) As Boolean
        Return GGlobal.MDB.ExecuteQuery(Query)
    End Function

    ''' <summary>
    ''' Ouverture de la connexion à la base de données
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ConnectDB() As Boolean
        Dim res As Boolean = True
        ' A new GMDB is created on each call and replaces GGlobal.MDB.
        GGlobal.MDB = New GBasic.GMDB
        res = GGlobal.MDB.Init(DSN)
        ' BaseType is taken from the new connection whether or not its Init succeeded.
        BaseType = GGlobal.MDB.BaseType

        Return res
    End Function

    ''' <summary>
    ''' Fermeture de la connexion à la base de données
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub DisconnectDB()
        ' Requires a prior ConnectDB, since GGlobal.MDB is Nothing before that.
        GGlobal.MDB.Dispose()
    End Sub

    ''' <summary>
    ''' Demande l'autorisation de l'accès à la fonctionnalité pour un cashier donnée
    ''' </summary>
    ''' <param name="Cashier">Opérateur utilisant l'application</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function IsAllowed(Cashier As GData.GCashier) As Boolean
        ' Access depends only on the cashier right named SEPHobbiesCard.
        Return Cashier.Allow("SEPHobbiesCard")
    End Function

    ''' <summary>
    ''' Création de la classe du composant carte
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function CreateCard() As GCardCard
        Return New GHobbies.GType
    End Function

    ''' <summary>
    ''' Création de la classe du composant management model
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function CreateManagementModel() As GBCard.GCardManagementModel
        Return New GHobbies.GManagementModel
    End Function

    ''' <summary>
    ''' Retour du type de carte associé au composant
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetCardType() As GData.GDeclaration.ECardType
        Return GData.GDeclaration.ECardType.EGDCHobbiesCard
    End Function

    ''' <summary>
    ''' Retourne le message d'erreurs associé au type de carte du composant
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetCardTypeName() As String
        ' Message 7,0 comes from the message database loaded in Init.
        Return GGlobal.MMessage.FindMessage(7, 0)
    End Function

    ''' <summary>
    ''' Renvoi si le type de carte donn fait partie de la carte
    ''' </summary>
    ''' <param name="CardType">Type de la carte</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function IsCardTypeValid(CardType As GData.GDeclaration.ECardType) As Boolean
        ' Only the hobbies card type is accepted. Any other type records message 7,1 with the
        ' rejected type in GB.Error.
        Dim res As Boolean = CardType = GetCardType()
        If Not res Then
            GB.Error.Init(GGlobal.MMessage, 7, 1, GBasic.GDeclaration.EErrorLevel.EError, "", "", "CardType=" & CardType, "", 0, "")
        End If

        Return res
    End Function

    Public Overrides Function FindManagementModel(ByVal CompanyCode As String, ByVal CardType As GData.GDeclaration.ECardType, ByVal Code As String, ByRef ManagementModel As GBCard.GCardManagementModel) As Boolean
        Return GGlobal.MManagementModel.FindManagementModel(CompanyCode, CardType, Code, ManagementModel)
    End Function

    Public Overrides Function GetAllManagementModel(ByVal companycode As String, ByVal CardType As GData.GDeclaration.ECardType, ByRef ManagementModels As Collection) As Boolean
        Return GGlobal.MManagementModel.GetAllManagementModel(companycode, CardType, ManagementModels)
    End Function

    ''' <summary>
    ''' Impressions de tous les managements models de l'application définit dans l'ini
    ''' </summary>
    ''' <param name="paramCompany">Company associé au contrôle si elletroniqe obligatoire lors du paramétrage</param>
    ''' <remarks></remarks>
    Public Overrides Sub PrintAllManagementModels(paramCompany As String, ParamType As String)
        GGlobal.MManagementModel.PrintAllManagementModels(paramCompany, ParamType)
    End Sub

    ''' <summary>
    ''' Demande l'affichage de l'écran de création de cartes
    ''' </summary>
    ''' <param name="CardSystem">Carte concernée par la création</param>
    ''' <param name="NumberList">Liste des numeros de cartes qui ont été créés</param>
    ''' <returns>N'est plus utilisée</returns>
    ''' <remarks></remarks>
    Public Overrides Function ShowCreate(CardSystem As GCardSystem, ByRef NumberList As GBasic.GCollectionString) As Boolean
        ' Card creation is not offered here: the result is always False and NumberList is left
        ' untouched.
        Return False
    End Function

    ''' <summary>
    ''' All options are switched off and the card type name is used as the message. Always returns
    ''' True.
    ''' </summary>
    Public Overrides Function ScreenTop(ByRef pass As Boolean, ByRef family As Boolean, ByRef Message As String, ByRef topnew As Boolean, ByRef tcurrency As Boolean) As Boolean
        pass = False
        family = False
        tcurrency = False
        Message = GetCardTypeName()
        topnew = False

        Return True
    End Function

End Class
