Option Strict Off
Option Explicit On

''' <summary>RallaVel's enumerations.</summary>
Public Module GDeclaration

    ''' <summary>
    ''' How a reservation contract is invoiced (Contract.CType): each reservation per resource at
    ''' the invoicing price group's price, or the groups' head count at the contract's price per
    ''' duration.
    ''' </summary>
    Public Enum EContractType
        ECTResourceNumber = 0
        ECTGroupNumber = 1
    End Enum

    ''' <summary>The duration units of a group contract: the numbers of the units' RefUnit (GData's ERefUnit).</summary>
    Public Enum ERefUnit
        ERUNone = 0
        ETime = 1
        EUnitSecond = 2
        EUnitMinute = 3
        EUnitHour = 4
        EUnitDay = 5
        EWeek = 6
        EMonth = 7
        EYear = 8
    End Enum

End Module
