' Translates local sale and catalogue records into the identifiers, currency codes, attributes and
' images that the sales, inventory and contact service contracts expect. Product, price group,
' customer type and more-info lookups go through shared private helpers, which throw an exception
' when the local data has no match instead of returning Nothing. Per-sale attributes are built
' from sale more-info entries and marked variable. Fixed attributes are read from ticket attribute
' records and typed through a lookup of their attribute type. The module keeps two caches for its
' whole lifetime: one holds attribute types by id, and the other holds the single system string
' attribute type.
Imports System.IO
Imports System.Drawing
Imports GBasic
Imports GData
Imports GSale
Imports GACDTA
Imports Torvozo.CashDeskServices

Friend Module MapperModule

#Region "Constants"
    ''' <summary>
    ''' Holds attribute types by id for GetAttributeType and is filled on first request. A lookup
    ''' that failed is stored as Nothing, so that id is never asked of the inventory service again
    ''' while the module lives.
    ''' </summary>
    Private _attributeType As New Dictionary(Of String, InventoryService.AttributeType)
#End Region

#Region "Fields"
    ' Caches the attribute type for "system" custom attributes.
    Private systemAttributeType As InventoryService.AttributeType = Nothing
#End Region

#Region "Functions"

    Public Function GetProductObjectType(ByVal productOperation As ProductOperationView) As GAccessControlDTA.ProductObjectTypeEnum
        ' Resolves the ticket first, so a missing ticket raises an exception before the object
        ' type is asked for.
        Return GACDTA.GDataProxy.GetProductObjectType(GetProduct(productOperation))
    End Function

    Public Function GetProductObjectType(ByVal saleOperation As GSale.GSOperation) As GAccessControlDTA.ProductObjectTypeEnum
        Return GACDTA.GDataProxy.GetProductObjectType(GetProduct(saleOperation))
    End Function

    Public Function GetProductId(ByVal saleOperation As GSale.GSOperation) As String
        ' Takes the product id from the resolved ticket's external reference, not from the
        ' operation's own codes.
        Return GACDTA.GAccessControlDTA.GetIdFromExternalRef(GetProduct(saleOperation).ExternalRef.Value)
    End Function

    Public Function GetCatalogId(ByVal saleOperation As GSale.GSOperation) As String
        ' Reads the contractor catalogue id from the same ticket external reference that
        ' GetProductId decodes.
        Return GACDTA.GAccessControlDTA.GetContractorCatalogueIdFromExternalRef(GetProduct(saleOperation).ExternalRef.Value)
    End Function

    Public Function GetProductId(ByVal productOperation As ProductOperationView) As String
        Return GACDTA.GAccessControlDTA.GetIdFromExternalRef(GetProduct(productOperation).ExternalRef.Value)
    End Function

    Public Function GetParentProductId(ByVal productOperation As ProductOperationView) As String
        ' Rebuilds the parent ticket id from the company code, code and validity unit that are
        ' extracted from the product id, then formats them back into one id.
        Dim ParentTicketID As String = GBasic.GGBasic.FormatId(GBasic.GGBasic.GetParentCompanyCodeFromId(productOperation.ProductId),
                                                               GBasic.GGBasic.GetParentCodeFromId(productOperation.ProductId),
                                                               GBasic.GGBasic.GetParentValidityUnitFromId(productOperation.ProductId))
        ' Looks up the parent ticket in the same price category as the child, and throws if that
        ' category has no parent ticket.
        Return GACDTA.GAccessControlDTA.GetIdFromExternalRef(GetProduct(productOperation.PriceCategoryId, ParentTicketID).ExternalRef.Value)
    End Function

    Public Function IsDepotAllowed(ByVal productOperation As ProductOperationView) As Boolean
        ' Reads the ticket's deposit flag directly; an unknown ticket throws in GetProduct rather
        ' than yielding False.
        Return GetProduct(productOperation).DepositAllowed.Value
    End Function

    Public Function IsDepotAllowed(ByVal saleOperation As GSale.GSOperation) As Boolean
        Return GetProduct(saleOperation).DepositAllowed.Value
    End Function

    Public Function GetConsumerCategoryId(ByVal productOperation As ProductOperationView) As String
        ' Follows ticket, then customer type, then external reference; either lookup throws when
        ' its record is missing.
        Return GACDTA.GAccessControlDTA.GetIdFromExternalRef(GetCustomerType(GetProduct(productOperation)).ExternalRef.Value)
    End Function

    Public Function GetConsumerCategoryId(ByVal saleOperation As GSale.GSOperation) As String
        Return GACDTA.GAccessControlDTA.GetIdFromExternalRef(GetCustomerType(GetProduct(saleOperation)).ExternalRef.Value)
    End Function

    Public Function GetPriceCategoryId(ByVal saleOperation As GSale.GSOperation) As String
        ' For sale operations the price group can be Nothing when it is not linked to the ticket,
        ' and that case is returned here as a Nothing id.
        Dim pg As GData.GPriceGroup = GetPriceGroup(saleOperation)
        Return If(pg Is Nothing, Nothing, GACDTA.GAccessControlDTA.GetIdFromExternalRef(pg.ExternalRef.Value))
    End Function

    Public Function GetPriceCategoryId(ByVal productOperation As ProductOperationView) As String
        ' The product-operation path throws when the price group is unknown, so pg is not Nothing
        ' in practice; the check mirrors the sale-operation overload.
        Dim pg As GData.GPriceGroup = GetPriceGroup(productOperation)
        Return If(pg Is Nothing, Nothing, GACDTA.GAccessControlDTA.GetIdFromExternalRef(pg.ExternalRef.Value))
    End Function

    Public Function GetMainCurrencyCode() As SalesService.CurrencyCodeEnum
        If GGlobal.MyGData.MainCurrency Is Nothing Then
            Throw New Exception("MainCurrency is nothing")
        End If
        ' Parses the ISO code by name into the inventory currency enum; Enum.Parse throws when the
        ' code is not one of the enum's names.
        Return [Enum].Parse(GetType(InventoryService.CurrencyCodeEnum), GGlobal.MyGData.MainCurrency.CodeIso.Value)
    End Function

    Public Function GetCurrencyCode(ByVal productOperation As ProductOperationView) As InventoryService.CurrencyCodeEnum
        If productOperation Is Nothing Then
            Throw New Exception("ProductOperation is nothing")
        End If
        ' Resolves the currency from the operation's own currency id, not from the main currency
        ' used by GetMainCurrencyCode.
        Dim currency As GData.GCurrency = GData.GDataProxy.GetCurrency(productOperation.CurrencyId)
        If currency Is Nothing Then
            Throw New Exception("Currency is nothing")
        End If
        Return [Enum].Parse(GetType(InventoryService.CurrencyCodeEnum), currency.CodeIso.Value)
    End Function

    Public Function GetProduct(ByVal saleOperation As GSale.GSOperation) As GData.GTicket
        If saleOperation Is Nothing Then
            Throw New Exception("SaleOperation is nothing")
        End If

        ' The ticket id is the formatted triple of ticket company code, ticket code and minimum
        ' unit, and the price category id pairs the operation's company code with its price group
        ' code.
        Dim TicketId As String = GBasic.GGBasic.FormatId(saleOperation.TicketCompanyCode, saleOperation.TicketCode, saleOperation.TicketMinUnit)
        Return GetProduct(GGBasic.FormatId(saleOperation.CompanyCode, saleOperation.PriceGroupCode), TicketId)
    End Function


    Public Function GetContactImage(ByVal path As String) As GACDTA.ContactService.Image
        ' A missing photo file gives Nothing instead of an exception, so callers can send a
        ' contact without an image.
        If Not File.Exists(path) Then
            Return Nothing
        End If

        Dim contactImage As New GACDTA.ContactService.Image()
        contactImage.ImageType = GACDTA.ContactService.ImageTypeEnum._JPG
        ' GetImageData fills the data, length and size through ByRef, and on any read or decode
        ' failure it sets Data to Nothing and Length to 0.
        GetImageData(path, contactImage.Data, contactImage.Length, contactImage.Width, contactImage.Height)

        ' Rejects an image whose data is missing or empty, which is how a failure inside
        ' GetImageData reaches the caller.
        If contactImage.Data Is Nothing Or contactImage.Length = 0 Then
            Return Nothing
        End If

        Return contactImage
    End Function

    Public Function GetAttributeTypeId(ByVal smi As GSale.GSSaleMoreInfo) As String
        Dim mi As GData.GMoreInfo = GetMoreInfo(smi)
        Dim attIDFromExternalRef As String = ""
        ' Only the attribute type id output of the external-reference decoder is wanted here; the
        ' other outputs are passed as Nothing.
        GACDTA.GAccessControlDTA.DecodeMoreInfoExternalRef(mi.ExternalRef, Nothing, attIDFromExternalRef, Nothing)
        Return attIDFromExternalRef
    End Function

    Public Function GetAttributeKey(ByVal smi As GSale.GSSaleMoreInfo) As String
        Dim mi As GData.GMoreInfo = GetMoreInfo(smi)
        Dim key = ""
        ' A key is decoded only for entries flagged to be stored, or for photos; any other entry
        ' keeps the empty string as its key.
        If ((mi IsNot Nothing) AndAlso (smi.Store.Value Or mi.MIType = GData.GDeclaration.EMoreInfoType.Photo)) Then
            GACDTA.GAccessControlDTA.DecodeMoreInfoExternalRef(mi.ExternalRef, Nothing, Nothing, key)
        End If

        Return key
    End Function

    Public Function GetAttributeValue(ByVal smi As GSale.GSSaleMoreInfo) As SalesService.AttributeValue
        Dim mi As GData.GMoreInfo = GetMoreInfo(smi)
        If mi Is Nothing Then
            Return Nothing
        End If

        ' Each typed case returns only when the text parses; a failed parse, or an info list item
        ' that is not found, falls through to the final Return Nothing, and GetAttribute then
        ' drops the entry.
        Select Case mi.MIType
            Case GData.GDeclaration.EMoreInfoType.String

                Return New SalesService.StringAttributeValue(smi.Info.Value)

            Case GData.GDeclaration.EMoreInfoType.List

                Dim item As New GData.GInfoListItem()
                ' For list types the sale stores the list item code, and the service receives that
                ' item's external reference as a string.
                If GGlobal.MyGData.FindInfoListItem(mi.InfoList_CompanyCode, mi.InfoListCode, smi.Info, item) Then
                    Return New SalesService.StringAttributeValue(item.ExternalRef.Value)
                End If

            Case GData.GDeclaration.EMoreInfoType.Date

                Dim value As Date
                If GData.GMoreInfo.GetValue(smi.Info.Value, GData.GDeclaration.EMoreInfoType.Date, value) Then
                    Return New SalesService.DateAttributeValue(value)
                End If

            Case GData.GDeclaration.EMoreInfoType.DateTime

                Dim value As Date
                If GData.GMoreInfo.GetValue(smi.Info.Value, GData.GDeclaration.EMoreInfoType.DateTime, value) Then
                    Return New SalesService.DateTimeAttributeValue(value)
                End If

            Case GData.GDeclaration.EMoreInfoType.Numeric

                Dim value As Integer
                ' The Numeric, Long and UnsignedLong cases choose their GetValue overload from the
                ' declared type of value, so the target type decides how the text is parsed.
                If GData.GMoreInfo.GetValue(smi.Info.Value, value) Then
                    Return New SalesService.IntAttributeValue(value)
                End If

            Case GData.GDeclaration.EMoreInfoType.Long

                Dim value As Long
                If GData.GMoreInfo.GetValue(smi.Info.Value, value) Then
                    Return New SalesService.LongAttributeValue(value)
                End If

            Case GData.GDeclaration.EMoreInfoType.UnsignedLong

                Dim value As ULong
                If GData.GMoreInfo.GetValue(smi.Info.Value, value) Then
                    Return New SalesService.UnsignedLongAttributeValue(value)
                End If

            Case GData.GDeclaration.EMoreInfoType.Boolean

                Dim value As Boolean
                If GData.GMoreInfo.GetValue(smi.Info.Value, value) Then
                    Return New SalesService.BooleanAttributeValue(value)
                End If

            Case GData.GDeclaration.EMoreInfoType.Photo

                ' The photo file is expected under the local path in TempPhoto, named by the info
                ' text; for example, info 123 maps to TempPhoto\123.jpg, and a missing file yields
                ' Nothing.
                Return GetImageAttributeValue(Path.Combine(GGlobal.MyGBasic.GLocalPath, "TempPhoto") + "\" + smi.Info.Value + ".jpg")

        End Select

        Return Nothing
    End Function

    ''' <summary>
    ''' Nothing is returned both for a Nothing input and when no entry produced a value, never an
    ''' empty array.
    ''' </summary>
    Public Function GetAttributes(ByVal smiList As List(Of GSale.GSSaleMoreInfo)) As SalesService.Attribute()
        If smiList Is Nothing Then
            Return Nothing
        End If

        Dim attributes As New List(Of SalesService.Attribute)()
        ' Entries whose value cannot be built are skipped, so the output can be shorter than the
        ' input while keeping input order.
        For Each smi As GSale.GSSaleMoreInfo In smiList
            Dim attribute As SalesService.Attribute = GetAttribute(smi)
            If attribute IsNot Nothing Then
                attributes.Add(attribute)
            End If
        Next

        If attributes.Count = 0 Then
            Return Nothing
        End If

        Return attributes.ToArray()
    End Function

    Public Function GetFixedAttributes(ByVal CatalogId As String, ByVal ProductId As String, ByVal ConsumerId As String, ByVal PriceCatId As String) As SalesService.Attribute()
        ' Keyed by attribute key, so a later record with the same key replaces an earlier one; for
        ' example, two records with key A produce one attribute holding the second value.
        Dim attributes As New Dictionary(Of String, SalesService.Attribute)()
        Dim FixedAttributesList As List(Of GACDTA.GTicketAttributes) = GACDTA.GTicketAttributes.GetAllAttributes(CatalogId, ProductId, ConsumerId, PriceCatId)
        For Each ma As GACDTA.GTicketAttributes In FixedAttributesList
            Dim attribute As New SalesService.Attribute()
            attribute.AttributeTypeId = ma.AttributeTypeId.Value
            attribute.IsVariable = False
            attribute.Key = ma.Key.Value
            ' The attribute type is cached per id; when it resolves to Nothing or to an unhandled
            ' type, the value is Nothing and the record is skipped.
            attribute.Value = GetAttributeValue(ma.StrValue.Value, GetAttributeType(ma.AttributeTypeId.Value))
            If attribute.Value IsNot Nothing Then
                attributes(ma.Key.Value) = attribute
            End If
        Next
        If attributes.Count = 0 Then
            Return Nothing
        End If

        ' Copies the dictionary values into an array sized to the count; the order follows the
        ' dictionary's enumeration, not the order of the records.
        Dim result(attributes.Count - 1) As SalesService.Attribute
        attributes.Values.CopyTo(result, 0)

        Return result
    End Function

    ''' <summary>
    ''' Converts the stored text with the VB conversion functions, so text that does not convert,
    ''' such as "abc" for an int type, throws out of GetFixedAttributes. Enum types are sent as
    ''' plain strings.
    ''' </summary>
    Private Function GetAttributeValue(ByVal strval As String, ByVal type As InventoryService.AttributeType) As SalesService.AttributeValue
        ' TypeOf on a Nothing type is False for every branch, so an unresolved type reaches the
        ' final Return Nothing.
        If TypeOf (type) Is InventoryService.BooleanAttributeType Then
            Return New SalesService.BooleanAttributeValue With {.Value = CBool(strval)}
        End If
        If TypeOf (type) Is InventoryService.DateAttributeType Then
            Return New SalesService.DateAttributeValue With {.Value = CDate(strval)}
        End If
        If TypeOf (type) Is InventoryService.DateTimeAttributeType Then
            Return New SalesService.DateTimeAttributeValue With {.Value = CDate(strval)}
        End If
        If TypeOf (type) Is InventoryService.IntAttributeType Then
            Return New SalesService.IntAttributeValue With {.Value = CInt(strval)}
        End If
        If TypeOf (type) Is InventoryService.StringAttributeType Then
            Return New SalesService.StringAttributeValue With {.Value = strval}
        End If
        If TypeOf (type) Is InventoryService.EnumAttributeType Then
            Return New SalesService.StringAttributeValue With {.Value = strval}
        End If
        If TypeOf (type) Is InventoryService.UnsignedLongAttributeType Then
            Return New SalesService.UnsignedLongAttributeValue With {.Value = CULng(strval)}
        End If
        If TypeOf (type) Is InventoryService.LongAttributeType Then
            Return New SalesService.LongAttributeValue With {.Value = CLng(strval)}
        End If
        If TypeOf (type) Is InventoryService.DecimalAttributeType Then
            Return New SalesService.DecimalAttributeValue With {.Value = CDec(strval)}
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Maps each inventory attribute value subclass onto the matching sales subclass, copying only
    ''' its Value; any other subclass, or Nothing, gives Nothing.
    ''' </summary>
    Private Function GetAttributeValue(ByVal InvAtt As InventoryService.AttributeValue) As SalesService.AttributeValue
        If TypeOf (InvAtt) Is InventoryService.BooleanAttributeValue Then
            Dim BoolAttr As InventoryService.BooleanAttributeValue = InvAtt
            Return New SalesService.BooleanAttributeValue With {.Value = BoolAttr.Value}
        End If
        If TypeOf (InvAtt) Is InventoryService.DateAttributeValue Then
            Dim DateAttr As InventoryService.DateAttributeValue = InvAtt
            Return New SalesService.DateAttributeValue With {.Value = DateAttr.Value}
        End If
        If TypeOf (InvAtt) Is InventoryService.DateTimeAttributeValue Then
            Dim DateTimeAttr As InventoryService.DateTimeAttributeValue = InvAtt
            Return New SalesService.DateTimeAttributeValue With {.Value = DateTimeAttr.Value}
        End If
        If TypeOf (InvAtt) Is InventoryService.IntAttributeValue Then
            Dim IntAttr As InventoryService.IntAttributeValue = InvAtt
            Return New SalesService.IntAttributeValue With {.Value = IntAttr.Value}
        End If
        If TypeOf (InvAtt) Is InventoryService.StringAttributeValue Then
            Dim StringAttr As InventoryService.StringAttributeValue = InvAtt
            Return New SalesService.StringAttributeValue With {.Value = StringAttr.Value}
        End If
        If TypeOf (InvAtt) Is InventoryService.UnsignedLongAttributeValue Then
            Dim UnsignedLongAttr As InventoryService.UnsignedLongAttributeValue = InvAtt
            Return New SalesService.UnsignedLongAttributeValue With {.Value = UnsignedLongAttr.Value}
        End If
        If TypeOf (InvAtt) Is InventoryService.LongAttributeValue Then
            Dim LongAttr As InventoryService.LongAttributeValue = InvAtt
            Return New SalesService.LongAttributeValue With {.Value = LongAttr.Value}
        End If
        If TypeOf (InvAtt) Is InventoryService.DecimalAttributeValue Then
            Dim DecimalAttr As InventoryService.DecimalAttributeValue = InvAtt
            Return New SalesService.DecimalAttributeValue With {.Value = DecimalAttr.Value}
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Copies the language code and text pairs in order; a Nothing array stays Nothing, and an
    ''' empty one gives an empty array.
    ''' </summary>
    Private Function tranferLocalisedText(ByVal invName As InventoryService.LocalizedText()) As SalesService.LocalizedText()
        If invName Is Nothing Then
            Return Nothing
        End If
        Dim newList As New List(Of SalesService.LocalizedText)
        For Each item As InventoryService.LocalizedText In invName
            Dim tmpsaleserviceLocalizedText As New SalesService.LocalizedText
            tmpsaleserviceLocalizedText.LanguageCode = item.LanguageCode
            tmpsaleserviceLocalizedText.Text = item.Text
            newList.Add(tmpsaleserviceLocalizedText)
        Next

        Return newList.ToArray()

    End Function


    ''' <summary>
    ''' Converts an inventory attribute into a sales attribute field by field, and the name and
    ''' value go through the converters above. The value becomes Nothing when its subclass is not
    ''' mapped.
    ''' </summary>
    Friend Function transferAttribute(ByVal invatt As InventoryService.Attribute) As SalesService.Attribute
        If invatt Is Nothing Then
            Return Nothing
        End If
        Dim tmpsaleattribute As New SalesService.Attribute
        tmpsaleattribute.AttributeTypeId = invatt.AttributeTypeId
        tmpsaleattribute.IsVariable = invatt.IsVariable
        tmpsaleattribute.Key = invatt.Key
        tmpsaleattribute.MetaInfo = invatt.MetaInfo
        tmpsaleattribute.Name = tranferLocalisedText(invatt.Name)
        tmpsaleattribute.Value = GetAttributeValue(invatt.Value)

        Return tmpsaleattribute
    End Function
#End Region

#Region "Private Functions"

    Private Function GetAttributeType(ByVal attributeTypeId As String) As InventoryService.AttributeType

        ' Asks the service only on the first request for an id and then serves the stored result,
        ' which includes a Nothing from a failed request.
        If Not _attributeType.ContainsKey(attributeTypeId) Then
            Dim result As InventoryService.AttributeType = GetAttributeTypeForProxy(attributeTypeId)
            _attributeType.Add(attributeTypeId, result)
        End If

        Return _attributeType(attributeTypeId)
    End Function

    ''' <summary>
    ''' Performs the service request for GetAttributeType and logs the request and the response,
    ''' passing the start time along with the response.
    ''' </summary>
    Private Function GetAttributeTypeForProxy(ByVal attributeTypeId As String) As InventoryService.AttributeType
        ' GDTA_PROXY
        ' Request Attribute Types
        GGlobal.logFile.LogChapter("GetAttributeType Request")
        Dim invGetAttributeTypeRequest As InventoryService.GetAttributeTypeRequest
        invGetAttributeTypeRequest = New InventoryService.GetAttributeTypeRequest
        invGetAttributeTypeRequest.AttributeTypeId = attributeTypeId
        GGlobal.logFile.Log(GBasicCS.TraceLevel.VERBOSE, invGetAttributeTypeRequest)

        ' GDTA_PROXY
        ' Wait Response
        GGlobal.logFile.LogChapter("GetAttibuteType Response")
        Try
            Dim gDB As Date = Now()
            Dim invGetAttributeTypeResponse As InventoryService.GetAttributeTypeResponse = GAccessControlDTA.GetInventoryService.GetAttributeType(invGetAttributeTypeRequest)
            GGlobal.logFile.Log(GBasicCS.TraceLevel.VERBOSE, invGetAttributeTypeResponse, gDB)
            ' Any exception from the service call is swallowed, and the function falls through to
            ' return Nothing.
            Return invGetAttributeTypeResponse.AttributeType
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' The catalogue id is used only by the first successful search; later calls return the stored
    ''' type whatever catalogue they pass.
    ''' </summary>
    Friend Function GetSystemStringAttributeType(ByVal CatalogId As String) As InventoryService.AttributeType
        If systemAttributeType Is Nothing Then
            ' GDTA_PROXY
            ' Request Attribute Types
            GGlobal.logFile.LogChapter("GetAttributeTypes Request")
            Dim invGetAttributeTypesRequest As InventoryService.GetAttributeTypesRequest
            invGetAttributeTypesRequest = New InventoryService.GetAttributeTypesRequest
            invGetAttributeTypesRequest.CatalogId = CatalogId

            ' GDTA_PROXY
            ' Wait Response
            GGlobal.logFile.LogChapter("GetAttibuteTypes Response")
            Try
                Dim gDB As Date = Now()
                Dim invGetAttributeTypesResponse As InventoryService.GetAttributeTypesResponse
                invGetAttributeTypesResponse = GAccessControlDTA.GetInventoryService.GetAttributeTypes(invGetAttributeTypesRequest)
                GGlobal.logFile.Log(GBasicCS.TraceLevel.VERBOSE, invGetAttributeTypesResponse, gDB)
                If (invGetAttributeTypesResponse IsNot Nothing) AndAlso (invGetAttributeTypesResponse.AttributeTypes IsNot Nothing) Then
                    For Each attType As InventoryService.AttributeType In invGetAttributeTypesResponse.AttributeTypes
                        ' The first attribute type whose tag equals DTA_String_Attribute_Type is
                        ' kept, and the loop stops there.
                        If (Not String.IsNullOrEmpty(attType.Tag)) AndAlso attType.Tag = "DTA_String_Attribute_Type" Then
                            systemAttributeType = attType
                            Exit For
                        End If
                    Next
                End If
            Catch ex As Exception
                ' A failed request returns Nothing and leaves the cache empty, so the next call
                ' tries again.
                Return Nothing
            End Try
        End If
        Return systemAttributeType
    End Function


    Private Function GetPriceGroup(ByVal saleOperation As GSale.GSOperation) As GData.GPriceGroup

        ' Get price group.
        Dim result As GData.GPriceGroup = GetPriceGroup(GGBasic.FormatId(saleOperation.TicketCompanyCode, saleOperation.PriceGroupCode))

        ' Validation operations take the price group as it is; for other operations the group must
        ' be linked to the operation's ticket code and minimum unit, otherwise Nothing is
        ' returned.
        If (saleOperation.OperationType = GSale.GDeclaration.EOperation.Validation) Or
            (saleOperation.OperationType = GSale.GDeclaration.EOperation.ValidationWithBarcode) Then

            Return result

        ElseIf result.IsLinkTicketGroup(saleOperation.TicketCode, saleOperation.TicketMinUnit) Then

            Return result

        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Uses the price category id on the operation directly; unlike the sale-operation overload,
    ''' this path does not check a ticket link.
    ''' </summary>
    Private Function GetPriceGroup(ByVal productOperation As ProductOperationView) As GData.GPriceGroup
        Return GetPriceGroup(productOperation.PriceCategoryId)
    End Function

    Private Function GetPriceGroup(ByVal PriceCategoryId As String) As GData.GPriceGroup
        ' The shared lookup throws when the price group is missing, so callers never receive
        ' Nothing from this overload.
        Dim pg As GData.GPriceGroup = GData.GDataProxy.GetPriceGroup(PriceCategoryId)
        If pg Is Nothing Then
            Throw New Exception("PriceGroup is nothing")
        End If
        Return pg
    End Function

    Friend Function GetCustomerType(ByVal product As GData.GTicket) As GData.GCustomerType
        ' Builds the customer type id from the company code and code that are stored on the
        ' ticket.
        Dim ct As GData.GCustomerType = GData.GDataProxy.GetCustomerType(GGBasic.FormatId(product.CustomerType_CompanyCode,
                                                                                    product.CustomerType_Code))
        If ct Is Nothing Then
            Throw New Exception("CustomerType is nothing")
        End If
        Return ct
    End Function

    Friend Function GetProduct(ByVal productOperation As ProductOperationView) As GData.GTicket
        If productOperation Is Nothing Then
            Throw New Exception("ProductOperation is nothing")
        End If
        ' Product operations already carry both ids, so they are passed on as they are.
        Return GetProduct(productOperation.PriceCategoryId, productOperation.ProductId)
    End Function

    Private Function GetProduct(ByVal PriceCategoryId As String, ByVal ProductId As String) As GData.GTicket
        ' Every GetProduct overload ends here, so an unknown ticket always surfaces as the same
        ' exception.
        Dim t As GData.GTicket = GData.GDataProxy.GetTicket(PriceCategoryId, ProductId)
        If t Is Nothing Then
            Throw New Exception("Ticket is nothing")
        End If
        Return t
    End Function

    ''' <summary>
    ''' Works like GetContactImage but builds the sales service image type, wrapped in an image
    ''' attribute value.
    ''' </summary>
    Private Function GetImageAttributeValue(ByVal path As String) As SalesService.ImageAttributeValue
        If Not File.Exists(path) Then
            Return Nothing
        End If

        Dim result As SalesService.ImageAttributeValue = Nothing
        Dim image As New SalesService.Image()
        image.ImageType = SalesService.ImageTypeEnum._JPG
        GetImageData(path, image.Data, image.Length, image.Width, image.Height)
        If (image.Data Is Nothing) Or (image.Length = 0) Then
            Return Nothing
        End If

        Return New SalesService.ImageAttributeValue() With {.Image = image}
    End Function

    Private Sub GetImageData(ByVal path As String, ByRef Data As Byte(), ByRef Length As ULong, ByRef Width As ULong, ByRef Height As ULong)
        Dim fileStream As FileStream = Nothing
        Try
            ' The whole file is read into memory first and its length is recorded, and the stream
            ' is then rewound so the image decoder starts from the first byte.
            fileStream = New FileStream(path, FileMode.Open, FileAccess.Read)
            Dim data_stream(CInt(fileStream.Length)) As Byte
            fileStream.Read(data_stream, 0, CInt(fileStream.Length))
            ' Without this seek the stream would sit at its end after the read, and
            ' Image.FromStream would have nothing left to decode.
            fileStream.Seek(0, SeekOrigin.Begin)
            Dim image As Image = Image.FromStream(fileStream)
            Length = fileStream.Length
            Data = data_stream
            ' Width and height come from decoding the file, so a file that is not an image lands
            ' in the Catch and returns no data.
            Width = CULng(image.Width)
            Height = CULng(image.Height)
        Catch ex As Exception
            Data = Nothing
            Length = 0
            Width = 0
            Height = 0
        Finally
            ' The stream is closed whether decoding succeeded or failed, so the photo file is
            ' released for later use.
            If Not (fileStream Is Nothing) Then
                fileStream.Close()
                fileStream.Dispose()
            End If
        End Try
    End Sub

    Private Function GetMoreInfo(ByVal smi As GSale.GSSaleMoreInfo) As GData.GMoreInfo
        Dim gb_smicaComp01 As New GBasic.GCodeAndCompany(smi.Code.Value, smi.CompanyCode.Value)
        ' The more-info definition is found by the entry's code and company code, and a missing
        ' definition throws rather than returning Nothing.
        Dim mi As GData.GMoreInfo = GData.GDataProxy.GetMoreInfo(New GBasic.GCodeAndCompany(smi.Code.Value, smi.CompanyCode.Value))
        If mi Is Nothing Then
            Throw New Exception("MoreInfo is nothing")
        End If
        Return mi
    End Function

    Private Function GetAttribute(ByVal smi As GSale.GSSaleMoreInfo) As SalesService.Attribute
        Dim attribute As New SalesService.Attribute()
        ' The value is built before the type id and key, so entries without a usable value are
        ' dropped before any external reference is decoded.
        Dim attributeValue As SalesService.AttributeValue = GetAttributeValue(smi)
        If attributeValue Is Nothing Then
            Return Nothing
        End If

        attribute.AttributeTypeId = GetAttributeTypeId(smi)
        ' Attributes built from sale entries are marked variable, while those from
        ' GetFixedAttributes are not.
        attribute.IsVariable = True
        attribute.Key = GetAttributeKey(smi)
        attribute.Value = attributeValue

        Return attribute
    End Function

#End Region

End Module
