Option Strict Off
Option Explicit On

Imports GBasic

''' <summary>
''' A product (table Ticket): a ticket code sold for MinUnit to MaxUnit units of its unit
''' (Unit_Code), with its tax, customer and product types. Tickets join groups through
''' GroupTicket (a price group sells the tickets of its group).
''' </summary>
Public Class GTicket
    Public Property CompanyCode As New GBString
    Public Property Code As New GBString
    Public Property MinUnit As Short
    Public Property MaxUnit As Short
    Public Property Label As New GBString
    <GColumn("Type")> Public Property TType As Short
    Public Property Unit_CompanyCode As New GBString
    Public Property Unit_Code As New GBString
    Public Property CustomerType_CompanyCode As New GBString
    Public Property CustomerType_Code As New GBString
    Public Property ProductType_CompanyCode As New GBString
    Public Property ProductType_Code As New GBString
    Public Property Tax_CompanyCode As New GBString
    Public Property TaxCode As New GBString
    Public Property ExternalRef As New GBString
    Public Property DepositAllowed As New GBBoolean
    Public Property RefundTicket_Code As New GBString
    Public Property ReloadGroupTicket_Code As New GBString
    Public Property InsertDate As New GBDate
    Public Property UpdateDate As New GBDate

    Private mvarLinks As List(Of DataRow)

    ''' <summary>The code of the ticket group (group type EGTCTicket) the ticket belongs to.</summary>
    Public Function GetType_Renamed(ByRef TicketType As GBString) As Boolean
        Dim t As DataTable = GMData.Query("SELECT Group_Code FROM GroupTicket" & GMData.Where("Ticket_CompanyCode", CompanyCode, "Ticket_Code", Code, "Ticket_MinUnit", MinUnit, "Group_Type", GDI.GetGroupTypeCode(EGroupTypeCode.EGTCTicket)), "GTicket", "GetType")
        If t Is Nothing OrElse t.Rows.Count = 0 Then Return False
        If TicketType Is Nothing Then TicketType = New GBString()
        TicketType.SQLToVB(t.Rows(0)(0))
        Return True
    End Function

    ''' <summary>
    ''' The first ticket sold with this one in PriceGroup (table LinkTicket): the ticket, its link
    ''' type, the ticket's and the linked ticket's prices, the link's amount, the sale terminal of
    ''' a reservation and its flags. False when there is none.
    ''' </summary>
    Public Function FindFirstLinkTicketInPG(ByVal PriceGroup As GPriceGroup, ByRef LinkTicket As GTicket, ByRef LinkType As Object, ByRef TicketPrice As Object, ByRef LinkPrice As Object, ByRef Amount As Object, ByRef ReservationSalesTerminalNumber As Object, ByRef OnlyDepotAllowed As Object, ByRef IsHidden As Object) As Boolean
        Dim t As DataTable = GMData.Query("SELECT * FROM LinkTicket" & GMData.Where("PriceGroup_CompanyCode", PriceGroup.CompanyCode, "PriceGroup_Code", PriceGroup.Code, "Ticket_CompanyCode", CompanyCode, "Ticket_Code", Code, "Ticket_MinUnit", MinUnit), "GTicket", "FindFirstLinkTicketInPG")
        If t Is Nothing Then Return False
        mvarLinks = New List(Of DataRow)(t.Select())
        Return FindNextLinkTicketInPG(LinkTicket, LinkType, TicketPrice, LinkPrice, Amount, ReservationSalesTerminalNumber, OnlyDepotAllowed, IsHidden)
    End Function
    Public Function FindNextLinkTicketInPG(ByRef LinkTicket As GTicket, ByRef LinkType As Object, ByRef TicketPrice As Object, ByRef LinkPrice As Object, ByRef Amount As Object, ByRef ReservationSalesTerminalNumber As Object, ByRef OnlyDepotAllowed As Object, ByRef IsHidden As Object) As Boolean
        If mvarLinks Is Nothing OrElse mvarLinks.Count = 0 Then Return False
        Dim r As DataRow = mvarLinks(0)
        mvarLinks.RemoveAt(0)
        LinkTicket = New GTicket()
        If Not GDI.FindTicket(New GBString(GBString.ConvertFromSQL(r("LinkTicket_CompanyCode"))), New GBString(GBString.ConvertFromSQL(r("LinkTicket_Code"))), CShort(r("LinkTicket_MinUnit")), LinkTicket) Then Return False
        LinkType = r("LinkType")
        TicketPrice = r("TicketPrice")
        LinkPrice = r("LinkPrice")
        Amount = r("Amount")
        ReservationSalesTerminalNumber = r("ReservationSalesTerminalNumber")
        OnlyDepotAllowed = New GBBoolean() : OnlyDepotAllowed.SQLToVB(r("OnlyDepotAllowed"))
        IsHidden = New GBBoolean() : IsHidden.SQLToVB(r("IsHidden"))
        Return True
    End Function

    Public Shared Function FindByExternalRef(ByVal ExternalRef As GBString) As GGenericCollection(Of GTicket)
        Return GGData.FindByExternalRef(Of GTicket)("Ticket", ExternalRef)
    End Function

    ''' <summary>A pick list of tickets: each entry's code is the ticket code followed by its units (CODE1..3).</summary>
    Public Shared Function MakeItemList(ByVal Sorted As Boolean, ByVal DisplaySuffix As Boolean, ByVal Query As String, ByVal CodeField As String, ByVal CompanyCodeField As String, ByVal LabelField As String, ByVal MinUnitField As String, ByVal MaxUnitField As String) As GItemList
        Dim list As New GItemList(Sorted, DisplaySuffix)
        Dim t As DataTable = GMData.Query(Query, "GTicket", "MakeItemList")
        If t Is Nothing Then Return list
        For Each r As DataRow In t.Rows
            Dim company As String = GBString.ConvertFromSQL(r(CompanyCodeField))
            Dim code As String = GBString.ConvertFromSQL(r(CodeField)) & GBString.ConvertFromSQL(r(MinUnitField))
            Dim label As String = GBString.ConvertFromSQL(r(LabelField)) & " (" & GBString.ConvertFromSQL(r(MinUnitField)) & ".." & GBString.ConvertFromSQL(r(MaxUnitField)) & ")"
            list.Add(New GItem(code, company, If(DisplaySuffix, label & " (" & company & ")", label)))
        Next
        Return list
    End Function

    Public Shared Function MakeItemListWithoutCode(ByVal Company As GCompany, ByVal DisplaySuffix As Boolean) As GItemList
        Return GGData.MakeItemList(True, DisplaySuffix, "SELECT Code, CompanyCode, Label FROM Ticket WHERE CompanyCode" & Company.ConfigCodeToSQLEgal(True), "Code", "CompanyCode", "Label")
    End Function
