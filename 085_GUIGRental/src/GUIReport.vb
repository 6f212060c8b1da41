' Holds one report's key (company code, type and code) and its settings, and sends its persistence
' through GGlobal.UI.MGUIRental, passing itself as the data. AddNew, Update and AddLinkCriteria
' first run Mandatory, which requires a non-empty company code, code and label. Delete's check
' always passes, and the load methods and DeleteAllCriteria skip validation. The GCommit flag is
' passed on unchanged, so the caller decides who owns the transaction.
Option Explicit On
Imports GBasic
Imports DrariRia
Friend Class GUIReport

    ''' <summary>
    ''' Error numbers recorded by Mandatory, one for each required field.
    ''' </summary>
    Private Enum Error_Renamed
        EMandatoryCompanyCode
        EMandatoryLabel
        EMandatoryCode
    End Enum

    '--- Propriétés ---

    Private mvarCompanyCode As New GBString
    Private mvarCode As New GBString
    Private mvarLabel As New GBString
    ''' <summary>
    ''' Detail and Check are GB wrappers, which the mapper writes and reads using the database
    ''' BaseType.
    ''' </summary>
    Private mvarDetail As New GBBoolean
    Private mvarCheck As New GBBoolean
    ''' <summary>
    ''' The three cumulation types are plain bytes that the mapper concatenates into SQL as numbers.
    ''' </summary>
    Private mvarCumulType As Byte
    Private mvarCumulType2 As Byte
    Private mvarCumulType3 As Byte
    Private mvarRType As EReportType

    '--- Opérations ---

    Friend Function AddNew(ByRef GCommit As Boolean) As Boolean

        Dim GAnswer As Boolean

        GAnswer = True

        ' Validation runs before any database access; when a required field is empty, nothing is
        ' inserted and the error set by Mandatory is what the caller sees.
        GAnswer = ValidateAddNew()

        If GAnswer Then GAnswer = GGlobal.UI.MGUIRental.AddNewReport(Me, GCommit)

        AddNew = GAnswer

    End Function
    ''' <summary>
    ''' Uses the insert validation, so a label is required even though the criteria row stores only
    ''' the report's key fields.
    ''' </summary>
    Friend Function AddLinkCriteria(ByRef CType_Renamed As EReportCriteria, ByRef CVALUE As GCriteria, ByRef CriteriaType As ECriteriaType, ByRef GCommit As Boolean) As Boolean

        Dim GAnswer As Boolean

        GAnswer = True

        GAnswer = ValidateAddNew()

        If GAnswer Then GAnswer = GGlobal.UI.MGUIRental.AddLinkCriteria(Me, CType_Renamed, CVALUE, CriteriaType, GCommit)

        AddLinkCriteria = GAnswer

    End Function
    Friend Function LoadCriteria(ByVal CType_Renamed As EReportCriteria, ByRef CValues As GCollectionGCriteria) As Boolean

        Dim GAnswer As Boolean

        GAnswer = True

        ' Delegates without any validation; the matching rows are appended to the caller's
        ' CValues.
        If GAnswer Then GAnswer = GGlobal.UI.MGUIRental.LoadCriteria(Me, CType_Renamed, CValues)

        LoadCriteria = GAnswer

    End Function

    Friend Function LoadStatCode(ByRef CValues As Collection) As Boolean

        Dim GAnswer As Boolean

        GAnswer = True

        If GAnswer Then GAnswer = GGlobal.UI.MGUIRental.LoadStatCode(Me, CValues)

        LoadStatCode = GAnswer

    End Function

    Friend Function Delete(ByRef GCommit As Boolean) As Boolean

        Dim GAnswer As Boolean

        GAnswer = True

        ' ValidateDelete always returns True, so the result depends only on the mapper's two
        ' deletes.
        GAnswer = ValidateDelete()

        If GAnswer Then GAnswer = GGlobal.UI.MGUIRental.DeleteReport(Me, GCommit)

        Delete = GAnswer

    End Function
    Friend Function DeleteAllCriteria(ByRef GCommit As Boolean) As Boolean

        Dim GAnswer As Boolean

        GAnswer = True

        ' Runs without validation, so it is passed straight to the mapper.
        If GAnswer Then GAnswer = GGlobal.UI.MGUIRental.DeleteAllCriteria(Me, GCommit)

        DeleteAllCriteria = GAnswer

    End Function
    Public Function Update(ByRef GCommit As Boolean) As Boolean

        Dim GAnswer As Boolean

        GAnswer = True

        ' Update requires the same three fields as AddNew, although only the label is among the
        ' updated columns.
        GAnswer = ValidateUpdate()

        If GAnswer Then GAnswer = GGlobal.UI.MGUIRental.UpdateReport(Me, GCommit)

        Update = GAnswer

    End Function
    '--- Lectures/Ecritures des propriétés ---

    Public Property RType() As EReportType
        Get

            RType = mvarRType

        End Get
        Set(ByVal Value As EReportType)

            mvarRType = Value

        End Set
    End Property
    Public Property CumulType() As Byte
        Get

            CumulType = mvarCumulType

        End Get
        Set(ByVal Value As Byte)

            mvarCumulType = Value

        End Set
    End Property
    Public Property CumulType2() As Byte
        Get

            CumulType2 = mvarCumulType2

        End Get
        Set(ByVal Value As Byte)

            mvarCumulType2 = Value

        End Set
    End Property
    Public Property CumulType3() As Byte
        Get

            CumulType3 = mvarCumulType3

        End Get
        Set(ByVal Value As Byte)

            mvarCumulType3 = Value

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

    Public Property detail() As GBBoolean
        Get

            detail = mvarDetail

        End Get
        Set(ByVal Value As GBBoolean)

            mvarDetail = Value

        End Set
    End Property

    Public Property Check() As GBBoolean
        Get

            Check = mvarCheck

        End Get
        Set(ByVal Value As GBBoolean)

            mvarCheck = Value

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

    Public Property CompanyCode() As GBString
        Get

            CompanyCode = mvarCompanyCode

        End Get
        Set(ByVal Value As GBString)

            mvarCompanyCode = Value

        End Set
    End Property

    '--- Invariants ---

    '  => Champs obligatoires
    Private Function Mandatory() As Boolean

        Dim GAnswer As Boolean

        GAnswer = True

        ' The checks stop at the first empty field, so only one error is recorded. With company
        ' code and code both empty, only EMandatoryCompanyCode is set. The order is company code,
        ' then code, then label.
        If mvarCompanyCode.Value = "" Then
            GDataGDGlobal_definst.GD.Error.Init(GGlobal.MMessage, GDeclaration.EUIDataDomain.EUIADGUIREport, Error_Renamed.EMandatoryCompanyCode, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GAccount", "Mandatory", "", "", 0, "")
            GAnswer = False
        End If

        If GAnswer And mvarCode.Value = "" Then
            GDataGDGlobal_definst.GD.Error.Init(GGlobal.MMessage, GDeclaration.EUIDataDomain.EUIADGUIREport, Error_Renamed.EMandatoryCode, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GAccount", "Mandatory", "", "", 0, "")
            GAnswer = False
        End If

        If GAnswer And mvarLabel.Value = "" Then
            GDataGDGlobal_definst.GD.Error.Init(GGlobal.MMessage, GDeclaration.EUIDataDomain.EUIADGUIREport, Error_Renamed.EMandatoryLabel, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GAccount", "Mandatory", "", "", 0, "")
            GAnswer = False
        End If

        Mandatory = GAnswer

    End Function

    '--- Contrôles ---

    Private Function ValidateDelete() As Boolean

        Dim GAnswer As Boolean

        GAnswer = True

        ' No rule applies to deletion; the method returns True unconditionally.
        ValidateDelete = GAnswer

    End Function
    Private Function ValidateUpdate() As Boolean

        Dim GAnswer As Boolean

        GAnswer = Mandatory()

        ValidateUpdate = GAnswer

    End Function
    Private Function ValidateAddNew() As Boolean

        Dim GAnswer As Boolean

        GAnswer = Mandatory()

        ValidateAddNew = GAnswer

    End Function

    Private Sub Class_Initialize_Renamed()

        ' Detail starts False for every new report; the wrapper exists already because its field
        ' is declared As New.
        mvarDetail.Value = False

    End Sub
    Public Sub New()
        MyBase.New()
        ' Runs the initialisation above once the base constructor has finished, so each new
        ' instance starts with Detail set to False.
        Class_Initialize_Renamed()
    End Sub
End Class
