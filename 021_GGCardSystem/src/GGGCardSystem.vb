' Provides a COM-visible entry point for the card-system component. It loads settings and a
' message file through an ini file, registers an Access data source for the card-system database
' when one is missing, opens the connection, and forwards card-system lookups and updates to the
' shared manager in GGlobal. The constructor fills GGlobal's config, message, database and manager
' slots and stores this instance in GGlobal.GGCSI, so a second construction replaces them. Callers
' run Init before InitAfterConnect, and both return early once they have run. Transaction and
' query calls go straight to GGlobal.MDB, which ConnectDB replaces and DisconnectDB disposes and
' clears.
Imports GBasic.GGBasic
Imports GBasic.GDeclaration
Imports GBasic.GGError
Imports GBasic.GGMath
Imports GBasic.GRMath
Imports GBasic.GGSystem

Imports GData.GDeclaration
Imports GData.GData
Imports GData.GGData
Imports GData.GRData


Imports GDevice.GDevMath

Imports GPicture.GPict.GPicture

<System.Runtime.InteropServices.ProgId("GGGCardSystem_NET.GGGCardSystem")> Public Class GGGCardSystem
    Public MHelp As GBasic.GMHelp
    Public [Error] As GBasic.GError

    Public DSN As String

    ''' <summary>
    ''' Both flags start False in the constructor and stop Init and InitAfterConnect from repeating
    ''' their work.
    ''' </summary>
    Dim InitOK As Boolean
    Dim InitAfterConnectOK As Boolean

    ''' <summary>
    ''' Stores the cashier globally and builds the card systems for its company through
    ''' GGlobal.GGCSI, which is this instance.
    ''' </summary>
    Public Sub InitAfterConnect(ByRef Cashier As GData.GCashier)
        If InitAfterConnectOK Then Exit Sub
        GGlobal.Cashier = Cashier
        GGlobal.GGCSI.CreateAllCardSystems(Cashier.CompanyCode)
        InitAfterConnectOK = True
    End Sub
    ''' <summary>
    ''' Gives the driver type of the current connection, or 0 once DisconnectDB has set GGlobal.MDB
    ''' to Nothing.
    ''' </summary>
    Public ReadOnly Property BaseType() As GBasic.GDeclaration.EDBDriverType
        Get
            If Not GGlobal.MDB Is Nothing Then
                BaseType = GGlobal.MDB.BaseType
            Else
                BaseType = 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Each step runs only while Init is still True, so the result is False from the first failing
    ''' step onward. InitOK is set whatever the outcome, so a second call returns True at once.
    ''' </summary>
    Public Function Init() As Boolean

        Dim DsnInfo As New GBasic.GDsn, ss As String

        ' An object that has already been initialized reports success.
        Init = True
        ss = ""
        If InitOK Then Exit Function

        Init = GBasicGBGlobal_definst.GB.Init(True)

        [Error] = GBasicGBGlobal_definst.GB.Error

        If Init Then Init = GDataGDGlobal_definst.GD.Init

        If Init Then Init = GDeviceGDevGlobal_definst.GDev.Init

        ' The return value of Config.Init is not checked, so Init stays True here.
        If Init Then GGlobal.Config.Init(GBasicGBGlobal_definst.GB.GPath & "\INI\GGCardSystem.ini")

        If Init Then
            ' The Message key names a file that is resolved under G7Path, not under GPath.
            Init = GGlobal.Config.ReadString("Database", "Message", "", ss, False)
            If Not Init Then
                GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) & " GGCardSystem.ini", Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, "")
            End If
            If Init Then
                Init = GGlobal.MMessage.Init(GBasicGBGlobal_definst.GB.G7Path & "\" & ss)
                If Not Init Then
                    GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMMessage) & " GGCardSystem", Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, "")
                End If
            End If
        End If

        If Init Then
            Init = GGlobal.Config.ReadString("Database", "GGCardSystem", "", ss, False)
            If Not Init Then
                GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) & " GGCardSystem.ini", Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, "")
            End If
            ' DSN takes ss even when the read failed.
            DSN = ss

            If Init Then
                '//creation de la bAse de donnees si necessaire
                If Not DsnInfo.Find(DSN, 0) Then
                    DsnInfo.InitAccess(DSN, GBasicGBGlobal_definst.GB.ConcatDirectoryFile(GBasicGBGlobal_definst.GB.GPath, "DB\GGCardSystem.mdb"))
                    Init = DsnInfo.AddNew(False)
                End If
            End If

            If Init Then
                Init = ConnectDB()
                If Not Init Then
                    GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) & " GGCardSystem.mdb", Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, "")
                End If

            End If
        End If

        InitOK = True

    End Function

    ''' <summary>
    ''' Returns True when the card system is found. The two codes are written back through ByRef,
    ''' and the result of FindCardTypeInfos is ignored.
    ''' </summary>
    Public Function FindDefaultManagementModelCode(ByRef CompanyCode As GBasic.GBString, ByRef Code As GDeclaration.ECardSystem, ByRef CardType As GData.GDeclaration.ECardType, ByRef DefaultMMCode As GBasic.GBString, ByRef CTPrintingFormatCode As GBasic.GBString) As Boolean

        Dim CardSystem As New GCardSystem

        FindDefaultManagementModelCode = GGlobal.MCardSystem.FindCardSystem(CompanyCode, Code, CardSystem)

        If FindDefaultManagementModelCode Then
            GGlobal.MCardSystem.FindCardTypeInfos(CardSystem, CardType, DefaultMMCode, CTPrintingFormatCode)
        End If

    End Function

    '//transactions
    Public Function BeginTransaction() As Boolean
        ' These pass-throughs do not check GGlobal.MDB, so they need a live connection from
        ' ConnectDB.
        BeginTransaction = GGlobal.MDB.BeginTransaction
    End Function
    Public Function EndTransaction(ByRef result As Boolean) As Boolean
        EndTransaction = GGlobal.MDB.EndTransaction(result)
    End Function
    Public Function ExecuteQueryWithResult(ByRef Query As String, ByRef result As GBasic.GMDBResultSet, ByRef nbr As Integer) As Boolean
        ExecuteQueryWithResult = GGlobal.MDB.ExecuteQueryWithResult(Query, result, nbr)
    End Function
    Public Function ExecuteQuery(ByRef Query As String) As Boolean
        ExecuteQuery = GGlobal.MDB.ExecuteQuery(Query)
    End Function

    '//connexion de la database GGCardSystem
    Public Function ConnectDB() As Boolean

        ' A fresh GMDB replaces whatever GGlobal.MDB held, including the one the constructor made,
        ' before it connects with DSN.
        GGlobal.MDB = New GBasic.GMDB

        ConnectDB = GGlobal.MDB.Init(DSN)

    End Function

    Public Sub DisconnectDB()
        If Not GGlobal.MDB Is Nothing Then GGlobal.MDB.Dispose()
        GGlobal.MDB = Nothing
    End Sub

    Private Sub Class_Initialize_Renamed()

        GGlobal.Config = New GBasic.GConfig
        GGlobal.MMessage = New GBasic.GMMessage
        GGlobal.MDB = New GBasic.GMDB
        GGlobal.MCardSystem = New GMCardSystem

        ' Registering this instance lets InitAfterConnect reach CreateAllCardSystems through
        ' GGlobal.
        GGlobal.GGCSI = Me

        InitOK = False
        InitAfterConnectOK = False

    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Public Sub CreateAllCardSystems(ByRef CompanyCode As GBasic.GBString)
        GGlobal.MCardSystem.CreateAllCardSystems(CompanyCode)
    End Sub
    Public Function LoadCardSystemList(ByRef Cashier As GData.GCashier) As Boolean
        LoadCardSystemList = GGlobal.MCardSystem.LoadCardSystemList(Cashier)
    End Function
    ''' <summary>
    ''' Omitted optional filters and the list are passed on to the manager as Nothing.
    ''' </summary>
    Public Function MakeCardSystemFilteredList(ByRef CompanyCode As GBasic.GBString, ByRef FilterCardType As GBasic.GBInteger, Optional ByRef FilterJob As GBasic.GBInteger = Nothing, Optional ByRef FilterWithReader As GBasic.GBBoolean = Nothing, Optional ByRef list As GCollectionGCardSystem = Nothing) As Boolean
        MakeCardSystemFilteredList = GGlobal.MCardSystem.MakeCardSystemFilteredList(CompanyCode, FilterCardType, FilterJob, FilterWithReader, list)
    End Function
    Public Function GetCardSystemComponent(ByRef CardSystemCode As GDeclaration.ECardSystem, ByRef CardSystem As Object) As Boolean
        GetCardSystemComponent = GGlobal.MCardSystem.GetCardSystemComponent(CardSystemCode, CardSystem)
    End Function
    Public Function UpdateCardTypeInfos(ByRef CardSystem As GCardSystem, ByRef CardType As GData.GDeclaration.ECardType, ByRef DefaultMMCode As GBasic.GBString, ByRef PrintingFormatCode As GBasic.GBString, ByRef GCommit As Boolean) As Boolean
        UpdateCardTypeInfos = GGlobal.MCardSystem.UpdateCardTypeInfos(CardSystem, CardType, DefaultMMCode, PrintingFormatCode, GCommit)
    End Function

    ''' <summary>
    ''' Replaces each of ten characters with a digit and leaves every other character unchanged. For
    ''' example, "à&amp;(" becomes "015" and "é_x" becomes "28x". Each replacement is a digit, and
    ''' no later test matches a digit, so characters are never converted twice. The Short loop index
    ''' limits input to 32767 characters.
    ''' </summary>
    Public Function TransformBarCode(ByRef PCodeB As String) As String
        Dim i As Short, j As Short, ss As String
        ss = PCodeB
        j = Len(ss)
        For i = 1 To j
            If Mid(ss, i, 1) = "&" Then Mid(ss, i, 1) = "1"
            If Mid(ss, i, 1) = "é" Then Mid(ss, i, 1) = "2"
            If Mid(ss, i, 1) = Chr(34) Then Mid(ss, i, 1) = "3"
            If Mid(ss, i, 1) = "'" Then Mid(ss, i, 1) = "4"
            If Mid(ss, i, 1) = "(" Then Mid(ss, i, 1) = "5"
            If Mid(ss, i, 1) = "-" Then Mid(ss, i, 1) = "6"
            If Mid(ss, i, 1) = "è" Then Mid(ss, i, 1) = "7"
            If Mid(ss, i, 1) = "_" Then Mid(ss, i, 1) = "8"
            If Mid(ss, i, 1) = "ç" Then Mid(ss, i, 1) = "9"
            If Mid(ss, i, 1) = "à" Then Mid(ss, i, 1) = "0"
        Next
        TransformBarCode = ss
    End Function

End Class
