// Client proxy of the DTA back office's configuration web service (SOAP, document/literal),
// written from the calls 071_GDTAImport makes: sales channels and points of sale.
using System.Web.Services;
using System.Web.Services.Protocols;
using System.Xml.Serialization;

namespace GACDTA.ConfigurationService
{
    /// <summary>
    /// Holds the namespace shared by the binding, the SOAP actions, the wrapper elements and every
    /// XmlType here. Changing it changes all of them at once.
    /// </summary>
    internal static class Ns
    {
        public const string Value = "http://www.torvozo.com/dtaservice/v9_1/configuration";
    }

    [WebServiceBinding(Name = "TorvozoConfigurationServiceSoap", Namespace = Ns.Value)]
    public class TorvozoConfigurationService : SoapHttpClientProtocol
    {
        /// <summary>
        /// The SOAP action is the namespace plus "/GetSalesChannels". In wrapped literal style, the
        /// criteria go inside an element named after the method, and the channels are read from the
        /// array element GetSalesChannelsResult.
        /// </summary>
        [SoapDocumentMethod(Ns.Value + "/GetSalesChannels", RequestNamespace = Ns.Value, ResponseNamespace = Ns.Value,
            Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlArray("GetSalesChannelsResult")]
        public SalesChannel[] GetSalesChannels(SalesChannelSearchCriteria criteria)
        {
            // Invoke returns the answer's values as an object array, and element 0 is this
            // method's return value.
            return (SalesChannel[])Invoke("GetSalesChannels", new object[] { criteria })[0];
        }

        [SoapDocumentMethod(Ns.Value + "/GetPointOfSales", RequestNamespace = Ns.Value, ResponseNamespace = Ns.Value,
            Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlArray("GetPointOfSalesResult")]
        public PointOfSale[] GetPointOfSales(PointOfSaleSearchCriteria criteria)
        {
            return (PointOfSale[])Invoke("GetPointOfSales", new object[] { criteria })[0];
        }
    }

    [XmlType(Namespace = Ns.Value)]
    public class SalesChannelSearchCriteria
    {
        public string Name;
        public bool Active;
        /// <summary>
        /// XmlSerializer writes Active only when this is true. Left false, the default, the request
        /// carries no Active element at all.
        /// </summary>
        [XmlIgnore] public bool ActiveSpecified;
    }

    [XmlType(Namespace = Ns.Value)]
    public class SalesChannel
    {
        public string Id;
        public string Name;
        public bool Active;
    }

    [XmlType(Namespace = Ns.Value)]
    public class PointOfSaleSearchCriteria
    {
        public string Name;
        /// <summary>
        /// Written as an array element listing the channel ids to match.
        /// </summary>
        public string[] SalesChannelIds;
    }

    [XmlType(Namespace = Ns.Value)]
    public class PointOfSale
    {
        public string Id;
        public string Name;
        public string SalesChannelId;
        /// <summary>
        /// Extra key/value pairs of the point of sale, as the service sends them.
        /// </summary>
        public Property[] Properties;
    }

    [XmlType(Namespace = Ns.Value)]
    public class Property
    {
        public string Key;
        public string Value;
    }
}
