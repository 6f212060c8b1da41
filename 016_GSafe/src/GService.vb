' Represents one service with code, flag, label and status byte, validates it locally and forwards
' inserts, updates and deletes to the shared GGlobal.MProfile object. Level classifies the service
' from its flag string. A validation failure records a warning in GGlobal.GSI.Error and skips the
' MProfile call.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports GBasic

<ProgID("GService_NET.GService")> Public Class GService

    'MESSAGES
    Private Enum Error_Renamed
        EMandatoryCode = 0
        EMandatoryLabel = 1
    End Enum

    'local variable to hold class' properties
    Private mvarCode As New GBString() 'local copy
    Private mvarFlag As New GBString() 'local copy
    Private mvarLabel As New GBString() 'local copy
    ''' <summary>
    ''' Plain byte, 0 to 255; no method here reads or checks it.
    ''' </summary>
    Private mvarStatus As Byte 'local copy
    Public Property Status() As Byte
        Get
            Status = mvarStatus
        End Get
        Set(ByVal Value As Byte)
            mvarStatus = Value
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
    Public Property Flag() As GBString
        Get
            Flag = mvarFlag
        End Get
        Set(ByVal Value As GBString)
            mvarFlag = Value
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

    ''' <summary>
    ''' Tests in a fixed order: if the flag ANDed with FLAGM yields the 32-zero string the service
    ''' is module level, else if ANDed with FLAGD it yields zeros it is domain level, otherwise
    ''' action level. FLAGM is zero in its first eight hex digits and F in the other twenty-four,
    ''' FLAGD is F only in its last two. Equality is against an exact string, so a match needs
    ''' LogicAnd to return exactly those 32 zeros.
    ''' </summary>
    Public Function Level() As GDeclaration.EGSServiceLevel
        Dim FLAGM As String = "00000000FFFFFFFFFFFFFFFFFFFFFFFF"
        Dim FLAGD As String = "000000000000000000000000000000FF"

        If mvarFlag.LogicAnd(FLAGM) = "00000000000000000000000000000000" Then
            Level = EGSServiceLevel.EGSSLModule
        Else
            If mvarFlag.LogicAnd(FLAGD) = "00000000000000000000000000000000" Then
                Level = EGSServiceLevel.EGSSLDomain
            Else
                Level = EGSServiceLevel.EGSSLAction
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns False without touching MProfile when Code or Label is empty; otherwise returns
    ''' MProfile's insert result.
    ''' </summary>
    Public Function AddNew(ByRef GCommit As Boolean) As Boolean
        Dim ValidFlg As Boolean

        'Controle de la validite
        ValidFlg = True
        ValidFlg = ValidateAddNew()
        If ValidFlg = True Then
            'Insertion de la structure
            ValidFlg = GGlobal.MProfile.AddNewService(Me, GCommit)
        End If

        AddNew = ValidFlg
    End Function

    Public Function Delete(ByRef GCommit As Boolean) As Boolean
        Dim ValidFlg As Boolean

        'Controle de la validite
        ValidFlg = True
        ' ValidateDelete always passes, so the outcome is MProfile's.
        ValidFlg = ValidateDelete()
        If ValidFlg = True Then
            ValidFlg = GGlobal.MProfile.DeleteService(Me, GCommit)
        End If

        Delete = ValidFlg
    End Function

    Public Function Update(ByRef GCommit As Boolean) As Boolean
        Dim ValidFlg As Boolean


        'Controle de la validite
        ValidFlg = True
        ValidFlg = ValidateUpdate()
        If ValidFlg = True Then
            ValidFlg = GGlobal.MProfile.UpdateService(Me, GCommit)
        End If

        Update = ValidFlg
    End Function
    ''' <summary>
    ''' Checks Code before Label and stops at the first empty one, so at most one warning per call;
    ''' Flag is not required.
    ''' </summary>
    Private Function Mandatory() As Boolean
        Dim ValidFlg As Boolean

        ValidFlg = True
        If mvarCode.Value = "" Then
            GGlobal.GSI.Error.Init(GGlobal.MMessage, EGSDomain.EGSDGService, GSafe.GService.Error_Renamed.EMandatoryCode, EErrorLevel.EErrorWarning, "GService", "Mandatory")
            ValidFlg = False
        End If
        If ValidFlg = True And mvarLabel.Value = "" Then
            GGlobal.GSI.Error.Init(GGlobal.MMessage, EGSDomain.EGSDGService, GSafe.GService.Error_Renamed.EMandatoryLabel, EErrorLevel.EErrorWarning, "GService", "Mandatory")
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
        ValidateUpdate = ValidFlg
    End Function
    Private Function ValidateAddNew() As Boolean
        Dim ValidFlg As Boolean

        ValidFlg = Mandatory()
        ValidateAddNew = ValidFlg
    End Function

    ''' <summary>
    ''' Blank strings keep Mandatory failing until Code and Label are set.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        mvarCode.Value = ""
        mvarFlag.Value = ""
        mvarLabel.Value = ""
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
End Class
