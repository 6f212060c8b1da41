Option Strict Off
Option Explicit On

''' <summary>
''' The administration library (the GADMI object): its settings GLocalPath\Admin\GAdmin.ini (the
''' installation copies it from G7Path\ModelAdmin), its texts Message\GMGAdmin.mdb, and the
''' libraries the control of sales reads: the sale screen's database, the transmission and the
''' accounts. Failures are on Error.
''' </summary>
Public Class GGAdmin
    Public Property [Error]() As GError = GB.Error

    ''' <summary>Starts GB, reads the settings and texts and opens the libraries for the company CompanyCode.</summary>
    Public Function Init(ByVal CompanyCode As GBString) As Boolean
        Dim ok As Boolean = GB.Init(True) AndAlso config.Init(GB.GLocalPath & "\Admin\GAdmin.ini") AndAlso MMessage.Init(GB.G7Path & "\Message\GMGAdmin.mdb")
        ok = ok AndAlso MyGGUISale.Init() AndAlso GT.Init() AndAlso GA.Init(CompanyCode)
        [Error] = GB.Error
        Return ok
    End Function
End Class

''' <summary>Each caller's handle on the administration library: every instance gives the same GGAdmin.</summary>
Public Class GADMGlobal
    Public ReadOnly Property GADMI() As GGAdmin
        Get
            Return GAdminGlobal.GADMI
        End Get
    End Property
End Class

''' <summary>The administration library's shared objects and the libraries it reaches.</summary>
Friend Module GAdminGlobal
    Friend ReadOnly GADMI As New GGAdmin()
    Friend ReadOnly MMessage As New GMMessage()
    Friend ReadOnly config As New GConfig()
    ''' <summary>The control database of the GControlSale last created, which GMCCashState writes to.</summary>
    Friend MDBControlSale As GMDBDAO

    Friend ReadOnly Property GT() As GTransmission.GGTransmission
        Get
            Return New GTransmission.GTGlobal().GT
        End Get
    End Property
    Friend ReadOnly Property GA() As GAccount.GGAccount
        Get
            Return New GAccount.GAGlobal().GA
        End Get
    End Property
    Friend ReadOnly Property GSL() As GSale.GGSale
        Get
            Return New GSale.GSLGlobal().GSL
        End Get
    End Property
    Friend ReadOnly Property MyGGUISale() As GGGUISale.GGUISale
        Get
            Return New GGGUISale.GUISaleGlobal().GGUISale
        End Get
    End Property
End Module
