' Card component for this card type, reached through GBCard. Init runs its start-up steps in a
' fixed order, each only if all earlier ones succeeded: the GBasic, GData and GUI libraries, the
' ini file, the message vocabulary, the data source name, then the database connection. The
' outcome goes to InitOK and the error state to Error. The database overrides forward to the GMDB
' that ConnectDB creates. The factory, lookup and printing methods return new GType and
' GManagementModel objects or delegate to GGlobal.MManagementModel.
Option Strict Off
Option Explicit On

Imports GData

Public Class GSelsaRen
    Inherits GBCard.GCardComponent

    '************************************************************
    '** ENUMERATION ELabel                                     **
    '************************************************************
    Private Enum ELabel
        ETitleModelList = 0
    End Enum

    '************************************************************
    '** METHODS INIT                                           **
    '************************************************************
    Public Overrides Function Init() As System.Boolean
        Dim db, DSN As String
        Dim oDsn As GBasic.GDsn

        'INITIALISATION
        db = ""
        DSN = ""

        'CONNECTION TO THE DATA BASE
        oDsn = New GBasic.GDsn

        Init = True

        'INITIALISATION OF GBASIC
        Init = GBasicGBGlobal_definst.GB.Init(True)
        ' Every later step tests Init, so the first failure skips all the remaining steps.
        If Init = True Then
            'INITIALISATION OF DATA DATA
            Init = GDataGDGlobal_definst.GD.Init()
        End If

        'INITIALISATION OF GUI
        If Init = True Then
            Init = GUIGUIGlobal_definst.GU.Init() 'PROVISOIRE
        End If

        'GET CONFIGURATION FROM INI
        If Init = True Then
            ' Settings come from Ini\SelsaRen.ini under the GBasic path.
            Config.Init(GBasicGBGlobal_definst.GB.GPath & "\Ini\SelsaRen.ini")
        End If

        'GET DATABASE
        If Init = True Then
            ' Reads the file name of the message vocabulary into db; a failed read is reported and
            ' stops the chain.
            Init = Config.ReadString("Database", "Message", "", db, False)
            If Init = False Then
                GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMInitComponent) & " SelsaRen.ini", [GetType].Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
            End If

            'INITIALISATION VOCABULARY
            If Init = True Then
                ' The vocabulary path is G7Path followed by a backslash and the name read into db.
                Init = MMessage.Init(GBasicGBGlobal_definst.GB.G7Path & "\" & db)
                If Init = False Then
                    GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMMessage) & " SelsaRen", [GetType].Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
                End If
            End If
        End If

        'GET DATABASE
        If Init = True Then
            ' Database/SELSAREN gives the data source name used by ConnectDB.
            Init = Config.ReadString("Database", "SELSAREN", "", DSN, False)
            If Init = False Then
                GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMInitComponent) & " SelsaRen.ini", [GetType].Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
            End If
            ' Copies the local value onto the component, where ConnectDB reads it.
            Me.DSN = DSN

            'CONNECTION TO THE DATA BASE
            If Init = True Then
                ' Runs only when the DSN read succeeded; a failure is reported against
                ' SelsaRen.mdb.
                Init = ConnectDB()
                If Init = False Then
                    GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMInitComponent) & " SelsaRen.mdb", [GetType].Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
                End If
            End If
        End If

        ' Error is bracketed because it is a Visual Basic keyword; copying the GBasic error state
        ' lets callers read why Init failed.
        [Error] = GBasicGBGlobal_definst.GB.Error
        ' Publishes the result to the GGlobal flag.
        InitOK = Init
    End Function

    Public Overrides Function BeginTransaction() As Boolean
        ' The transaction, query and connection overrides below forward straight to MDB and return
        ' its result.
        Return MDB.BeginTransaction()
    End Function

    Public Overrides Function EndTransaction(ByVal result As Boolean) As Boolean
        Return MDB.EndTransaction(result)
    End Function

    Public Overrides Function ExecuteQueryWithResult(ByVal Query As String, ByRef result As GBasic.GMDBResultSet, ByRef nbr As Integer) As Boolean
        Return MDB.ExecuteQueryWithResult(Query, result, nbr)
    End Function

    Public Overrides Function ExecuteQuery(ByVal Query As String) As Boolean
        Return MDB.ExecuteQuery(Query)
    End Function

    Public Overrides Function ConnectDB() As Boolean
        ' Builds a new GMDB on each call and returns the Boolean from initialising it with DSN.
        MDB = New GBasic.GMDB()
        Return MDB.Init(DSN)
    End Function

    Public Overrides Sub DisconnectDB()
        ' Disposes the connection object; the MDB reference itself stays set.
        MDB.Dispose()
    End Sub

    '************************************************************
    '** METHODS ISALLOWED                                      **
    '************************************************************
    Public Overrides Function IsAllowed(ByVal Cashier As GCashier) As System.Boolean
        ' Access depends on a single fixed permission name checked by the cashier object.
        IsAllowed = Cashier.Allow("SEPSTGMLoyaltyCard")
    End Function

    Public Overrides Function CreateCard() As GBCard.GCardCard
        ' Each call returns a new card object of type GType.
        Return New GType
    End Function

    Public Overrides Function CreateManagementModel() As GBCard.GCardManagementModel
        Return New GManagementModel
    End Function

    Public Overrides Function GetCardType() As GData.GDeclaration.ECardType
        ' Returns 20 converted to ECardType.
        Return GDeclaration.ETypeCard.ESTGMLOYALTY
    End Function

    Public Overrides Function GetCardTypeName() As String
        ' Looks up message ECTMCardTypeName (0) in domain EGSTGMLCardType (6).
        Return MMessage.FindMessage(GDeclaration.ESelsaRenDomain.EGSTGMLCardType, GDeclaration.ECardTypeMessages.ECTMCardTypeName)
    End Function

    Public Overrides Function IsCardTypeValid(ByVal CardType As GData.GDeclaration.ECardType) As Boolean
        ' The first = assigns and the second compares, so the result is True only for card type
        ' 20.
        IsCardTypeValid = CardType = GetCardType()
        If IsCardTypeValid = False Then
            ' On a mismatch the GBasic error carries the value as detail. For example, type 5
            ' gives "CardType=5".
            GBasicGBGlobal_definst.GB.Error.Init(MMessage, GDeclaration.ESelsaRenDomain.EGSTGMLCardType, GDeclaration.ECardTypeMessages.ECTMInvalidCardType, GBasic.GDeclaration.EErrorLevel.EError, "", "", "CardType=" & CardType, "", 0, "")
        End If
    End Function

    Public Overrides Sub PrintAllManagementModels(ByVal paramCompany As String, ByVal ParamType As String)
        ' Printing is done entirely by MManagementModel with the same arguments.
        GGlobal.MManagementModel.PrintAllManagementModels(paramCompany, ParamType)
    End Sub

    '************************************************************
    '** METHODS SCREENTOP                                      **
    '************************************************************
    Public Overrides Function ScreenTop(ByRef pass As System.Boolean, ByRef family As System.Boolean, ByRef Message As System.String, ByRef topnew As System.Boolean, ByRef tcurrency As System.Boolean) As System.Boolean

        ' Clears every flag, fills Message with the model-list title, and always returns True.
        pass = False
        family = False
        tcurrency = False
        Message = MMessage.FindMessage(GDeclaration.ESelsaRenDomain.EGSTGMLMManagementModel, ELabel.ETitleModelList)
        topnew = False
        ScreenTop = True

    End Function

    '************************************************************
    '** METHODS SHOW                                           **
    '************************************************************
    Public Overrides Function ShowCreate(ByVal CardSystem As GGCardSystem.GCardSystem, ByRef NumberList As GBasic.GCollectionString) As System.Boolean

        ' Opens frmCreate modally with the card system and number list, then returns True whatever
        ' the dialog did.
        Dim gfrm As New frmCreate
        gfrm.InitCreate(CardSystem, NumberList)
        gfrm.ShowDialog()
        gfrm.Dispose()
        gfrm = Nothing
        ShowCreate = True

    End Function

    Public Overrides Function FindManagementModel(ByVal CompanyCode As String, ByVal CardType As GData.GDeclaration.ECardType, ByVal Code As String, ByRef ManagementModel As GBCard.GCardManagementModel) As Boolean
        Dim Model As GManagementModel = Nothing
        ' Wraps the strings in new GBString objects and receives the result into a local of the
        ' concrete type.
        FindManagementModel = GGlobal.MManagementModel.FindManagementModel(New GBasic.GBString(CompanyCode), CardType, New GBasic.GBString(Code), Model)
        ' The ByRef argument is assigned only on success, so on failure the caller's value is left
        ' unchanged.
        If FindManagementModel Then ManagementModel = Model
    End Function

    Public Overrides Function GetAllManagementModel(ByVal companycode As String, ByVal CardType As GData.GDeclaration.ECardType, ByRef ManagementModels As Collection) As Boolean
        ' Because the argument is ByRef, a collection created here reaches the caller, and
        ' MManagementModel always receives a collection.
        If ManagementModels Is Nothing Then ManagementModels = New Collection
        GetAllManagementModel = GGlobal.MManagementModel.GetAllManagementModel(New GBasic.GBString(companycode), CardType, ManagementModels)
    End Function

