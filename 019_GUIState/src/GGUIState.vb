''' <summary>
''' Holds the application's shared settings and runs start-up. The constructor creates the shared
''' Config and MMessage objects, so they exist before Init runs. Init then initialises the GData,
''' GUI and GSTATE library globals in turn, loads GUIState.ini, and opens the message database named
''' in that file. Finally it reads the ReturnList and Picture settings.
''' </summary>
Friend Class GGUIState
    ''' <summary>
    ''' Each GGUIState instance creates its own company, cashier and cash-desk objects when it is
    ''' constructed.
    ''' </summary>
    Public Company As New GData.GCompany, Cashier As New GData.GCashier, CashDesk As New GData.GCashDesk
    Public MDataBaseName, PictureName As String
    Public ReturnList As Boolean

    Public LandarioCompany As String 'Test
    Private Const CGEMSKICOMPANY As String = "ADMIN" 'Test

    ''' <summary>
    ''' Each step runs only if every earlier step succeeded. Once a step fails, each later "If Not
    ''' Init" check also shows its own message box, so one failure can produce several boxes.
    ''' </summary>
    Public Function Init() As Boolean
        Dim LReturnList As Short
        Init = True
        Init = GDataGDGlobal_definst.GD.Init
        If Not Init Then MsgBox("Erreur initialisation GDATA")

        If Init Then Init = GUIGUIGlobal_definst.GU.Init
        If Not Init Then MsgBox("Erreur initialisation GUI")

        If Init Then Init = GSTATEGSGLobal_definst.GSTA.Init
        If Not Init Then MsgBox("Erreur initialisation GSTATE")

        If Init Then Config.Init(GBasicGBGlobal_definst.GB.GPath & "\INI\GUIState.ini")
        If Not Init Then MsgBox("Erreur initialisation Guistate.ini")

        If Init Then
            Init = Config.ReadString("Database", "Message", "", MDataBaseName, False)
            ' The file name read from the ini is made relative to G7Path. For example, "msg.mdb"
            ' becomes G7Path & "\msg.mdb".
            MDataBaseName = GBasicGBGlobal_definst.GB.G7Path & "\" & MDataBaseName
            If Init Then Init = MMessage.Init(MDataBaseName)
            If Init Then Init = Config.ReadInteger("Parameters", "ReturnList", 1, LReturnList)
            ' The comparison is evaluated first, so ReturnList is True only when the ini value is
            ' exactly 1; a value of 0 or 2 gives False.
            If Init Then ReturnList = LReturnList = 1
        End If
        If Not Init Then MsgBox("Erreur lecture guistate.ini")
        If Init Then
            Init = Config.ReadString("Parameters", "Picture", "", PictureName, False)
            ' Picture is optional. A failed read clears PictureName and restores success, so it
            ' never makes Init fail.
            If Not Init Then
                PictureName = ""
                Init = True
            End If
        End If

        'Test
        LandarioCompany = CGEMSKICOMPANY
    End Function

    '-------------------------------------------------------------------------------
    '
    '-------------------------------------------------------------------------------
    Private Sub Class_Initialize_Renamed()
        ' Init reads ini values through Config and opens the database through MMessage, so both
        ' objects must be created here first.
        Config = New GBasic.GConfig
        MMessage = New GBasic.GMMessage
    End Sub

    Public Sub New()
        Class_Initialize_Renamed()
    End Sub

    '-------------------------------------------------------------------------------
    '
    '-------------------------------------------------------------------------------
    Private Sub Class_Terminate_Renamed()
        Config = Nothing
        MMessage = Nothing
    End Sub
End Class