End Class

''' <summary>A ticket with the price group it is sold in.</summary>
Public Class GTicketInfo
    Public Property Ticket As New GTicket
    Public Property PriceGroup As New GPriceGroup

    ''' <summary>The price of Quantity units at ValidityDate, with its linked tickets' amounts added.</summary>
    Public Function GetPriceWithLinkTickets(ByVal ValidityDate As Date, ByVal Quantity As Short, ByRef PriceWithLinkTickets As Double, ByRef TicketPrice As Double) As Boolean
        Dim amount As New GBDouble()
        If Not PriceGroup.FindPriceWithDate(Ticket, Quantity, GDI.MainCurrency.Code, New GBDate(ValidityDate), amount, False) Then Return False
        TicketPrice = amount.Value
        PriceWithLinkTickets = amount.Value
        Dim link As GTicket = Nothing, linkType As Object = Nothing, tp As Object = Nothing, lp As Object = Nothing, a As Object = Nothing, rst As Object = Nothing, odo As Object = Nothing, hidden As Object = Nothing
        Dim found As Boolean = Ticket.FindFirstLinkTicketInPG(PriceGroup, link, linkType, tp, lp, a, rst, odo, hidden)
        Do While found
            If Not IsDBNull(a) Then PriceWithLinkTickets += CDbl(a)
            found = Ticket.FindNextLinkTicketInPG(link, linkType, tp, lp, a, rst, odo, hidden)
        Loop
        Return True
    End Function