#If mdlSelsaRen = 0 Then
    ''' <summary>
    ''' These three lookups are compiled unless mdlSelsaRen is defined with a non-zero value; each
    ''' returns the Boolean from MManagementModel.
    ''' </summary>
    Public Function FindAgeSectionModel(ByRef CompanyCode As GBasic.GBString, ByRef InternalRef As GBasic.GBString, ByRef AgeSectionModel As GAgeSectionModel) As System.Boolean
        FindAgeSectionModel = GGlobal.MManagementModel.FindAgeSectionModel(CompanyCode, InternalRef, AgeSectionModel)
    End Function

    ''' <summary>
    ''' All four arguments are passed ByRef straight to MManagementModel, which fills
    ''' AgeSectionModel.
    ''' </summary>
    Public Function FindFirstAgeSectionModel(ByRef CompanyCode As GBasic.GBString, ByRef CardType As System.Byte, ByRef Code As GBasic.GBString, ByRef AgeSectionModel As GAgeSectionModel) As System.Boolean
        FindFirstAgeSectionModel = GGlobal.MManagementModel.FindFirstAgeSectionModel(CompanyCode, CardType, Code, AgeSectionModel)
    End Function

    Public Function FindNextAgeSectionModel(ByRef AgeSectionModel As GAgeSectionModel) As System.Boolean
        ' Passes only the model object; MManagementModel decides which entry comes next.
        FindNextAgeSectionModel = GGlobal.MManagementModel.FindNextAgeSectionModel(AgeSectionModel)
    End Function
#End If

End Class
