' Holds one client follow-up entry as GBasic wrapper values plus a status byte and an operation
' order type, and is exposed to COM under the given ProgId. The constructor gives every wrapper a
' defined starting value, so a new instance is ready to fill. AddNew hands the whole object to
' GGlobal.MRClientFollowup, which performs the insert.
Option Strict Off
Option Explicit On

Imports GDeclaration
<System.Runtime.InteropServices.ProgId("GRClientFollowup_NET.GRClientFollowup")> Public Class GRClientFollowup

    Private mvarCompanyCode As New GBasic.GBString
    Private mvarCode As New GBasic.GBString
    Private mvarClientCode As New GBasic.GBString
    Private mvarClientName As New GBasic.GBString
    Private mvarODate As New GBasic.GBDate
    Private mvarAmount As New GBasic.GBDouble
    Private mvarComment As New GBasic.GBString
    Private mvarExternalRef As New GBasic.GBString
    ''' <summary>
    ''' Status is a plain Byte that the constructor does not set, so it starts at 0.
    ''' </summary>
    Private mvarStatus As Byte
    ''' <summary>
    ''' The order type is kept as the enum internally but is read and written as a Byte through
    ''' OType.
    ''' </summary>
    Dim mvarOType As GDeclaration.EOperationOrderType

    Public Property CompanyCode() As GBasic.GBString
        Get
            CompanyCode = mvarCompanyCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCompanyCode = Value
        End Set
    End Property

    Public Property Code() As GBasic.GBString
        Get
            Code = mvarCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCode = Value
        End Set
    End Property

    Public Property ClientCode() As GBasic.GBString
        Get
            ClientCode = mvarClientCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarClientCode = Value
        End Set
    End Property

    Public Property ClientName() As GBasic.GBString
        Get
            ClientName = mvarClientName
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarClientName = Value
        End Set
    End Property

    Public Property ODate() As GBasic.GBDate
        Get
            ODate = mvarODate
        End Get
        Set(ByVal Value As GBasic.GBDate)
            mvarODate = Value
        End Set
    End Property

    Public Property Amount() As GBasic.GBDouble
        Get
            Amount = mvarAmount
        End Get
        Set(ByVal Value As GBasic.GBDouble)
            mvarAmount = Value
        End Set
    End Property

    Public Property Comment() As GBasic.GBString
        Get
            Comment = mvarComment
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarComment = Value
        End Set
    End Property

    Public Property ExternalRef() As GBasic.GBString
        Get
            ExternalRef = mvarExternalRef
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarExternalRef = Value
        End Set
    End Property

    Public Property Status() As Byte
        Get
            Status = mvarStatus
        End Get
        Set(ByVal Value As Byte)
            mvarStatus = Value
        End Set
    End Property

    ''' <summary>
    ''' GCommit is passed on unchanged, and the follow-up saver's success flag is returned as is.
    ''' </summary>
    Public Function AddNew(ByRef GCommit As Boolean) As Boolean
        AddNew = GGlobal.MRClientFollowup.AddNewGRClientFollowup(Me, GCommit)
    End Function

    '**************************
    'PROPERTY LET AND GET 'OType'as Byte
    '**************************
    Public Property OType() As Byte
        Get
            ' CByte needs the enum value to fit in 0 to 255; otherwise the conversion throws an
            ' OverflowException.
            OType = CByte(mvarOType)
        End Get
        Set(ByVal Value As Byte)
            ' No range check is made, so any byte value is stored as the enum, including one with
            ' no named member.
            mvarOType = CType(Value, GDeclaration.EOperationOrderType)
        End Set
    End Property

    '*****************************
    'INITIALISATION DES VARIABLES
    '*****************************
    Private Sub Class_Initialize_Renamed()
        mvarCompanyCode.Value = ""
        mvarCode.Value = ""
        mvarClientCode.Value = ""
        mvarClientName.Value = ""
        ' The date and amount are set to their null state instead of a zero value.
        mvarODate.SetDateTimeNull()
        mvarAmount.SetNull()
        mvarComment.Value = ""
        mvarExternalRef.Value = ""
        ' A new entry defaults to EOOTOrder until OType is set.
        mvarOType = EOperationOrderType.EOOTOrder
    End Sub

    ' ======================================================
    ' Constructeur : initialisation des variables de classe
    ' ======================================================
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
End Class
