// Client proxy of the DTA back office's sales web service (SOAP, document/literal), written from
// the calls 072_GDTAServices makes: orders (CreateOrder, GetOrder) and the types they carry.
using System;
using System.Web.Services;
using System.Web.Services.Protocols;
using System.Xml.Serialization;

namespace GACDTA.SalesService
{
    /// <summary>
    /// Types with the same names in the inventory namespace (Attribute, LocalizedText,
    /// CurrencyCodeEnum) are distinct types here. Values read from the inventory service must be
    /// copied field by field before they go into an order.
    /// </summary>
    internal static class Ns
    {
        public const string Value = "http://www.torvozo.com/dtaservice/v9_1/sales";
    }

    /// <summary>
    /// GAccessControlDTA.GetSalesService sets Url to the connector's folder plus
    /// "SalesService.asmx". Its Timeout argument of 0 takes the connector's value (100000 ms by
    /// default), and -1 waits without limit.
    /// </summary>
    [WebServiceBinding(Name = "TorvozoSalesServiceSoap", Namespace = Ns.Value)]
    public class TorvozoSalesService : SoapHttpClientProtocol
    {
        [SoapDocumentMethod(Ns.Value + "/CreateOrder", RequestNamespace = Ns.Value, ResponseNamespace = Ns.Value,
            Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("CreateOrderResult")]
        public CreateOrderResponse CreateOrder(CreateOrderRequest request)
        {
            // Same Invoke pattern as the inventory client. An order rejected by the server
            // surfaces as a SoapException, not as a null response.
            return (CreateOrderResponse)Invoke("CreateOrder", new object[] { request })[0];
        }

        [SoapDocumentMethod(Ns.Value + "/GetOrder", RequestNamespace = Ns.Value, ResponseNamespace = Ns.Value,
            Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("GetOrderResult")]
        public GetOrderResponse GetOrder(GetOrderRequest request)
        {
            return (GetOrderResponse)Invoke("GetOrder", new object[] { request })[0];
        }
    }

    [XmlType(Namespace = Ns.Value)]
    public class CreateOrderRequest
    {
        public Order Order;
    }

    [XmlType(Namespace = Ns.Value)]
    public class CreateOrderResponse
    {
        /// <summary>
        /// OrderId is the value that GetOrderRequest takes to read the order back.
        /// </summary>
        public string OrderId;
        public string ConfirmationNumber;
    }

    [XmlType(Namespace = Ns.Value)]
    public class GetOrderRequest
    {
        public string OrderId;
    }

    [XmlType(Namespace = Ns.Value)]
    public class GetOrderResponse
    {
        public Order Order;
    }

    [XmlType(Namespace = Ns.Value)]
    public class Order
    {
        public Attribute[] Attributes;
        /// <summary>
        /// DateTime is not nullable and has no Specified flag, so it is always sent, as
        /// DateTime.MinValue when never set.
        /// </summary>
        public DateTime Date;
        public string VoucherNumber;
        public string ContactId;
        public OrderItem[] OrderItems;
        public Money TotalPrice;
    }

    /// <summary>
    /// OrderItem is concrete, so a plain OrderItem is sent without xsi:type. Ticket and package
    /// items are sent with xsi:type, which these includes allow.
    /// </summary>
    [XmlType(Namespace = Ns.Value)]
    [XmlInclude(typeof(TicketOrderItem))]
    [XmlInclude(typeof(PackageOrderItem))]
    public class OrderItem
    {
        public string ProductId;
        public string PriceCategoryId;
        public string ConsumerCategoryId;
        public string ContactId;
        public Money UnitPrice;
        public ulong Quantity;
        public Attribute[] Attributes;
        /// <summary>
        /// Discount is written only when DiscountSpecified is true. For example, Discount = 5 with
        /// DiscountSpecified left false sends no Discount element. On reading, DiscountSpecified
        /// becomes true only when the element is present.
        /// </summary>
        public decimal Discount;
        [XmlIgnore] public bool DiscountSpecified;
        public OrderItem[] OrderItems;
    }

    [XmlType(Namespace = Ns.Value)]
    public class TicketOrderItem : OrderItem
    {
        public TicketItem[] TicketItems;
        /// <summary>
        /// This is always sent, as false by default.
        /// </summary>
        public bool IsDepotTicket;
        public DateTime ValidFrom;
        /// <summary>
        /// The same Specified pattern as Discount: ValidFrom goes out only when this flag is true.
        /// </summary>
        [XmlIgnore] public bool ValidFromSpecified;
        public PermissionTypeEnum PermissionType;
        /// <summary>
        /// PermissionType's default is Product, its only member, but it is sent only when this flag
        /// is true.
        /// </summary>
        [XmlIgnore] public bool PermissionTypeSpecified;
    }

    [XmlType(Namespace = Ns.Value)]
    public class PackageOrderItem : OrderItem
    {
        public OrderItem[] PackageOrderSubItems;
    }

    [XmlType(Namespace = Ns.Value)]
    public class TicketItem
    {
        public string ContactId;
        /// <summary>
        /// Each entry is sent with an xsi:type naming DataCarrierDescriptor or BarcodeDescriptor.
        /// </summary>
        public IdentificationDescriptor[] Identifications;
        public bool IsBookingWithoutIdentification;
        public string PermissionId;
        public Attribute[] Attributes;
    }

    [XmlType(Namespace = Ns.Value)]
    [XmlInclude(typeof(DataCarrierDescriptor))]
    [XmlInclude(typeof(BarcodeDescriptor))]
    public abstract class IdentificationDescriptor
    {
    }

    [XmlType(Namespace = Ns.Value)]
    public class DataCarrierDescriptor : IdentificationDescriptor
    {
        public string ChipId;
        public string SerialNumber;
        /// <summary>
        /// An int element is always sent, as 0 when never set.
        /// </summary>
        public int LuhnNumber;
    }

    [XmlType(Namespace = Ns.Value)]
    public class BarcodeDescriptor : IdentificationDescriptor
    {
        public string Barcode;
    }

    [XmlType(Namespace = Ns.Value)]
    public class Money
    {
        public decimal Amount;
        /// <summary>
        /// An unset CurrencyCode is 0, which is CHF, the first member. An amount built without
        /// setting it therefore goes out in CHF.
        /// </summary>
        public CurrencyCodeEnum CurrencyCode;
    }

    [XmlType(Namespace = Ns.Value)]
    public enum CurrencyCodeEnum
    {
        CHF,
        EUR,
        GBP,
        USD,
    }

    [XmlType(Namespace = Ns.Value)]
    public enum PermissionTypeEnum
    {
        Product,
    }

    [XmlType(Namespace = Ns.Value)]
    public class LocalizedText
    {
        public string LanguageCode;
        public string Text;
    }

    [XmlType(Namespace = Ns.Value)]
    public class Attribute
    {
        public string AttributeTypeId;
        public bool IsVariable;
        public string Key;
        public string MetaInfo;
        public LocalizedText[] Name;
        public AttributeValue Value;
    }

    [XmlType(Namespace = Ns.Value)]
    [XmlInclude(typeof(StringAttributeValue))]
    [XmlInclude(typeof(DateAttributeValue))]
    [XmlInclude(typeof(DateTimeAttributeValue))]
    [XmlInclude(typeof(IntAttributeValue))]
    [XmlInclude(typeof(LongAttributeValue))]
    [XmlInclude(typeof(UnsignedLongAttributeValue))]
    [XmlInclude(typeof(BooleanAttributeValue))]
    [XmlInclude(typeof(DecimalAttributeValue))]
    [XmlInclude(typeof(ImageAttributeValue))]
    public abstract class AttributeValue
    {
    }

    [XmlType(Namespace = Ns.Value)]
    public class StringAttributeValue : AttributeValue
    {
        public string Value;
        /// <summary>
        /// The XmlSerializer needs the parameterless constructor. The other one only shortens
        /// building a value.
        /// </summary>
        public StringAttributeValue() { }
        public StringAttributeValue(string value) { Value = value; }
    }

    [XmlType(Namespace = Ns.Value)]
    public class DateAttributeValue : AttributeValue
    {
        /// <summary>
        /// Serialized as xsd:date, so the time of day is dropped.
        /// </summary>
        [XmlElement(DataType = "date")] public DateTime Value;
        public DateAttributeValue() { }
        public DateAttributeValue(DateTime value) { Value = value; }
    }

    [XmlType(Namespace = Ns.Value)]
    public class DateTimeAttributeValue : AttributeValue
    {
        public DateTime Value;
        public DateTimeAttributeValue() { }
        public DateTimeAttributeValue(DateTime value) { Value = value; }
    }

    [XmlType(Namespace = Ns.Value)]
    public class IntAttributeValue : AttributeValue
    {
        public int Value;
        public IntAttributeValue() { }
        public IntAttributeValue(int value) { Value = value; }
    }

    [XmlType(Namespace = Ns.Value)]
    public class LongAttributeValue : AttributeValue
    {
        public long Value;
        public LongAttributeValue() { }
        public LongAttributeValue(long value) { Value = value; }
    }

    [XmlType(Namespace = Ns.Value)]
    public class UnsignedLongAttributeValue : AttributeValue
    {
        public ulong Value;
        public UnsignedLongAttributeValue() { }
        public UnsignedLongAttributeValue(ulong value) { Value = value; }
    }

    [XmlType(Namespace = Ns.Value)]
    public class BooleanAttributeValue : AttributeValue
    {
        public bool Value;
        public BooleanAttributeValue() { }
        public BooleanAttributeValue(bool value) { Value = value; }
    }

    [XmlType(Namespace = Ns.Value)]
    public class DecimalAttributeValue : AttributeValue
    {
        public decimal Value;
        public DecimalAttributeValue() { }
        public DecimalAttributeValue(decimal value) { Value = value; }
    }

    [XmlType(Namespace = Ns.Value)]
    public class ImageAttributeValue : AttributeValue
    {
        /// <summary>
        /// This class carries an Image instead of a Value field.
        /// </summary>
        public Image Image;
    }

    [XmlType(Namespace = Ns.Value)]
    public class Image
    {
        public ImageTypeEnum ImageType;
        /// <summary>
        /// The bytes travel as base64 text. Length, Width and Height are separate fields and are
        /// not derived from Data.
        /// </summary>
        [XmlElement(DataType = "base64Binary")] public byte[] Data;
        public ulong Length;
        public ulong Width;
        public ulong Height;
    }

    [XmlType(Namespace = Ns.Value)]
    public enum ImageTypeEnum
    {
        /// <summary>
        /// The member is named _JPG, but the XML text is "JPG".
        /// </summary>
        [XmlEnum("JPG")] _JPG,
    }
}
