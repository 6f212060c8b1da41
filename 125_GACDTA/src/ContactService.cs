// Client proxy of the DTA back office's contact web service (SOAP, document/literal), written from
// the calls 071_GDTAImport (B2B customers) and 072_GDTAServices (B2C customers) make: contacts,
// their addresses and their images.
using System;
using System.Web.Services;
using System.Web.Services.Protocols;
using System.Xml.Serialization;

namespace GACDTA.ContactService
{
    internal static class Ns
    {
        public const string Value = "http://www.torvozo.com/dtaservice/v9_1/contact";
    }

    [WebServiceBinding(Name = "TorvozoContactServiceSoap", Namespace = Ns.Value)]
    public class TorvozoContactService : SoapHttpClientProtocol
    {
        /// <summary>
        /// Each proxy method sends its single request object through here. Invoke looks up the SOAP
        /// settings of the public method whose name is given, so the string must match that
        /// method's name exactly. Element 0 of Invoke's result is the deserialized return value.
        /// </summary>
        private object Call(string method, object request)
        {
            return Invoke(method, new object[] { request })[0];
        }

        /// <summary>
        /// Creates a contact and answers with the new contact's ContactId.
        /// </summary>
        [SoapDocumentMethod(Ns.Value + "/CreateContact", RequestNamespace = Ns.Value, ResponseNamespace = Ns.Value,
            Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("CreateContactResult")]
        public CreateContactResponse CreateContact(CreateContactRequest request)
        {
            return (CreateContactResponse)Call("CreateContact", request);
        }

        /// <summary>
        /// Fetches one contact by its ContactId.
        /// </summary>
        [SoapDocumentMethod(Ns.Value + "/GetContact", RequestNamespace = Ns.Value, ResponseNamespace = Ns.Value,
            Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("GetContactResult")]
        public GetContactResponse GetContact(GetContactRequest request)
        {
            return (GetContactResponse)Call("GetContact", request);
        }

        /// <summary>
        /// Sends a whole Contact back. Its Id names the record, and the answer repeats a ContactId.
        /// </summary>
        [SoapDocumentMethod(Ns.Value + "/UpdateContact", RequestNamespace = Ns.Value, ResponseNamespace = Ns.Value,
            Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("UpdateContactResult")]
        public UpdateContactResponse UpdateContact(UpdateContactRequest request)
        {
            return (UpdateContactResponse)Call("UpdateContact", request);
        }

        /// <summary>
        /// Creates an address and answers with its AddressId.
        /// </summary>
        [SoapDocumentMethod(Ns.Value + "/CreateContactAddress", RequestNamespace = Ns.Value, ResponseNamespace = Ns.Value,
            Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("CreateContactAddressResult")]
        public CreateContactAddressResponse CreateContactAddress(CreateContactAddressRequest request)
        {
            return (CreateContactAddressResponse)Call("CreateContactAddress", request);
        }

        [SoapDocumentMethod(Ns.Value + "/GetContactAddress", RequestNamespace = Ns.Value, ResponseNamespace = Ns.Value,
            Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("GetContactAddressResult")]
        public GetContactAddressResponse GetContactAddress(GetContactAddressRequest request)
        {
            return (GetContactAddressResponse)Call("GetContactAddress", request);
        }

        /// <summary>
        /// The Address passed in carries its own Id.
        /// </summary>
        [SoapDocumentMethod(Ns.Value + "/UpdateContactAddress", RequestNamespace = Ns.Value, ResponseNamespace = Ns.Value,
            Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("UpdateContactAddressResult")]
        public UpdateContactAddressResponse UpdateContactAddress(UpdateContactAddressRequest request)
        {
            return (UpdateContactAddressResponse)Call("UpdateContactAddress", request);
        }

        /// <summary>
        /// Stores an image for a B2C contact. The response has no fields, so a fault comes back as
        /// a SoapException thrown by Invoke, not as a returned value.
        /// </summary>
        [SoapDocumentMethod(Ns.Value + "/SaveContactImage", RequestNamespace = Ns.Value, ResponseNamespace = Ns.Value,
            Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("SaveContactImageResult")]
        public SaveContactImageResponse SaveContactImage(SaveContactImageRequest request)
        {
            return (SaveContactImageResponse)Call("SaveContactImage", request);
        }

        /// <summary>
        /// Removes the image of the B2C contact named in the request. The response is empty.
        /// </summary>
        [SoapDocumentMethod(Ns.Value + "/DeleteContactImage", RequestNamespace = Ns.Value, ResponseNamespace = Ns.Value,
            Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("DeleteContactImageResult")]
        public DeleteContactImageResponse DeleteContactImage(DeleteContactImageRequest request)
        {
            return (DeleteContactImageResponse)Call("DeleteContactImage", request);
        }
    }

    /// <summary>
    /// Each request and response type wraps one value, or none, and is serialized as a single
    /// element in the contact namespace.
    /// </summary>
    [XmlType(Namespace = Ns.Value)]
    public class CreateContactRequest { public Contact Contact; }
    [XmlType(Namespace = Ns.Value)]
    public class CreateContactResponse { public string ContactId; }
    [XmlType(Namespace = Ns.Value)]
    public class GetContactRequest { public string ContactId; }
    [XmlType(Namespace = Ns.Value)]
    public class GetContactResponse { public Contact Contact; }
    [XmlType(Namespace = Ns.Value)]
    public class UpdateContactRequest { public Contact Contact; }
    [XmlType(Namespace = Ns.Value)]
    public class UpdateContactResponse { public string ContactId; }
    [XmlType(Namespace = Ns.Value)]
    public class CreateContactAddressRequest { public Address Address; }
    [XmlType(Namespace = Ns.Value)]
    public class CreateContactAddressResponse { public string AddressId; }
    [XmlType(Namespace = Ns.Value)]
    public class GetContactAddressRequest { public string AddressId; }
    [XmlType(Namespace = Ns.Value)]
    public class GetContactAddressResponse { public Address Address; }
    [XmlType(Namespace = Ns.Value)]
    public class UpdateContactAddressRequest { public Address Address; }
    [XmlType(Namespace = Ns.Value)]
    public class UpdateContactAddressResponse { public string AddressId; }
    /// <summary>
    /// Images are keyed by B2CContactId only, not by a general contact id.
    /// </summary>
    [XmlType(Namespace = Ns.Value)]
    public class SaveContactImageRequest { public string B2CContactId; public Image Image; }
    [XmlType(Namespace = Ns.Value)]
    public class SaveContactImageResponse { }
    [XmlType(Namespace = Ns.Value)]
    public class DeleteContactImageRequest { public string B2CContactId; }
    [XmlType(Namespace = Ns.Value)]
    public class DeleteContactImageResponse { }

    /// <summary>
    /// The XmlInclude attributes let XmlSerializer write and read a B2BContact or a B2CContact in a
    /// Contact field, marked with xsi:type. Contact is abstract, so a request's contact must be one
    /// of these two.
    /// </summary>
    [XmlType(Namespace = Ns.Value)]
    [XmlInclude(typeof(B2BContact))]
    [XmlInclude(typeof(B2CContact))]
    public abstract class Contact
    {
        public string Id;
        /// <summary>
        /// Links the contact to address records kept apart from it, by their ids.
        /// </summary>
        public string[] AddressIds;
        public string Email;
        public string Fax;
        public string Phone;
        /// <summary>
        /// Free-form key/value pairs carried along with the contact.
        /// </summary>
        public ContactAttribute[] Attributes;
    }

    [XmlType(Namespace = Ns.Value)]
    public class B2BContact : Contact
    {
        public string Abbreviation;
        public string Name;
        public string Iban;
    }

    [XmlType(Namespace = Ns.Value)]
    public class B2CContact : Contact
    {
        public bool AcceptsMailing;
        /// <summary>
        /// DataType date writes only the date part as xs:date, so any time of day is dropped.
        /// </summary>
        [XmlElement(DataType = "date")] public DateTime BirthDate;
        /// <summary>
        /// XmlSerializer writes BirthDate only when this is true. Left false, no birth date is
        /// sent, rather than DateTime's default value.
        /// </summary>
        [XmlIgnore] public bool BirthDateSpecified;
        public string FirstName;
        public string LastName;
        public GenderTypeEnum Gender;
        /// <summary>
        /// Gender's default is Male, since Male is its first member with value 0. Without this flag
        /// set to true, no Gender is sent, instead of every contact going out as Male.
        /// </summary>
        [XmlIgnore] public bool GenderSpecified;
        public string MobilePhone;
    }

    [XmlType(Namespace = Ns.Value)]
    public class ContactAttribute
    {
        public string AttributeKey;
        public string AttributeValue;
    }

    [XmlType(Namespace = Ns.Value)]
    public class Address
    {
        public string Id;
        public string Address1stLine;
        public string Address2ndLine;
        public string Address3rdLine;
        public string Address4thLine;
        public string ZipCode;
        public string City;
        /// <summary>
        /// This has no Specified flag, so it is always written. An address whose country is never
        /// set goes out as CH, the first member.
        /// </summary>
        public CountryCodeEnum CountryCode;
        /// <summary>
        /// Always sent, because an int cannot be left out. The default is 0.
        /// </summary>
        public int Position;
    }

    [XmlType(Namespace = Ns.Value)]
    public enum CountryCodeEnum
    {
        CH,
        AT,
        DE,
        FR,
        IT,
    }

    [XmlType(Namespace = Ns.Value)]
    public enum GenderTypeEnum
    {
        Male,
        Female,
    }

    [XmlType(Namespace = Ns.Value)]
    public class Image
    {
        public ImageTypeEnum ImageType;
        /// <summary>
        /// Sent as base64 text inside the XML element.
        /// </summary>
        [XmlElement(DataType = "base64Binary")] public byte[] Data;
        /// <summary>
        /// The image's Length, Width and Height are serialized as xs:unsignedLong.
        /// </summary>
        public ulong Length;
        public ulong Width;
        public ulong Height;
    }

    [XmlType(Namespace = Ns.Value)]
    public enum ImageTypeEnum
    {
        /// <summary>
        /// XmlEnum makes this member appear as "JPG" on the wire. It is also ImageType's default,
        /// being the only member.
        /// </summary>
        [XmlEnum("JPG")] _JPG,
    }
}
