Option Strict Off
Option Explicit On

Imports GDevice

''' <summary>
''' A reader that reads the access control's permissions on a data carrier (a barcode read, a
''' keycard): what the cash desk shows, cancels, refunds or blocks.
''' </summary>
Public Interface IReaderPermission
    ''' <summary>What a reader read: the carrier, its permissions and rentals, its customer.</summary>
    Class ReadPermissionData
        Public Property DataCarrierId As DataCarrierIdView
        Public Property Permissions As PermissionView() = New PermissionView() {}
        Public Property Rental As GPermissionRental
        Public Property PersoClient As GPersoClient
        Public Property ReadedOk As Boolean
        Public Property ErrorStatus As String = ""

        Public Sub New()
        End Sub
        ''' <summary>A carrier read, with the permissions found on it.</summary>
        Public Sub New(ByVal DataCarrierId As DataCarrierIdView, ByVal Permissions As PermissionView())
            Me.DataCarrierId = DataCarrierId
            Me.Permissions = If(Permissions, New PermissionView() {})
            ReadedOk = True
        End Sub
        ''' <summary>A carrier read that holds no permission.</summary>
        Public Sub New(ByVal DataCarrierId As DataCarrierIdView)
            Me.New(DataCarrierId, Nothing)
        End Sub

        ''' <summary>Nothing was read (the user cancelled, the carrier is unknown).</summary>
        Public Shared ReadOnly Property NotReaded As ReadPermissionData
            Get
                Return New ReadPermissionData()
            End Get
        End Property
    End Class

    ''' <summary>Reads the carrier the reader holds from PaperSource, for the company.</summary>
    Function ReadPermission(ByVal CompanyCode As String, ByVal PaperSource As GDeclaration.EPaperSource) As ReadPermissionData
    ''' <summary>Ends the reading (ejects the carrier).</summary>
    Function EndReadPermission(ByVal PaperSource As GDeclaration.EPaperSource) As Boolean
End Interface
