Option Strict Off
Option Explicit On

''' <summary>
''' What a module tells the database administration about its database: where it is (GetDSN, the
''' SQL Server database and file names), the scripts that create it and move data into it, and
''' its photo folder.
''' </summary>
Public Interface IDatabaseConfigurator
    Function GetDSN(ByVal CompanyCode As String) As GDsn
    ReadOnly Property JobType() As EDBJob
    ReadOnly Property DataTransfertScriptName() As String
    ReadOnly Property ScriptName() As String
    ReadOnly Property SQLServerDBName(ByVal CompanyCode As String) As String
    ReadOnly Property SQLServerFileName(ByVal CompanyCode As String, ByVal SeasonCode As String) As String
    ReadOnly Property HasPhotoPath() As Boolean
    Property PhotoPath() As String
End Interface

''' <summary>A server a module works with: whether it answers, and reconnecting to it.</summary>
Public Interface IServerManager
    ReadOnly Property IsConnected() As Boolean
    ReadOnly Property Name() As String
    Function Reconnect() As Boolean
    Function TestConnection(ByVal UpdateStatus As Boolean) As Boolean
End Interface