End Class

''' <summary>
''' A price group (table PriceGroup): the tickets of its group (Group_*) sold at the prices of its
''' calendar's period types (Calendar_*), in table Price.
''' </summary>
Public Class GPriceGroup
    ''' <summary>The kinds of price group (PGType) of the catering and gaming parts.</summary>
    Public Enum EType
        ETypeCatering = EPriceGroupType.Catering
        ETypeGaming = EPriceGroupType.Gaming
    End Enum

    Public Property CompanyCode As New GBString
    Public Property Code As New GBString
    Public Property Label As New GBString
    <GColumn("Type")> Public Property PGType As EPriceGroupType
    Public Property Group_CompanyCode As New GBString
    Public Property Group_Type As New GBString
    Public Property Group_Code As New GBString
    Public Property Calendar_CompanyCode As New GBString
    Public Property Calendar_Code As New GBString
    Public Property Calendar_Type As ECalendarType
    Public Property ExternalRef As New GBString
    Public Property Loyalty As New GBBoolean
    Public Property Sale As New GBBoolean

    Private mvarTickets As List(Of GTicket)

    Public Function Find(ByRef CompanyCode As GBString, ByRef Code As GBString) As Boolean
        Return GDI.FindPriceGroup(CompanyCode, Code, Me)
    End Function

    ''' <summary>The first ticket of the price group's group (in code order); False when it has none.</summary>
    Public Function FindFirstTicket(ByRef Ticket As GTicket) As Boolean
        mvarTickets = GMData.FindAll(Of GTicket)("SELECT T.* FROM Ticket T, GroupTicket GT" & GMData.Where("GT.Group_CompanyCode", Group_CompanyCode, "GT.Group_Type", Group_Type, "GT.Group_Code", Group_Code) &
            " AND T.CompanyCode=GT.Ticket_CompanyCode AND T.Code=GT.Ticket_Code AND T.MinUnit=GT.Ticket_MinUnit ORDER BY T.CompanyCode, T.Code, T.MinUnit", "FindFirstTicket")
        Return FindNextTicket(Ticket)
    End Function
    Public Function FindNextTicket(ByRef Ticket As GTicket) As Boolean
        If mvarTickets Is Nothing OrElse mvarTickets.Count = 0 Then Return False
        Ticket = mvarTickets(0)
        mvarTickets.RemoveAt(0)
        Return True
    End Function

    ''' <summary>True when the ticket belongs to the price group's group.</summary>
    Public Function IsLinkTicketGroup(ByVal TicketCode As GBString, ByVal MinUnit As Short) As Boolean
        Dim t As DataTable = GMData.Query("SELECT COUNT(*) FROM GroupTicket" & GMData.Where("Group_CompanyCode", Group_CompanyCode, "Group_Type", Group_Type, "Group_Code", Group_Code, "Ticket_Code", TicketCode, "Ticket_MinUnit", MinUnit), "GPriceGroup", "IsLinkTicketGroup")
        Return t IsNot Nothing AndAlso CInt(t.Rows(0)(0)) > 0
    End Function

    ''' <summary>The period type of the price group's calendar at [Date].</summary>
    Public Function FindPeriodType(ByVal [Date] As GBDate, ByRef PeriodType As GPeriodType) As Boolean
        Dim calendar As New GCalendar()
        Return GDI.FindCalendar(Calendar_CompanyCode, Calendar_Code, Calendar_Type, calendar) AndAlso calendar.FindPeriodType([Date], PeriodType)
    End Function

    ''' <summary>
    ''' The price of Usage units of the ticket at [Date] in the currency: the price of the ticket's
    ''' MinUnit plus MoreUnitPrice for each unit above it, for the period type of the date. With
    ''' WithoutTax the ticket's tax at that date is taken out.
    ''' </summary>
    Public Function FindPriceWithDate(ByVal Ticket As GTicket, ByVal Usage As Short, ByVal CurrencyCode As GBString, ByVal [Date] As GBDate, ByRef Amount As GBDouble, ByVal WithoutTax As Boolean) As Boolean
        Dim pt As GPeriodType = Nothing
        Dim price As New GPrice()
        If Not FindPeriodType([Date], pt) Then Return False
        Dim currency As GCurrency = GDI.MainCurrency
        If Not GDI.FindPrice(CompanyCode, Code, Ticket.CompanyCode, Ticket.Code, Ticket.MinUnit, Calendar_CompanyCode, Calendar_Code, Calendar_Type, pt.Code, currency.CompanyCode, CurrencyCode, price) Then Return False
        If Amount Is Nothing Then Amount = New GBDouble()
        Amount.Value = price.Price.Value + Math.Max(0, Usage - Ticket.MinUnit) * price.MoreUnitPrice.Value
        If WithoutTax Then
            Dim rate As New GBDouble()
            If Not GDI.FindTaxRate(Ticket.Tax_CompanyCode, Ticket.TaxCode, [Date], rate) Then Return False
            Amount.Value = currency.RoundCurrencyPrecision(Amount.Value / (1 + rate.Value / 100))
        End If
        Return True
    End Function

    ''' <summary>The price with the prices of the ticket's linked tickets, with and without tax.</summary>
    Public Function FindPriceWithDateWithLinkTicket(ByVal Ticket As GTicket, ByVal Usage As Short, ByVal CurrencyCode As GBString, ByVal [Date] As GBDate, ByRef Price As GBDouble, ByRef PriceHT As GBDouble) As Boolean
        Dim info As New GTicketInfo() With {.Ticket = Ticket, .PriceGroup = Me}
        Dim withLinks As Double, alone As Double
        If Not info.GetPriceWithLinkTickets([Date].Value, Usage, withLinks, alone) Then Return False
        If Price Is Nothing Then Price = New GBDouble()
        If PriceHT Is Nothing Then PriceHT = New GBDouble()
        Price.Value = withLinks
        Dim rate As New GBDouble()
        If Not GDI.FindTaxRate(Ticket.Tax_CompanyCode, Ticket.TaxCode, [Date], rate) Then Return False
        PriceHT.Value = GDI.MainCurrency.RoundCurrencyPrecision(withLinks / (1 + rate.Value / 100))
        Return True
    End Function

    Public Shared Function FindByExternalRef(ByVal ExternalRef As GBString) As GGenericCollection(Of GPriceGroup)
        Return GGData.FindByExternalRef(Of GPriceGroup)("PriceGroup", ExternalRef)
    End Function

    Public Shared Function MakeItemListWithoutCode(ByVal Company As GCompany, ByVal DisplaySuffix As Boolean) As GItemList
        Return GGData.MakeItemList(True, DisplaySuffix, "SELECT Code, CompanyCode, Label FROM PriceGroup WHERE CompanyCode" & Company.ConfigCodeToSQLEgal(True), "Code", "CompanyCode", "Label")
    End Function
