' Keeps the profiles, services and rights of the security library in the database. Every writing
' method builds its SQL text and passes it to Execute, which runs the statements in order and
' stops at the first failure. On failure, CopyError moves the basic library's last error onto
' GGlobal.GSI.Error. The readers fill caller-supplied GProfile and GService objects.
' BuildCollection depends on FindProfile having already set the profile's key.
Option Strict Off
Option Explicit On

Imports GBasic

''' <summary>
''' Reads and writes profiles, services and the services each profile may use (tables Profile,
''' Service and Autorisation of the GSafe database). With GCommit a method runs in its own
''' transaction, committed only if every statement succeeded; without it the caller's
''' transaction holds the statements. Failures are on GSA.Error.
''' </summary>
Friend Class GMProfile

    ''' <summary>
    ''' Reads GGlobal.MDB on every use, so the connection that a later Init creates takes over from
    ''' one that GGSafe.Disconnect disposed.
    ''' </summary>
    Private Shared ReadOnly Property MDB() As GMDB
        Get
            Return GGlobal.MDB
        End Get
    End Property

    ''' <summary>Runs the statements in order, stopping at the first failure, in a transaction when GCommit.</summary>
    Private Function Execute(ByVal GCommit As Boolean, ByVal Method As String, ByVal ParamArray Queries() As String) As Boolean
        ' OK starts True, so with no transaction requested the loop runs at once. If
        ' BeginTransaction fails, no statement runs.
        Dim OK As Boolean = True
        If GCommit Then OK = MDB.BeginTransaction()
        If OK Then
            ' For DeleteProfile, a failed first DELETE means the second is never sent. An empty
            ' Queries array runs nothing and returns True.
            For Each Query As String In Queries
                OK = MDB.ExecuteQuery(Query)
                If Not OK Then Exit For
            Next
        End If
        ' EndTransaction still runs after a failed BeginTransaction, receiving False.
        If GCommit Then MDB.EndTransaction(OK)
        ' The error is copied only after the transaction has been closed.
        If Not OK Then CopyError(Method)
        Return OK
    End Function

    ''' <summary>
    ''' Takes the failing database call's error from the basic library's Error. It keeps its
    ''' message, info, system text and number, but the level becomes EError and the method is named.
    ''' </summary>
    Private Sub CopyError(ByVal Method As String)
        Dim e As GError = UpgradeSupport.GBasicGBGlobal_definst.GB.Error
        GGlobal.GSI.Error.InitWithString(e.message.Message, EErrorLevel.EError, "GMProfile", Method, e.Info, e.System, e.ErrNumber)
    End Sub

    ''' <summary>
    ''' VBtoSQLEgal is written straight after the column name, so it supplies both the comparison
    ''' and the value.
    ''' </summary>
    Private Shared Function ProfileKey(ByVal Profile As GProfile) As String
        Return " WHERE CompanyCode" & Profile.CompanyCode.VBtoSQLEgal() & " AND Code" & Profile.Code.VBtoSQLEgal()
    End Function
    ''' <summary>
    ''' Autorisation names the profile key Profile_CompanyCode and Profile_Code, so it needs its own
    ''' filter.
    ''' </summary>
    Private Shared Function AutorisationKey(ByVal Profile As GProfile) As String
        Return " WHERE Profile_CompanyCode" & Profile.CompanyCode.VBtoSQLEgal() & " AND Profile_Code" & Profile.Code.VBtoSQLEgal()
    End Function
    ''' <summary>
    ''' Builds one right row per profile and service. LinkAutorisation, AddAllAutorisations and
    ''' UpdateAllAutorisations all share it.
    ''' </summary>
    Private Shared Function LinkQuery(ByVal Profile As GProfile, ByVal Service As GService) As String
        Return "INSERT INTO Autorisation(Profile_CompanyCode,Profile_Code,Service_Code) VALUES (" & Profile.CompanyCode.VBtoSQL() & "," & Profile.Code.VBtoSQL() & "," & Service.Code.VBtoSQL() & ")"
    End Function

    '--- Profiles

    Public Function AddNewProfile(ByVal Profile As GProfile, ByVal GCommit As Boolean) As Boolean
        Dim CMD As String
        CMD = "INSERT INTO Profile(CompanyCode,Code,Label,InsertDate,UpdateDate) VALUES ("
        CMD = CMD & Profile.CompanyCode.VBtoSQL() & "," & Profile.Code.VBtoSQL() & "," & Profile.Label.VBtoSQL()
        ' Dates are formatted for MDB.BaseType, so the literal fits the kind of database
        ' connected.
        CMD = CMD & "," & Profile.InsertDate.DateTimeVBtoSQL(MDB.BaseType) & "," & Profile.UpdateDate.DateTimeVBtoSQL(MDB.BaseType) & ")"
        Return Execute(GCommit, "AddNewProfile", CMD)
    End Function

    Public Function UpdateProfile(ByVal Profile As GProfile, ByVal GCommit As Boolean) As Boolean
        ' Only Label and UpdateDate change. The key and InsertDate stay as stored.
        Return Execute(GCommit, "UpdateProfile", "UPDATE Profile SET Label=" & Profile.Label.VBtoSQL() & ",UpdateDate=" & Profile.UpdateDate.DateTimeVBtoSQL(MDB.BaseType) & ProfileKey(Profile))
    End Function

    ''' <summary>Deletes the profile with the services it was allowed.</summary>
    Public Function DeleteProfile(ByVal Profile As GProfile, ByVal GCommit As Boolean) As Boolean
        ' The rights go first, so no Autorisation row is left naming the deleted profile.
        Return Execute(GCommit, "DeleteProfile", "DELETE FROM Autorisation" & AutorisationKey(Profile), "DELETE FROM Profile" & ProfileKey(Profile))
    End Function

    Public Function FindProfile(ByVal CompanyCode As GBString, ByVal Code As GBString, ByVal Profile As GProfile) As Boolean
        Dim rs As GMDBResultSet = Nothing
        ' The key comes from the arguments, not from Profile. The row found then overwrites all
        ' five of Profile's fields.
        If Not MDB.ExecuteQueryWithResultNoNbr("SELECT CompanyCode,Code,Label,InsertDate,UpdateDate FROM Profile WHERE CompanyCode" & CompanyCode.VBtoSQLEgal() & " AND Code" & Code.VBtoSQLEgal(), rs) Then
            CopyError("FindProfile")
            Return False
        End If
        ' No row gives a warning with an empty message; its info holds the two codes, e.g. "C1
        ' P1".
        If rs.EOF Then
            GGlobal.GSI.Error.InitWithString("", EErrorLevel.EErrorWarning, "GMProfile", "FindProfile", CompanyCode.Value & " " & Code.Value)
            Return False
        End If
        Profile.CompanyCode.SQLToVB(rs.rdoColumns("CompanyCode"))
        Profile.Code.SQLToVB(rs.rdoColumns("Code"))
        Profile.Label.SQLToVB(rs.rdoColumns("Label"))
        Profile.InsertDate.SQLToVB(rs.rdoColumns("InsertDate"))
        Profile.UpdateDate.SQLToVB(rs.rdoColumns("UpdateDate"))
        rs.Close()
        Return True
    End Function

    ''' <summary>Loads the services the profile may use into its CServices, keyed by service code.</summary>
    Public Function BuildCollection(ByVal Profile As GProfile) As Boolean
        Dim rs As GMDBResultSet = Nothing
        ' The join keeps only rights whose service still exists. ORDER BY returns the services by
        ' code.
        Dim Query As String = "SELECT S.Code,S.Flag,S.Label,S.Status FROM Service S, Autorisation A WHERE A.Profile_CompanyCode" & Profile.CompanyCode.VBtoSQLEgal() & " AND A.Profile_Code" & Profile.Code.VBtoSQLEgal() & " AND S.Code=A.Service_Code ORDER BY S.Code"
        If Not MDB.ExecuteQueryWithResultNoNbr(Query, rs) Then
            CopyError("BuildCollection")
            Return False
        End If
        ' Each successful call replaces the old collection. A failed query leaves it as it was.
        Profile.CServices = New Collection()
        Do While Not rs.EOF
            Dim Service As New GService()
            ReadService(rs, Service)
            ' Keyed by service code. A key already present makes Collection.Add raise an
            ' exception.
            Profile.CServices.Add(Service, Service.Code.Value)
            rs.MoveNext()
        Loop
        rs.Close()
        Return True
    End Function

    '--- Rights

    Public Function LinkAutorisation(ByVal Profile As GProfile, ByVal Service As GService, ByVal GCommit As Boolean) As Boolean
        Return Execute(GCommit, "LinkAutorisation", LinkQuery(Profile, Service))
    End Function

    Public Function UnlinkAutorisation(ByVal Profile As GProfile, ByVal Service As GService, ByVal GCommit As Boolean) As Boolean
        ' Removes only the one right, leaving the profile's other services.
        Return Execute(GCommit, "UnlinkAutorisation", "DELETE FROM Autorisation" & AutorisationKey(Profile) & " AND Service_Code" & Service.Code.VBtoSQLEgal())
    End Function

    Public Function DeleteAllAutorisations(ByVal Profile As GProfile, ByVal GCommit As Boolean) As Boolean
        Return Execute(GCommit, "DeleteAllAutorisations", "DELETE FROM Autorisation" & AutorisationKey(Profile))
    End Function

    ''' <summary>Allows the profile every service of Services (a collection of GService).</summary>
    Public Function AddAllAutorisations(ByVal Profile As GProfile, ByVal Services As Collection, ByVal GCommit As Boolean) As Boolean
        ' An empty Services collection sends no statement and returns True.
        Dim Queries As New List(Of String)
        For Each Service As GService In Services
            Queries.Add(LinkQuery(Profile, Service))
        Next
        Return Execute(GCommit, "AddAllAutorisations", Queries.ToArray())
    End Function

    ''' <summary>Replaces the profile's services with those of Services.</summary>
    Public Function UpdateAllAutorisations(ByVal Profile As GProfile, ByVal Services As Collection, ByVal GCommit As Boolean) As Boolean
        Dim Queries As New List(Of String)
        ' Deletes first, so an empty Services collection leaves the profile with no service.
        Queries.Add("DELETE FROM Autorisation" & AutorisationKey(Profile))
        For Each Service As GService In Services
            Queries.Add(LinkQuery(Profile, Service))
        Next
        Return Execute(GCommit, "UpdateAllAutorisations", Queries.ToArray())
    End Function

    ''' <summary>Gives the profile the services CopyProfile may use (in place of its own).</summary>
    Public Function CopyAllAutorisations(ByVal Profile As GProfile, ByVal CopyProfile As GProfile, ByVal GCommit As Boolean) As Boolean
        ' The copy runs inside the database with INSERT … SELECT. If both arguments name the same
        ' profile, the DELETE runs first and leaves it with none.
        Return Execute(GCommit, "CopyAllAutorisations", "DELETE FROM Autorisation" & AutorisationKey(Profile), _
            "INSERT INTO Autorisation(Profile_CompanyCode,Profile_Code,Service_Code) SELECT " & Profile.CompanyCode.VBtoSQL() & "," & Profile.Code.VBtoSQL() & ",Service_Code FROM Autorisation" & AutorisationKey(CopyProfile))
    End Function

    '--- Services

    Private Shared Sub ReadService(ByVal rs As GMDBResultSet, ByVal Service As GService)
        Service.Code.SQLToVB(rs.rdoColumns("Code"))
        Service.Flag.SQLToVB(rs.rdoColumns("Flag"))
        Service.Label.SQLToVB(rs.rdoColumns("Label"))
        ' A NULL Status is read as 0.
        Service.Status = CByte(If(IsDBNull(rs.rdoColumns("Status").Value), 0, rs.rdoColumns("Status").Value))
    End Sub

    Public Function FindService(ByVal Name As GBString, ByRef Service As GService) As Boolean
        Dim rs As GMDBResultSet = Nothing
        If Not MDB.ExecuteQueryWithResultNoNbr("SELECT Code,Flag,Label,Status FROM Service WHERE Code" & Name.VBtoSQLEgal(), rs) Then
            CopyError("FindService")
            Return False
        End If
        ' Unlike FindProfile, a missing service sets no error.
        If rs.EOF Then Return False
        ' A new GService is made only when a row exists and the caller passed Nothing.
        If Service Is Nothing Then Service = New GService()
        ReadService(rs, Service)
        rs.Close()
        Return True
    End Function

    Public Function AddNewService(ByVal Service As GService, ByVal GCommit As Boolean) As Boolean
        ' Status is written as a plain number.
        Return Execute(GCommit, "AddNewService", "INSERT INTO Service(Code,Flag,Label,Status) VALUES (" & Service.Code.VBtoSQL() & "," & Service.Flag.VBtoSQL() & "," & Service.Label.VBtoSQL() & "," & CStr(Service.Status) & ")")
    End Function

    Public Function UpdateService(ByVal Service As GService, ByVal GCommit As Boolean) As Boolean
        ' Code is the key, so this method cannot change it.
        Return Execute(GCommit, "UpdateService", "UPDATE Service SET Flag=" & Service.Flag.VBtoSQL() & ",Label=" & Service.Label.VBtoSQL() & ",Status=" & CStr(Service.Status) & " WHERE Code" & Service.Code.VBtoSQLEgal())
    End Function

    ''' <summary>Deletes the service and every profile's right to it.</summary>
    Public Function DeleteService(ByVal Service As GService, ByVal GCommit As Boolean) As Boolean
        ' Every profile's right to the service is deleted before the service row.
        Return Execute(GCommit, "DeleteService", "DELETE FROM Autorisation WHERE Service_Code" & Service.Code.VBtoSQLEgal(), "DELETE FROM Service WHERE Code" & Service.Code.VBtoSQLEgal())
    End Function
End Class
