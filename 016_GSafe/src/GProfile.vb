' Holds one profile's code, company code, label, dates and a keyed collection of granted services,
' and forwards persistence and authorisation changes to the shared GGlobal.MProfile object. Each
' write method validates locally first and calls MProfile only when validation passes, so a failed
' check leaves the store untouched and records a warning in GGlobal.GSI.Error. Allow answers from
' the in-memory CServices collection, which BuildCollection delegates to MProfile and Disconnect
' drops. InitMessages must run after GGlobal.MMessage is set and before Allow reports a denial.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports GBasic


<ProgID("GProfile_NET.GProfile")> Public Class GProfile
    Private mvarCompanyCode As New GBString() 'local copy
    Private mvarCode As New GBString() 'local copy
    Private mvarLabel As New GBString() 'local copy
    Private mvarInsertDate As New GBDate() 'local copy
    Private mvarUpdateDate As New GBDate() 'local copy
    ''' <summary>
    ''' Keyed by service code; FindServiceCollection casts each hit to GService, so items stored
    ''' under a key must be GService objects.
    ''' </summary>
    Private mvarCServices As New Collection()

    'MESSAGES
    Private Enum Error_Renamed
        EMandatoryCode = 0
        EMandatoryCompanyCode = 1
        EMandatoryLabel = 2

        EAllow = 3
    End Enum
    ''' <summary>
    ''' Shared by all instances and set only by InitMessages.
    ''' </summary>
    Private Shared _msgAllow As String = String.Empty

    ''' <summary>
    ''' Reads the Allow message once from GGlobal.MMessage; calling it before MMessage is assigned
    ''' dereferences Nothing and throws.
    ''' </summary>
    Friend Shared Sub InitMessages()
        _msgAllow = GGlobal.MMessage.FindMessage(EGSDomain.EGSDGProfile, GSafe.GProfile.Error_Renamed.EAllow)
    End Sub

    Public Property CompanyCode() As GBString
        Get
            CompanyCode = mvarCompanyCode
        End Get
        Set(ByVal Value As GBString)
            mvarCompanyCode = Value
        End Set
    End Property
    Public Property Code() As GBString
        Get
            Code = mvarCode
        End Get
        Set(ByVal Value As GBString)
            mvarCode = Value
        End Set
    End Property
    Public Property Label() As GBString
        Get
            Label = mvarLabel
        End Get
        Set(ByVal Value As GBString)
            mvarLabel = Value
        End Set
    End Property
    Public Property InsertDate() As GBDate
        Get
            InsertDate = mvarInsertDate
        End Get
        Set(ByVal Value As GBDate)
            mvarInsertDate = Value
        End Set
    End Property
    Public Property UpdateDate() As GBDate
        Get
            UpdateDate = mvarUpdateDate
        End Get
        Set(ByVal Value As GBDate)
            mvarUpdateDate = Value
        End Set
    End Property
    Public Property CServices() As Collection
        Get
            CServices = mvarCServices
        End Get
        Set(ByVal Value As Collection)
            mvarCServices = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns Nothing for an empty or Nothing key, a dropped collection or an unknown key, so
    ''' callers need only test the result; the ByRef key is never written here.
    ''' </summary>
    Private Function FindServiceCollection(ByRef key As String) As GService

        If Not String.IsNullOrEmpty(key) _
            AndAlso mvarCServices IsNot Nothing _
            AndAlso mvarCServices.Contains(key) Then
            FindServiceCollection = CType(mvarCServices.Item(key), GService)
        Else
            FindServiceCollection = Nothing
        End If
    End Function
    'Build collection
    Friend Function BuildCollection() As Boolean
        BuildCollection = GGlobal.MProfile.BuildCollection(Me)
    End Function

    'Disconnect la liste
    Public Sub Disconnect()
        ' With the collection gone, Allow denies every code until CServices is assigned again.
        CServices = Nothing
    End Sub

    ''' <summary>
    ''' Grants only when the code is a key in CServices; on denial it records the cached Allow
    ''' message as a warning, e.g. any call after Disconnect returns False and reports it.
    ''' </summary>
    Public Function Allow(ByRef ServiceCode As String) As Boolean

        If Not FindServiceCollection(ServiceCode) Is Nothing Then
            Allow = True
        Else
            Allow = False
            GGlobal.GSI.Error.InitWithString(GSafe.GProfile._msgAllow, EErrorLevel.EErrorWarning, "GProfile", "Allow")
        End If
    End Function

    ''' <summary>
    ''' Nothing is inserted unless Code, CompanyCode and Label are all non-empty; the result is the
    ''' validation result or, when that passes, MProfile's insert result, with GCommit passed by
    ''' reference to MProfile.
    ''' </summary>
    Public Function AddNew(ByRef GCommit As Boolean) As Boolean
        Dim ValidFlg As Boolean

        ValidFlg = ValidateAddNew()
        If ValidFlg = True Then
            'Insertion de la structure
            ValidFlg = GGlobal.MProfile.AddNewProfile(Me, GCommit)
        End If

        AddNew = ValidFlg
    End Function

    ''' <summary>
    ''' No local validation in these delegations; the result is whatever MProfile returns.
    ''' </summary>
    Public Function AddAllAutorisations(ByRef Services As Collection, ByRef GCommit As Boolean) As Boolean
        AddAllAutorisations = GGlobal.MProfile.AddAllAutorisations(Me, Services, GCommit)
    End Function
    Public Function UpdateAllAutorisations(ByRef Services As Collection, ByRef GCommit As Boolean) As Boolean
        UpdateAllAutorisations = GGlobal.MProfile.UpdateAllAutorisations(Me, Services, GCommit)
    End Function
    Public Function CopyAllAutorisations(ByRef CopyProfile As GProfile, ByRef GCommit As Boolean) As Boolean
        CopyAllAutorisations = GGlobal.MProfile.CopyAllAutorisations(Me, CopyProfile, GCommit)
    End Function

    'Suppression de l'objet
    Public Function Delete(ByRef GCommit As Boolean) As Boolean
        Dim ValidFlg As Boolean

        ' ValidateDelete always passes, so the outcome is decided by MProfile alone.
        ValidFlg = ValidateDelete()
        If ValidFlg = True Then
            ValidFlg = GGlobal.MProfile.DeleteProfile(Me, GCommit)
        End If

        Delete = ValidFlg
    End Function

    'Mise à jour de l'objet
    Public Function Update(ByRef GCommit As Boolean) As Boolean
        Dim ValidFlg As Boolean

        ' Besides checking mandatory fields, validation stamps UpdateDate with the current time
        ' before MProfile writes, so the stored date reflects this call; a failed check leaves
        ' UpdateDate unchanged.
        ValidFlg = ValidateUpdate()
        If ValidFlg = True Then 'aucune erreur de validation
            ValidFlg = GGlobal.MProfile.UpdateProfile(Me, GCommit)
        End If

        Update = ValidFlg
    End Function

    Public Function LinkAutorisation(ByRef Service As GService, ByRef GCommit As Boolean) As Boolean

        LinkAutorisation = GGlobal.MProfile.LinkAutorisation(Me, Service, GCommit)
    End Function
    Public Function UnlinkAutorisation(ByRef Service As GService, ByRef GCommit As Boolean) As Boolean

        UnlinkAutorisation = GGlobal.MProfile.UnlinkAutorisation(Me, Service, GCommit)
    End Function
    Public Function DeleteAllAutorisations(ByRef GCommit As Boolean) As Boolean

        DeleteAllAutorisations = GGlobal.MProfile.DeleteAllAutorisations(Me, GCommit)
    End Function

    'VALIDATION FUNCTIONS
    Private Function Mandatory() As Boolean
        Dim ValidFlg As Boolean

        ValidFlg = True
        If mvarCode.Value = "" Then
            GGlobal.GSI.Error.Init(GGlobal.MMessage, EGSDomain.EGSDGProfile, GSafe.GProfile.Error_Renamed.EMandatoryCode, EErrorLevel.EErrorWarning, "GProfile", "Mandatory")
            ValidFlg = False
        End If
        If ValidFlg = True And mvarCompanyCode.Value = "" Then
            GGlobal.GSI.Error.Init(GGlobal.MMessage, EGSDomain.EGSDGProfile, GSafe.GProfile.Error_Renamed.EMandatoryCompanyCode, EErrorLevel.EErrorWarning, "GProfile", "Mandatory")
            ValidFlg = False
        End If
        If ValidFlg = True And mvarLabel.Value = "" Then
            GGlobal.GSI.Error.Init(GGlobal.MMessage, EGSDomain.EGSDGProfile, GSafe.GProfile.Error_Renamed.EMandatoryLabel, EErrorLevel.EErrorWarning, "GProfile", "Mandatory")
            ValidFlg = False
        End If

        Mandatory = ValidFlg
    End Function

    Private Function ValidateDelete() As Boolean
        Dim ValidFlg As Boolean

        ValidFlg = True
        ValidateDelete = ValidFlg
    End Function

    Private Function ValidateUpdate() As Boolean
        Dim ValidFlg As Boolean

        ValidFlg = Mandatory()
        If ValidFlg = True Then
            UpdateDate.Value = Now
        End If

        ValidateUpdate = ValidFlg
    End Function

    Private Function ValidateAddNew() As Boolean

        ValidateAddNew = Mandatory()
    End Function

    ''' <summary>
    ''' Starts every text field blank and both dates at construction time, so InsertDate is the
    ''' moment the object was built unless reassigned.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        mvarCode.Value = ""
        mvarCompanyCode.Value = ""
        mvarLabel.Value = ""
        mvarInsertDate.Value = Now
        mvarUpdateDate.Value = Now
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

End Class