End Class

''' <summary>A price (table Price): a ticket's price in a price group, for a period type and a currency.</summary>
Public Class GPrice
    Public Property PriceGroup_CompanyCode As New GBString
    Public Property PriceGroup_Code As New GBString
    Public Property Ticket_CompanyCode As New GBString
    Public Property Ticket_Code As New GBString
    Public Property Ticket_MinUnit As Short
    Public Property Calendar_CompanyCode As New GBString
    Public Property Calendar_Code As New GBString
    Public Property Calendar_Type As ECalendarType
    Public Property PeriodType_Code As New GBString
    Public Property Currency_CompanyCode As New GBString
    Public Property Currency_Code As New GBString
    ''' <summary>The price of the ticket's MinUnit units.</summary>
    Public Property Price As New GBDouble
    ''' <summary>The price of each unit above MinUnit.</summary>
    Public Property MoreUnitPrice As New GBDouble
    Public Property UpdateDate As New GBDate

    Friend Shared ReadOnly Key() As String = {"PriceGroup_CompanyCode", "PriceGroup_Code", "Ticket_CompanyCode", "Ticket_Code", "Ticket_MinUnit", "Calendar_CompanyCode", "Calendar_Code", "Calendar_Type", "PeriodType_Code", "Currency_CompanyCode", "Currency_Code"}

    ''' <summary>Saves the price and its price per more unit.</summary>
    Public Function Update(ByRef GCommit As Boolean) As Boolean
        UpdateDate.Value = Now
        Return GMData.Execute(GCommit, "GPrice", "Update", GMData.UpdateQuery("Price", Me, Key))
    End Function
