Option Strict Off
Option Explicit On

Imports System.Globalization
Imports GBasic

''' <summary>A list of values (table InfoList), whose entries are in InfoListItem.</summary>
Public Class GInfoList
    Public Property CompanyCode As New GBString
    Public Property Code As New GBString
    Public Property Label As New GBString
End Class

''' <summary>An entry of a list of values (table InfoListItem).</summary>
Public Class GInfoListItem
    Public Property CompanyCode As New GBString
    Public Property InfoList_Code As New GBString
    Public Property Code As New GBString
    Public Property Label As New GBString
    Public Property ExternalRef As New GBString
    Public Property DisplayOrder As Integer
End Class

''' <summary>
''' A more-info field (table MoreInfo): an extra value asked at a sale, of the type MIType; a
''' list's values come from the list InfoListCode.
''' </summary>
Public Class GMoreInfo
    Public Property CompanyCode As New GBString
    Public Property Code As New GBString
    Public Property Label As New GBString
    Public Property MIType As EMoreInfoType
    Public Property InfoList_CompanyCode As New GBString
    Public Property InfoListCode As New GBString
    Public Property ExternalRef As New GBString

    Public Shared Function FindByExternalRef(ByVal ExternalRef As GBString) As GGenericCollection(Of GMoreInfo)
        Return GGData.FindByExternalRef(Of GMoreInfo)("MoreInfo", ExternalRef)
    End Function

    ''' <summary>A stored date (yyyy-MM-dd) or date and time (yyyy-MM-ddTHH:mm:ss).</summary>
    Public Shared Function GetValue(ByVal Info As String, ByVal InfoType As EMoreInfoType, ByRef Value As Date) As Boolean
        Dim format As String = If(InfoType = EMoreInfoType.DateTime, "yyyy-MM-dd\THH:mm:ss", "yyyy-MM-dd")
        Return Date.TryParseExact(If(Info, "").Trim(), format, CultureInfo.InvariantCulture, DateTimeStyles.None, Value)
    End Function
    Public Shared Function GetValue(ByVal Info As String, ByRef Value As Integer) As Boolean
        Return Integer.TryParse(If(Info, "").Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, Value)
    End Function
    Public Shared Function GetValue(ByVal Info As String, ByRef Value As Long) As Boolean
        Return Long.TryParse(If(Info, "").Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, Value)
    End Function
    Public Shared Function GetValue(ByVal Info As String, ByRef Value As ULong) As Boolean
        Return ULong.TryParse(If(Info, "").Trim(), NumberStyles.None, CultureInfo.InvariantCulture, Value)
    End Function
    ''' <summary>A stored flag: 1/0 or True/False.</summary>
    Public Shared Function GetValue(ByVal Info As String, ByRef Value As Boolean) As Boolean
        Select Case If(Info, "").Trim().ToLowerInvariant()
            Case "1", "true" : Value = True
            Case "0", "false" : Value = False
            Case Else : Return False
        End Select
        Return True
    End Function
End Class

''' <summary>A payment type (table PaymentType): cash, card, cheque, ... in its default currency.</summary>
Public Class GPaymentType
    Public Property CompanyCode As New GBString
    Public Property Code As New GBString
    Public Property Label As New GBString
    Public Property DisplayOrder As Integer
    Public Property DefaultCurrency As New GBString
    Public Property PrincipalCurrency As New GBBoolean

    Public Shared Function MakeItemListWithoutCode(ByVal Company As GCompany, ByVal DisplaySuffix As Boolean) As GItemList
        Return GGData.MakeItemList(True, DisplaySuffix, "SELECT Code, CompanyCode, Label FROM PaymentType WHERE CompanyCode" & Company.ConfigCodeToSQLEgal(True), "Code", "CompanyCode", "Label")
    End Function
End Class

''' <summary>A bank account (table Account): its number (IBAN) and its bank's BIC.</summary>
Public Class GAccount
    Public Property CompanyCode As New GBString
    Public Property Code As New GBString
    Public Property Label As New GBString
    Public Property Num As New GBString
    Public Property BankBIC As New GBString
End Class
