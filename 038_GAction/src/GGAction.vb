' Implements the action-card kind of card component on top of GCardComponent. Init must run first:
' it starts the shared libraries and the client connection, loads GACTION.ini, opens the message
' database, connects the main database and locates the help file. Later calls depend on that
' setup. The transaction and query overrides forward to the shared GMDB. Management-model lookups,
' listing and printing forward to the shared GMManagementModel helper. The factory overrides hand
' out this component's own GType card and GManagementModel objects.
Option Strict Off
Option Explicit On

Imports GBasic
Imports GBCard
Imports GData
Imports GSale
Imports System.Windows.Forms
Imports GDevice
Imports GSafe
Imports GUI
Imports GGCardSystem
Public Class GGAction
    Inherits GCardComponent
    Public MDataBaseName As String

    ''' <summary>
    ''' Runs each setup step only if every earlier step succeeded, so the first failure makes all
    ''' later steps skip and Init returns False.
    ''' </summary>
    Public Overrides Function Init() As Boolean
        Dim S As New GDsn
        Dim ConnectString As String = ""
        Dim cs As String

        Init = True

        Init = GBasicGBGlobal_definst.GB.Init(True)
        [Error] = GBasicGBGlobal_definst.GB.Error

        If (Init) Then
            Init = GUIGUIGlobal_definst.GU.Init()
        End If

        If (Init) Then
            Init = GDataGDGlobal_definst.GD.Init()
        End If

        If (Init) Then
            Init = GGCLientGGCGlobal_definst.GGC.Init(False, "GAction")
        End If
        ' A successful client Init is not enough: Init also fails when the client reports no live
        ' connection.
        Init = Init And GGCLientGGCGlobal_definst.GGC.IsConnected
        If (Init) Then
            Config.Init(GBasicGBGlobal_definst.GB.GPath & "\INI\GACTION.ini")
        End If

        If (Init) Then
            ' ReadString returns success and puts the value into ConnectString by reference. The
            ' message database path is that value appended to G7Path, for example G7Path "C:\G7"
            ' and value "msg.mdb" give "C:\G7\msg.mdb".
            Init = Config.ReadString("Database", "Message", "", ConnectString)
            MDataBaseName = GBasicGBGlobal_definst.GB.G7Path & "\" & ConnectString
            If (Init) Then
                Init = MMessage.Init(MDataBaseName)
            End If
            ' One error report covers both a failed ini read and a failed message-store init.
            If Not Init Then
                GBasicGBGlobal_definst.GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMMessage) & " GAction", Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
            End If
        End If
        If (Init) Then


            ' ConnectString is reused, now for the main database entry. DSN must be set before
            ' ConnectDB because ConnectDB reads it, and ConnectDB then replaces the placeholder
            ' BaseType of 0 with the one the database reports.
            Init = Config.ReadString("Database", "GACTION", "", ConnectString)
            BaseType = 0
            DSN = ConnectString

            If (Init) Then

                Init = ConnectDB()
            End If
        End If
        InitOK = True
        If (Init) Then
            ' A missing help entry makes Init return False even though the database is already
            ' connected.
            Init = Config.ReadString("Help", "HelpFile", "", cs)
            MHelp.FileName = GBasicGBGlobal_definst.GB.GHelpPath & "\" & cs
        End If

    End Function
    ''' <summary>
    ''' Uses the GMDB that ConnectDB created, so it can only run after a successful Init.
    ''' </summary>
    Public Overrides Function BeginTransaction() As Boolean
        Return MDB.BeginTransaction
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
    ''' <summary>
    ''' Creates a new GMDB on each call and stores it in the shared MDB, so every query and
    ''' transaction forwarder uses the latest connection.
    ''' </summary>
    Public Overrides Function ConnectDB() As Boolean
        Dim Result As Boolean
        MDB = New GMDB
        Result = MDB.Init(DSN)
        BaseType = MDB.BaseType
        Return Result
    End Function
    Public Overrides Sub DisconnectDB()
        MDB.Dispose()
    End Sub
    ''' <summary>
    ''' Access depends only on the cashier's "SEPActionCard" permission.
    ''' </summary>
    Public Overrides Function IsAllowed(ByVal Cashier As GCashier) As Boolean
        Return Cashier.Allow("SEPActionCard")
    End Function
    Public Overrides Function CreateCard() As GCardCard
        Return New GType
    End Function
    Public Overrides Function CreateManagementModel() As GCardManagementModel
        Return New GManagementModel
    End Function
    Public Overrides Function FindManagementModel(ByVal CompanyCode As String, ByVal CardType As GData.GDeclaration.ECardType, ByVal Code As String, ByRef ManagementModel As GBCard.GCardManagementModel) As Boolean
        Return GGlobal.MManagementModel.FindManagementModel(CompanyCode, CardType, Code, ManagementModel)
    End Function
    Public Overrides Function GetAllManagementModel(ByVal companycode As String, ByVal CardType As GData.GDeclaration.ECardType, ByRef ManagementModels As Collection) As Boolean
        Return GGlobal.MManagementModel.GetAllManagementModel(companycode, CardType, ManagementModels)
    End Function
    Public Overrides Function GetCardType() As GData.GDeclaration.ECardType
        Return GData.GDeclaration.ECardType.EGDCActionCard
    End Function
    Public Overrides Function GetCardTypeName() As String
        Return GGlobal.MMessage.FindMessage(GDeclaration.EGACTDomain.EGACTCardType, GDeclaration.ECardTypeMessages.ECTMCardTypeName)
    End Function
    Public Overrides Function IsCardTypeValid(ByVal CardType As GData.GDeclaration.ECardType) As Boolean
        Dim Result As Boolean

        ' Only EGDCActionCard passes. Any other value returns False and records an error whose
        ' detail reads "CardType=" followed by the value passed in.
        Result = (CardType = GetCardType())
        If Not Result Then
            GBasicGBGlobal_definst.GB.Error.Init(GGlobal.MMessage, GDeclaration.EGACTDomain.EGACTCardType, GDeclaration.ECardTypeMessages.ECTMInvalidCardType, GBasic.GDeclaration.EErrorLevel.EError, , , "CardType=" & CardType)
        End If
        Return Result
    End Function
    Public Overrides Sub PrintAllManagementModels(ByVal paramCompany As String, ByVal ParamType As String)
        GGlobal.MManagementModel.PrintAllManagementModels(paramCompany, ParamType)
    End Sub
    ''' <summary>
    ''' Fills fixed screen settings. Only Message varies, taking the card type name from the message
    ''' store.
    ''' </summary>
    Public Overrides Function ScreenTop(ByRef pass As Boolean, ByRef family As Boolean, ByRef Message As String,
                                        ByRef topnew As Boolean, ByRef tcurrency As Boolean) As Boolean
        pass = True
        family = False
        tcurrency = True
        Message = GetCardTypeName()
        topnew = False
        Return True
    End Function
    ''' <summary>
    ''' Creating cards from a card system is not offered here: the method returns False and leaves
    ''' NumberList unchanged.
    ''' </summary>
    Public Overrides Function ShowCreate(ByVal CardSystem As GCardSystem, ByRef NumberList As GBasic.GCollectionString) As Boolean
        Return False

    End Function

End Class