End Class

''' <summary>A group (table TGroup) of a type (GroupType_Code: GetGroupTypeCode); tickets join it through GroupTicket.</summary>
Public Class GGroup
    Public Property CompanyCode As New GBString
    Public Property GroupType_Code As New GBString
    Public Property Code As New GBString
    Public Property Label As New GBString
    Public Property ExternalRef As New GBString

    Public Function AddNew(ByVal GCommit As Boolean) As Boolean
        If Not GMData.Mandatory(Me, "Code", "CompanyCode", "Label", "GroupType_Code") Then Return False
        Return GMData.Execute(GCommit, "GGroup", "AddNew", GMData.InsertRecord("TGroup", Me))
    End Function
    Public Function Update(ByVal GCommit As Boolean) As Boolean
        If Not GMData.Mandatory(Me, "Code", "CompanyCode", "Label", "GroupType_Code") Then Return False
        Return GMData.Execute(GCommit, "GGroup", "Update", GMData.UpdateQuery("TGroup", Me, "CompanyCode", "GroupType_Code", "Code"))
    End Function

    ''' <summary>True when the ticket belongs to the group.</summary>
    Public Function FindLinkTicket(ByRef Ticket As GTicket) As Boolean
        Dim t As DataTable = GMData.Query("SELECT COUNT(*) FROM GroupTicket" & GMData.Where("Group_CompanyCode", CompanyCode, "Group_Type", GroupType_Code, "Group_Code", Code, "Ticket_CompanyCode", Ticket.CompanyCode, "Ticket_Code", Ticket.Code, "Ticket_MinUnit", Ticket.MinUnit), "GGroup", "FindLinkTicket")
        Return t IsNot Nothing AndAlso CInt(t.Rows(0)(0)) > 0
    End Function

    Public Shared Function FindByExternalRef(ByVal ExternalRef As GBString) As GGenericCollection(Of GGroup)
        Return GGData.FindByExternalRef(Of GGroup)("TGroup", ExternalRef)
    End Function

    Public Shared Function MakeItemListWithoutCode(ByVal Company As GCompany, ByVal GroupType As EGroupTypeCode, ByVal DisplaySuffix As Boolean) As GItemList
        Return GGData.MakeItemList(True, DisplaySuffix, "SELECT Code, CompanyCode, Label FROM TGroup WHERE CompanyCode" & Company.ConfigCodeToSQLEgal(True) & " AND GroupType_Code" & GDI.GetGroupTypeCode(GroupType).VBtoSQLEgal(), "Code", "CompanyCode", "Label")
    End Function
End Class

