Option Strict Off
Option Explicit On

Module GGlobal
    ''' <summary>Shared by every GGICBedDay: only the first successful Init loads anything.</summary>
    Public InitOK As Boolean
    Public Config As New GBasic.GConfig
    ''' <summary>The latest GGICBedDay created (its PriceGroup setting makes the invoices).</summary>
    Public GICBDI As GGICBedDay
End Module
