// Client proxy of the DTA back office's inventory web service (SOAP, document/literal), written
// from the calls 071_GDTAImport and 072_GDTAServices make: the sales channel's catalogues (products,
// categories, validity periods, attributes) and the attribute types.
using System;
using System.Web.Services;
using System.Web.Services.Protocols;
using System.Xml.Serialization;

namespace GACDTA.InventoryService
{
    /// <summary>
    /// Every SOAP action, wrapper element and XmlType below builds on this one constant. It must
    /// match the service's namespace exactly, or the server rejects the SOAP action and the
    /// XmlSerializer cannot map response elements. It is a const because attribute arguments must
    /// be compile-time constants.
    /// </summary>
    internal static class Ns
    {
        public const string Value = "http://www.torvozo.com/dtaservice/v9_1/inventory";
    }

    /// <summary>
    /// A new instance has no Url. GAccessControlDTA.GetInventoryService sets Url to the connector's
    /// folder plus "InventoryService.asmx" (adding the missing slash) and Timeout to the
    /// connector's value, which defaults to 100000 ms.
    /// </summary>
    [WebServiceBinding(Name = "TorvozoInventoryServiceSoap", Namespace = Ns.Value)]
    public class TorvozoInventoryService : SoapHttpClientProtocol
    {
        /// <summary>
        /// The SOAPAction header is the namespace plus "/GetCatalogs". Wrapped style puts the
        /// request inside a GetCatalogs element in the same namespace, and Literal use sends it
        /// without SOAP-encoding type markup. The response must carry a GetCatalogsResult element,
        /// or the result comes back null.
        /// </summary>
        [SoapDocumentMethod(Ns.Value + "/GetCatalogs", RequestNamespace = Ns.Value, ResponseNamespace = Ns.Value,
            Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("GetCatalogsResult")]
        public GetCatalogsResponse GetCatalogs(GetCatalogsRequest request)
        {
            // Invoke finds the method's metadata by the name given, so it must equal this method's
            // name. It returns the return value first, followed by any out parameters, hence the
            // [0]. A SOAP fault surfaces as a SoapException, and a timeout or network error as a
            // WebException.
            return (GetCatalogsResponse)Invoke("GetCatalogs", new object[] { request })[0];
        }

        [SoapDocumentMethod(Ns.Value + "/GetAttributeType", RequestNamespace = Ns.Value, ResponseNamespace = Ns.Value,
            Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("GetAttributeTypeResult")]
        public GetAttributeTypeResponse GetAttributeType(GetAttributeTypeRequest request)
        {
            // Same call pattern as GetCatalogs. It fetches one attribute type by its id.
            return (GetAttributeTypeResponse)Invoke("GetAttributeType", new object[] { request })[0];
        }

        [SoapDocumentMethod(Ns.Value + "/GetAttributeTypes", RequestNamespace = Ns.Value, ResponseNamespace = Ns.Value,
            Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("GetAttributeTypesResult")]
        public GetAttributeTypesResponse GetAttributeTypes(GetAttributeTypesRequest request)
        {
            // Same call pattern. It fetches all attribute types of one catalogue.
            return (GetAttributeTypesResponse)Invoke("GetAttributeTypes", new object[] { request })[0];
        }
    }

    [XmlType(Namespace = Ns.Value)]
    public class GetCatalogsRequest { public string SalesChannelId; }
    /// <summary>
    /// Catalogs is null when the response holds no Catalogs element, so callers must check it
    /// before iterating.
    /// </summary>
    [XmlType(Namespace = Ns.Value)]
    public class GetCatalogsResponse { public Catalog[] Catalogs; }
    [XmlType(Namespace = Ns.Value)]
    public class GetAttributeTypeRequest { public string AttributeTypeId; }
    [XmlType(Namespace = Ns.Value)]
    public class GetAttributeTypeResponse { public AttributeType AttributeType; }
    [XmlType(Namespace = Ns.Value)]
    public class GetAttributeTypesRequest { public string CatalogId; }
    [XmlType(Namespace = Ns.Value)]
    public class GetAttributeTypesResponse { public AttributeType[] AttributeTypes; }

    /// <summary>A contractor's catalogue sold on a sales channel.</summary>
    [XmlType(Namespace = Ns.Value)]
    public class Catalog
    {
        /// <summary>
        /// GTicketAttributes rows are keyed by a CatalogId string together with a ProductId.
        /// </summary>
        public string Id;
        public string ContractorName;
        /// <summary>
        /// When the response omits any of these arrays, that array is null rather than empty.
        /// </summary>
        public Product[] Products;
        public Category[] ProductCategories;
        public Category[] ConsumerCategories;
        public Category[] PriceCategories;
        public ValidityCategory[] ValidityCategories;
        /// <summary>
        /// The periods are a flat list. And, Or and Not nodes point to other entries here by Id
        /// instead of nesting them.
        /// </summary>
        public TimePeriod[] TimePeriods;
    }

    [XmlType(Namespace = Ns.Value)]
    public class Product
    {
        public string Id;
        /// <summary>
        /// There is one entry per language. A caller must pick one by LanguageCode and cope with a
        /// missing language or an empty array.
        /// </summary>
        public LocalizedText[] Name;
        /// <summary>
        /// Each item pairs a consumer and price category key with one attribute.
        /// GTicketAttributes.GetAllAttributes treats a NULL or empty ConsumerId or PriceCatId as
        /// matching any category, so a row stored with empty ids applies to all consumers and price
        /// categories.
        /// </summary>
        public AttributeMapItem[] Attributes;
    }

    /// <summary>A product sold with another.</summary>
    [XmlType(Namespace = Ns.Value)]
    public class AdditionalProductItem
    {
        public string ProductId;
    }

    [XmlType(Namespace = Ns.Value)]
    public class Category
    {
        public string Id;
        public LocalizedText[] Name;
    }

    [XmlType(Namespace = Ns.Value)]
    public class ValidityCategory
    {
        public string Id;
        public LocalizedText[] Name;
        /// <summary>
        /// This holds only an id string. The period itself is not nested here.
        /// </summary>
        public string TimePeriodId;
    }

    [XmlType(Namespace = Ns.Value)]
    public class LocalizedText
    {
        public string LanguageCode;
        public string Text;
    }

    [XmlType(Namespace = Ns.Value)]
    public class AttributeMapItem
    {
        /// <summary>
        /// Key and Value are separate wrapper objects, so either can come back null when its
        /// element is missing.
        /// </summary>
        public AttributeMapKey Key;
        public AttributeMapValue Value;
    }

    [XmlType(Namespace = Ns.Value)]
    public class AttributeMapKey
    {
        public string ConsumerCategoryId;
        public string PriceCategoryId;
    }

    [XmlType(Namespace = Ns.Value)]
    public class AttributeMapValue
    {
        public Attribute Attribute;
    }

    [XmlType(Namespace = Ns.Value)]
    public class Attribute
    {
        /// <summary>
        /// AttributeTypeId is the id that GetAttributeType takes. It can be compared with
        /// AttributeType.Id from GetAttributeTypes.
        /// </summary>
        public string AttributeTypeId;
        /// <summary>
        /// A bool element that is missing deserializes as false.
        /// </summary>
        public bool IsVariable;
        public string Key;
        public string MetaInfo;
        public LocalizedText[] Name;
        /// <summary>
        /// The concrete value class is chosen by the xsi:type in the XML. It must be one of the
        /// types included on AttributeValue.
        /// </summary>
        public AttributeValue Value;
    }

    /// <summary>
    /// The XmlSerializer accepts an xsi:type only for classes named by XmlInclude. An unlisted type
    /// makes deserialization throw InvalidOperationException. A new value kind therefore needs both
    /// a subclass and an entry here.
    /// </summary>
    [XmlType(Namespace = Ns.Value)]
    [XmlInclude(typeof(StringAttributeValue))]
    [XmlInclude(typeof(DateAttributeValue))]
    [XmlInclude(typeof(DateTimeAttributeValue))]
    [XmlInclude(typeof(IntAttributeValue))]
    [XmlInclude(typeof(LongAttributeValue))]
    [XmlInclude(typeof(UnsignedLongAttributeValue))]
    [XmlInclude(typeof(BooleanAttributeValue))]
    [XmlInclude(typeof(DecimalAttributeValue))]
    public abstract class AttributeValue { }
    [XmlType(Namespace = Ns.Value)]
    public class StringAttributeValue : AttributeValue { public string Value; }
    /// <summary>
    /// DataType "date" reads and writes xsd:date (yyyy-MM-dd), so any time of day is dropped.
    /// DateTimeAttributeValue keeps the full xsd:dateTime.
    /// </summary>
    [XmlType(Namespace = Ns.Value)]
    public class DateAttributeValue : AttributeValue { [XmlElement(DataType = "date")] public DateTime Value; }
    [XmlType(Namespace = Ns.Value)]
    public class DateTimeAttributeValue : AttributeValue { public DateTime Value; }
    [XmlType(Namespace = Ns.Value)]
    public class IntAttributeValue : AttributeValue { public int Value; }
    [XmlType(Namespace = Ns.Value)]
    public class LongAttributeValue : AttributeValue { public long Value; }
    /// <summary>
    /// This maps to xsd:unsignedLong, so values above long.MaxValue survive the round trip.
    /// </summary>
    [XmlType(Namespace = Ns.Value)]
    public class UnsignedLongAttributeValue : AttributeValue { public ulong Value; }
    [XmlType(Namespace = Ns.Value)]
    public class BooleanAttributeValue : AttributeValue { public bool Value; }
    [XmlType(Namespace = Ns.Value)]
    public class DecimalAttributeValue : AttributeValue { public decimal Value; }

    /// <summary>
    /// As with AttributeValue, the xsi:type picks the subclass, and the subclass alone tells the
    /// kind of value. The subclasses add no fields.
    /// </summary>
    [XmlType(Namespace = Ns.Value)]
    [XmlInclude(typeof(StringAttributeType))]
    [XmlInclude(typeof(EnumAttributeType))]
    [XmlInclude(typeof(DateAttributeType))]
    [XmlInclude(typeof(DateTimeAttributeType))]
    [XmlInclude(typeof(IntAttributeType))]
    [XmlInclude(typeof(LongAttributeType))]
    [XmlInclude(typeof(UnsignedLongAttributeType))]
    [XmlInclude(typeof(BooleanAttributeType))]
    [XmlInclude(typeof(DecimalAttributeType))]
    public abstract class AttributeType
    {
        /// <summary>
        /// This is the id that Attribute.AttributeTypeId refers to.
        /// </summary>
        public string Id;
        public string Tag;
        public LocalizedText[] Name;
    }
    [XmlType(Namespace = Ns.Value)]
    public class StringAttributeType : AttributeType { }
    [XmlType(Namespace = Ns.Value)]
    public class EnumAttributeType : AttributeType { }
    [XmlType(Namespace = Ns.Value)]
    public class DateAttributeType : AttributeType { }
    [XmlType(Namespace = Ns.Value)]
    public class DateTimeAttributeType : AttributeType { }
    [XmlType(Namespace = Ns.Value)]
    public class IntAttributeType : AttributeType { }
    [XmlType(Namespace = Ns.Value)]
    public class LongAttributeType : AttributeType { }
    [XmlType(Namespace = Ns.Value)]
    public class UnsignedLongAttributeType : AttributeType { }
    [XmlType(Namespace = Ns.Value)]
    public class BooleanAttributeType : AttributeType { }
    [XmlType(Namespace = Ns.Value)]
    public class DecimalAttributeType : AttributeType { }

    /// <summary>
    /// Members serialize by name, so the XML text must read exactly CHF, EUR, GBP or USD. Any other
    /// code throws during deserialization. The sales service has its own enum with the same
    /// members, and the two are distinct types.
    /// </summary>
    [XmlType(Namespace = Ns.Value)]
    public enum CurrencyCodeEnum
    {
        CHF,
        EUR,
        GBP,
        USD,
    }

    /// <summary>A validity period of a catalogue: a range, a combination of periods or a series.</summary>
    [XmlType(Namespace = Ns.Value)]
    [XmlInclude(typeof(TimeRange))]
    [XmlInclude(typeof(AndTimePeriodNode))]
    [XmlInclude(typeof(OrTimePeriodNode))]
    [XmlInclude(typeof(NotTimePeriodNode))]
    [XmlInclude(typeof(DailyTimePeriodSeries))]
    [XmlInclude(typeof(WeekdayTimePeriodSeries))]
    [XmlInclude(typeof(MonthlyTimePeriodSeries))]
    [XmlInclude(typeof(YearlyTimePeriodSeries))]
    public abstract class TimePeriod
    {
        /// <summary>
        /// The id by which And, Or and Not nodes and ValidityCategory.TimePeriodId refer to this
        /// period.
        /// </summary>
        public string Id;
        public LocalizedText[] Name;
    }

    [XmlType(Namespace = Ns.Value)]
    public class TimeRange : TimePeriod
    {
        /// <summary>
        /// These have no DataType, so they are full xsd:dateTime values. When the XML carries an
        /// offset, the XmlSerializer converts the value to local time.
        /// </summary>
        public DateTime Start;
        public DateTime End;
    }

    [XmlType(Namespace = Ns.Value)]
    public class AndTimePeriodNode : TimePeriod
    {
        /// <summary>
        /// Both operands are ids of other entries in Catalog.TimePeriods. Evaluating this node
        /// means resolving them there first.
        /// </summary>
        public string TimePeriod1Id;
        public string TimePeriod2Id;
    }

    [XmlType(Namespace = Ns.Value)]
    public class OrTimePeriodNode : TimePeriod
    {
        public string TimePeriod1Id;
        public string TimePeriod2Id;
    }

    [XmlType(Namespace = Ns.Value)]
    public class NotTimePeriodNode : TimePeriod
    {
        /// <summary>
        /// The single operand, given as an id in Catalog.TimePeriods.
        /// </summary>
        public string TimePeriodId;
    }

    /// <summary>A series of days from Start to End.</summary>
    [XmlType(Namespace = Ns.Value)]
    public abstract class TimePeriodSeriesBase : TimePeriod
    {
        public DateTime Start;
        public DateTime End;
    }

    [XmlType(Namespace = Ns.Value)]
    public class DailyTimePeriodSeries : TimePeriodSeriesBase { }

    /// <summary>The days of the series falling on the listed week days.</summary>
    [XmlType(Namespace = Ns.Value)]
    public class WeekdayTimePeriodSeries : TimePeriodSeriesBase
    {
        /// <summary>
        /// System.DayOfWeek serializes by name, so the XML must use Sunday through Saturday
        /// exactly.
        /// </summary>
        public DayOfWeek[] Weekdays;
    }

    [XmlType(Namespace = Ns.Value)]
    public class MonthlyTimePeriodSeries : TimePeriodSeriesBase { }

    [XmlType(Namespace = Ns.Value)]
    public class YearlyTimePeriodSeries : TimePeriodSeriesBase { }

    /// <summary>A text of a print layout filled at print time.</summary>
    [XmlType(Namespace = Ns.Value)]
    public class TextPrintItemPlaceHolder
    {
        public TextPlaceHolderEnum PlaceHolder;
    }

    /// <summary>
    /// Members serialize by name, so renaming one changes the XML it expects, while reordering does
    /// not. The casing must match too, as in productISU. An unknown value in a response makes
    /// deserialization throw.
    /// </summary>
    [XmlType(Namespace = Ns.Value)]
    public enum TextPlaceHolderEnum
    {
        ISOCurrencyCode,
        ISOCurrencySymbol,
        Barcode1D,
        WrittenBarcode1D,
        CheckCode,
        ExternalReference,
        FaceValue,
        ProductName,
        ShortPrintingUserCode,
        ValidityForm,
        CollectiveProductCode,
        CollectiveProductIdentifier,
        CollectiveProductName,
        CollectiveProductTypeIdentifier,
        CollectiveProductValidityForm,
        CollectiveProductValue,
        CollectiveProductFaceValue,
        CollectiveUsageUnitCode,
        CollectiveUsageUnitFaceValue,
        CollectiveUsageUnitName,
        CollectiveSubProductCode,
        CollectiveSubProductIdentifier,
        ValidityTo,
        SaleDateTime,
        SaleNumber,
        SaleCode,
        PaymentPrice,
        PaymentCode,
        UserName,
        ValidityDays,
        ValidityPeriod,
        ValidityFrom,
        UsageUnitCode,
        UsageUnitName,
        SellingUserCode,
        SellingUserName,
        NumberOfValidations,
        LocationValidated,
        LastValidationDateTime,
        FirstValidationDateTime,
        CollectiveOwnerEmployeeCode,
        WorkCode,
        CashDeskNumber,
        CashDeskEmbeddedCode,
        Barcode2Of5Interleaved,
        SystemDate,
        SystemDatetime,
        PosCode,
        SerialNumberBridge,
        PosSerial,
        WorkCashDeskCode,
        PromoterCode,
        productISU,
        VINCode,
        UIDType,
        PrintingClientCode,
        PrintingSectionCode,
        PaymentCurrencyCode,
        PaymentCurrencySymbol,
        Barcode2Of5NonInterleaved,
        WrittenBarcode2Of5Interleaved,
        WrittenBarcode2Of5NonInterleaved,
        MerchandiseImage,
        MediumImage,
        BarcodeEAN13,
        ValidityId,
        ProductCategoryCode,
        ProductCode,
        WrittenBarcodeLargeCustom,
        WrittenBarcodeLargeISSN,
        WrittenBarcodeLargeUCCEAN128,
        TicketPrintingLicenseKey,
    }
}