''' <summary>A validity unit (table Unit): how many reference units (RefUnit: days, hours, ...) one unit is worth.</summary>
Public Class GUnit
    Public Property CompanyCode As New GBString
    Public Property Code As New GBString
    Public Property Label As New GBString
    Public Property RefUnit As ERefUnit
    Public Property NumberOfRefUnit As New GBDouble

    Public Shared Function MakeItemListWithoutCode(ByVal Company As GCompany, ByVal DisplaySuffix As Boolean) As GItemList
        Return GGData.MakeItemList(True, DisplaySuffix, "SELECT Code, CompanyCode, Label FROM Unit WHERE CompanyCode" & Company.ConfigCodeToSQLEgal(True), "Code", "CompanyCode", "Label")
    End Function
End Class

''' <summary>The label of a unit's usage (table Validity): "1 jour", "2 jours", ...</summary>
Public Class GValidity
    Public Property Unit_CompanyCode As New GBString
    Public Property Unit_Code As New GBString
    Public Property Usage As Short
    Public Property Label As New GBString
End Class

Public Class GCustomerType
    Public Property CompanyCode As New GBString
    Public Property Code As New GBString
    Public Property Label As New GBString
    Public Property ExternalRef As New GBString

    Public Function Find(ByVal CompanyCode As GBString, ByVal Code As GBString) As Boolean
        Return GDI.FindCustomerType(CompanyCode, Code, Me)
    End Function

    Public Shared Function MakeItemListWithoutCode(ByVal Company As GCompany, ByVal DisplaySuffix As Boolean) As GItemList
        Return GGData.MakeItemList(True, DisplaySuffix, "SELECT Code, CompanyCode, Label FROM CustomerType WHERE CompanyCode" & Company.ConfigCodeToSQLEgal(True), "Code", "CompanyCode", "Label")
    End Function
End Class

Public Class GProductType
    Public Property CompanyCode As New GBString
    Public Property Code As New GBString
    Public Property Label As New GBString

    Public Shared Function MakeItemListWithoutCode(ByVal Company As GCompany, ByVal DisplaySuffix As Boolean) As GItemList
        Return GGData.MakeItemList(True, DisplaySuffix, "SELECT Code, CompanyCode, Label FROM ProductType WHERE CompanyCode" & Company.ConfigCodeToSQLEgal(True), "Code", "CompanyCode", "Label")
    End Function
End Class

''' <summary>A tax (table Tax) whose rates by date are in TaxPeriod (Rate in percent from StartDate).</summary>
Public Class GTax
    Public Property CompanyCode As New GBString
    Public Property Code As New GBString
    Public Property Label As New GBString

    Public Shared Function MakeItemList(ByVal Company As GCompany, ByVal DisplaySuffix As Boolean) As GItemList
        Return GGData.MakeItemList(True, DisplaySuffix, "SELECT Code, CompanyCode, Label FROM Tax WHERE CompanyCode" & Company.ConfigCodeToSQLEgal(True), "Code", "CompanyCode", "Label")
    End Function
End Class

''' <summary>A support (table Support): the medium a ticket is printed or coded on, and the ticket it stands for.</summary>
Public Class GSupport
    Public Property CompanyCode As New GBString
    Public Property Code As New GBString
    Public Property Label As New GBString
    Public Property ExternalRef As New GBString
    Public Property Ticket_CompanyCode As New GBString
    Public Property Ticket_Code As New GBString
    Public Property Ticket_MinUnit As New GBInteger

    Public Shared Function FindByExternalRef(ByVal ExternalRef As GBString) As GGenericCollection(Of GSupport)
        Return GGData.FindByExternalRef(Of GSupport)("Support", ExternalRef)
    End Function
End Class

Public Class GCollectionGTicket
    Inherits GGenericCollection(Of GTicket)
End Class
Public Class GCollectionGPriceGroup
    Inherits GGenericCollection(Of GPriceGroup)
End Class
