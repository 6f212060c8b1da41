Option Strict Off
Option Explicit On
Imports GData.GDeclaration
Imports GBasic.GDeclaration

Public Class GDeclaration

    Public Enum EDBMessages
        'Connect to the server
        EDBMConnectServer = 0
        'The database is OK
        EDBMSuccess = 1
        'No DB found
        EDBMDatabaseNotFound = 2
        'Choose a data base
        EDBMChooseDBName = 3
        'DB list message
        EDBMDBList = 4
    End Enum

    ''' <summary>
    ''' Values are powers of two so backup contents can be combined with Or, for example Shifts Or
    ''' Stock = 2 + 512 = 514.
    ''' </summary>
    <Flags()> _
    Public Enum EBackupContent
        Inventory = 1
        Shifts = 2
        LocalData = 4
        AdminData = 8
        Invoicing = 16
        Accounting = 32
        Rental = 64
        CRM = 128
        DTA = 256
        Stock = 512
        SharedSale = 1024
    End Enum

    ''' <summary>
    ''' These are the message domains passed to error reporting, such as EGADMDGMControlSale in
    ''' GControlSale.
    ''' </summary>
    Public Enum EGADMDomain
        EGADMDGMSeason
        EGADMDGMFileSeason
        'CONTROLE DES VENTES
        EGADMDGMControlSale
        EGADMDfrmCSAnalyserList
        EGADMDfrmCSAnalyserListStatus
        EGADMDfrmCSAnalyserDetailStatus
        EGADMDfrmCSAnalyserDetail

        'CONTROL COMPTABLE
        EGADMDfrmAccountAnalyser
        EGADMDfrmAccountAnalyserStatus

        EGADMDfrmDBConfig
        'Connect to the server
        EGADMDfrmSQLServer
        EGADMDfrmCrypt
        EGADMDDBMessages
        EGADMDfrmDBTransfert
        EGADMBackupContent
    End Enum

    Public Enum EDBCreateMode
        'WinXp /mobile creation mode
        EDBCCreate
        EDBCAskParam
    End Enum

    ''' <summary>
    ''' Values start at 1 and are stored in the ControlState field of a cash state. They run from
    ''' the earliest missing step to fully OK.
    ''' </summary>
    Public Enum EControlCashStateStatus
        'cash desk not stopped
        ECCSSNotStopped = 1
        'cash desk not sent to central
        ECCSSNotTransmitted = 2
        'cash desk not recived accounted
        ECCSSNotAcounted = 3
        'cash desk OK
        ECCSSOK = 4
    End Enum

    Public Enum GSeasonStatus
        ESSPreparing = 1
        ESSCurrent = 2
        ESSClosed = 3
    End Enum

    Public Enum MoveSeasonMode
        ChangeTarget = 0
        CloseCurrent = 1
        SetCurrent = 2
        MoveActive = 3
    End Enum

End Class
