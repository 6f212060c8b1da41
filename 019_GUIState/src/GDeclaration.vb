''' <summary>
''' Declares two enums used as lookup keys. EDurationLabel numbers month, period and weekday members
''' from 0, followed by a second run of weekday and month members prefixed with s. EUIDataDomain
''' numbers screen domains from 1, and MMessage.FindMessage takes one of these together with a
''' form's label index.
''' </summary>
Module GDeclaration

    Public Enum EDurationLabel
        EDLJanuary = 0
        EDLFebruary
        EDLMarch
        EDLApril
        EDLMay
        EDLJune
        EDLJuly
        EDLAugust
        EDLSeptember
        EDLOctober
        EDLNovember
        EDLDecember
        EDLYear
        EDLQuarter
        EDLMonth
        EDLWeek
        EDLDay
        EDLHour
        EDLMinute
        EDLSecond
        EDLMonday
        EDLTuesday
        EDLWednesday
        EDLThursday
        EDLFriday
        EDLSaturday
        EDLSunday
        EDLsMonday
        EDLsTuesday
        EDLsWednesday
        EDLsThursday
        EDLsFriday
        EDLsSaturday
        EDLsSunday
        EDLsJanuary
        EDLsFebruary
        EDLsMarch
        EDLsApril
        EDLsMay
        EDLsJune
        EDLsJuly
        EDLsAugust
        EDLsSeptember
        EDLsOctober
        EDLsNovember
        EDLsDecember
    End Enum

    ' liste table label
    Public Enum EUIDataDomain
        ''' <summary>
        ''' Starts at 1, so EUIDDConnect is 2 and EUIDDRepOrganismes is 3.
        ''' </summary>
        EUIDDAccueil = 1
        EUIDDConnect
        EUIDDRepOrganismes
    End Enum

End Module
