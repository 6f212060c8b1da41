namespace LoyaltyClient {
    using System.Diagnostics;
    using System.Web.Services;
    using System.ComponentModel;
    using System.Web.Services.Protocols;
    using System;
    using System.Xml.Serialization;
    
    
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltyheader")]
    [System.Xml.Serialization.XmlRootAttribute(Namespace="http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltyheader", IsNullable=false)]
    public class AuthenticationHeader : System.Web.Services.Protocols.SoapHeader {
        
        private string tenantField;
        
        private string userNameField;
        
        private string passwordField;
        
        /// <remarks/>
        public string Tenant {
            get {
                return this.tenantField;
            }
            set {
                this.tenantField = value;
            }
        }
        
        /// <remarks/>
        public string UserName {
            get {
                return this.userNameField;
            }
            set {
                this.userNameField = value;
            }
        }
        
        /// <remarks/>
        public string Password {
            get {
                return this.passwordField;
            }
            set {
                this.passwordField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.torvozo.com/loyaltyclient/g7service/v1/common")]
    public class PointDetail {
        
        private System.DateTime operationDateField;
        
        private long pointsField;
        
        private string labelField;
        
        /// <remarks/>
        public System.DateTime OperationDate {
            get {
                return this.operationDateField;
            }
            set {
                this.operationDateField = value;
            }
        }
        
        /// <remarks/>
        public long Points {
            get {
                return this.pointsField;
            }
            set {
                this.pointsField = value;
            }
        }
        
        /// <remarks/>
        public string Label {
            get {
                return this.labelField;
            }
            set {
                this.labelField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.torvozo.com/loyaltyclient/g7service/v1/common")]
    public class DataCarrierDescriptor {
        
        private string chipIdField;
        
        private string serialNumberField;
        
        private short luhnNumberField;
        
        /// <remarks/>
        public string ChipId {
            get {
                return this.chipIdField;
            }
            set {
                this.chipIdField = value;
            }
        }
        
        /// <remarks/>
        public string SerialNumber {
            get {
                return this.serialNumberField;
            }
            set {
                this.serialNumberField = value;
            }
        }
        
        /// <remarks/>
        public short LuhnNumber {
            get {
                return this.luhnNumberField;
            }
            set {
                this.luhnNumberField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.torvozo.com/loyaltyclient/g7service/v1/common")]
    public class Image {
        
        private ImageTypeEnum imageTypeField;
        
        private ulong heightField;
        
        private ulong widthField;
        
        private ulong lengthField;
        
        private byte[] dataField;
        
        /// <remarks/>
        public ImageTypeEnum ImageType {
            get {
                return this.imageTypeField;
            }
            set {
                this.imageTypeField = value;
            }
        }
        
        /// <remarks/>
        public ulong Height {
            get {
                return this.heightField;
            }
            set {
                this.heightField = value;
            }
        }
        
        /// <remarks/>
        public ulong Width {
            get {
                return this.widthField;
            }
            set {
                this.widthField = value;
            }
        }
        
        /// <remarks/>
        public ulong Length {
            get {
                return this.lengthField;
            }
            set {
                this.lengthField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")]
        public byte[] Data {
            get {
                return this.dataField;
            }
            set {
                this.dataField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.torvozo.com/loyaltyclient/g7service/v1/common")]
    public class Client {
        
        private string idField;
        
        private string nameField;
        
        private string surNameField;
        
        private GenderEnum sexField;
        
        private System.DateTime birthDateField;
        
        private bool mailingField;
        
        private bool commercialMailingField;
        
        private bool thirdPartMailingField;
        
        private string address1Field;
        
        private string address2Field;
        
        private string address3Field;
        
        private string address4Field;
        
        private string postCodeField;
        
        private string townField;
        
        private CountryCodeEnum countryField;
        
        private CountryCodeEnum nationalityField;
        
        private string telefonNumberField;
        
        private string mobilNumberField;
        
        private string mailField;
        
        private string commentField;
        
        private string dTAIdField;
        
        private Image photoField;
        
        private DataCarrierDescriptor dataCarrierField;
        
        private bool nPAIField;
        
        private System.DateTime lastModificationDateField;
        
        private PointDetail[] pointDetailsField;
        
        /// <remarks/>
        public string Id {
            get {
                return this.idField;
            }
            set {
                this.idField = value;
            }
        }
        
        /// <remarks/>
        public string Name {
            get {
                return this.nameField;
            }
            set {
                this.nameField = value;
            }
        }
        
        /// <remarks/>
        public string SurName {
            get {
                return this.surNameField;
            }
            set {
                this.surNameField = value;
            }
        }
        
        /// <remarks/>
        public GenderEnum Sex {
            get {
                return this.sexField;
            }
            set {
                this.sexField = value;
            }
        }
        
        /// <remarks/>
        public System.DateTime BirthDate {
            get {
                return this.birthDateField;
            }
            set {
                this.birthDateField = value;
            }
        }
        
        /// <remarks/>
        public bool Mailing {
            get {
                return this.mailingField;
            }
            set {
                this.mailingField = value;
            }
        }
        
        /// <remarks/>
        public bool CommercialMailing {
            get {
                return this.commercialMailingField;
            }
            set {
                this.commercialMailingField = value;
            }
        }
        
        /// <remarks/>
        public bool ThirdPartMailing {
            get {
                return this.thirdPartMailingField;
            }
            set {
                this.thirdPartMailingField = value;
            }
        }
        
        /// <remarks/>
        public string Address1 {
            get {
                return this.address1Field;
            }
            set {
                this.address1Field = value;
            }
        }
        
        /// <remarks/>
        public string Address2 {
            get {
                return this.address2Field;
            }
            set {
                this.address2Field = value;
            }
        }
        
        /// <remarks/>
        public string Address3 {
            get {
                return this.address3Field;
            }
            set {
                this.address3Field = value;
            }
        }
        
        /// <remarks/>
        public string Address4 {
            get {
                return this.address4Field;
            }
            set {
                this.address4Field = value;
            }
        }
        
        /// <remarks/>
        public string PostCode {
            get {
                return this.postCodeField;
            }
            set {
                this.postCodeField = value;
            }
        }
        
        /// <remarks/>
        public string Town {
            get {
                return this.townField;
            }
            set {
                this.townField = value;
            }
        }
        
        /// <remarks/>
        public CountryCodeEnum Country {
            get {
                return this.countryField;
            }
            set {
                this.countryField = value;
            }
        }
        
        /// <remarks/>
        public CountryCodeEnum Nationality {
            get {
                return this.nationalityField;
            }
            set {
                this.nationalityField = value;
            }
        }
        
        /// <remarks/>
        public string TelefonNumber {
            get {
                return this.telefonNumberField;
            }
            set {
                this.telefonNumberField = value;
            }
        }
        
        /// <remarks/>
        public string MobilNumber {
            get {
                return this.mobilNumberField;
            }
            set {
                this.mobilNumberField = value;
            }
        }
        
        /// <remarks/>
        public string Mail {
            get {
                return this.mailField;
            }
            set {
                this.mailField = value;
            }
        }
        
        /// <remarks/>
        public string Comment {
            get {
                return this.commentField;
            }
            set {
                this.commentField = value;
            }
        }
        
        /// <remarks/>
        public string DTAId {
            get {
                return this.dTAIdField;
            }
            set {
                this.dTAIdField = value;
            }
        }
        
        /// <remarks/>
        public Image Photo {
            get {
                return this.photoField;
            }
            set {
                this.photoField = value;
            }
        }
        
        /// <remarks/>
        public DataCarrierDescriptor DataCarrier {
            get {
                return this.dataCarrierField;
            }
            set {
                this.dataCarrierField = value;
            }
        }
        
        /// <remarks/>
        public bool NPAI {
            get {
                return this.nPAIField;
            }
            set {
                this.nPAIField = value;
            }
        }
        
        /// <remarks/>
        public System.DateTime LastModificationDate {
            get {
                return this.lastModificationDateField;
            }
            set {
                this.lastModificationDateField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlArrayItemAttribute("PointList", IsNullable=false)]
        public PointDetail[] PointDetails {
            get {
                return this.pointDetailsField;
            }
            set {
                this.pointDetailsField = value;
            }
        }
    }
}

namespace LoyaltyClient {
    using System.Diagnostics;
    using System.Web.Services;
    using System.ComponentModel;
    using System.Web.Services.Protocols;
    using System;
    using System.Xml.Serialization;
    
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")]
    [System.Web.Services.WebServiceAttribute(Namespace="http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltyclient")]
    [System.Web.Services.WebServiceBindingAttribute(Name="loyaltyclient", Namespace="http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltyclient")]
    public abstract class loyaltyclientbase : System.Web.Services.WebService {
        
        private AuthenticationHeader authenticationHeaderValueField;
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("AuthenticationHeaderValue")]
        [System.Web.Services.WebMethodAttribute()]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltyclient:GetLastModifiedB2" +
            "C", RequestElementName="GetLastModifiedB2CRequest", RequestNamespace="http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltymessages", ResponseNamespace="http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltymessages", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlArrayAttribute("clientList")]
        [return: System.Xml.Serialization.XmlArrayItemAttribute("B2CList", Namespace="http://www.torvozo.com/loyaltyclient/g7service/v1/common", IsNullable=false)]
        public abstract Client[] GetLastModifiedB2C(System.DateTime MinModifDate);
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("AuthenticationHeaderValue")]
        [System.Web.Services.WebMethodAttribute()]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltyclient:GetB2C", RequestElementName="GetB2CRequest", RequestNamespace="http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltymessages", ResponseNamespace="http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltymessages", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("Client")]
        public abstract Client GetB2C(string ClientId);
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("AuthenticationHeaderValue")]
        [System.Web.Services.WebMethodAttribute()]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltyclient:GetB2Cs", RequestElementName="GetB2CsRequest", RequestNamespace="http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltymessages", ResponseNamespace="http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltymessages", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlArrayAttribute("ClientList")]
        [return: System.Xml.Serialization.XmlArrayItemAttribute("B2CList", Namespace="http://www.torvozo.com/loyaltyclient/g7service/v1/common", IsNullable=false)]
        public abstract Client[] GetB2Cs(string Name, string SurName, System.DateTime BirthDate, string Mail);
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("AuthenticationHeaderValue")]
        [System.Web.Services.WebMethodAttribute()]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltyclient:SaveB2C", RequestElementName="SaveB2CRequest", RequestNamespace="http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltymessages", ResponseNamespace="http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltymessages", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("ClientId")]
        public abstract string SaveB2C(Client client);
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("AuthenticationHeaderValue")]
        [System.Web.Services.WebMethodAttribute()]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltyclient:GetPointBalance", RequestElementName="GetPointBalanceRequest", RequestNamespace="http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltymessages", ResponseNamespace="http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltymessages", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlArrayAttribute("points")]
        [return: System.Xml.Serialization.XmlArrayItemAttribute("PointList", Namespace="http://www.torvozo.com/loyaltyclient/g7service/v1/common", IsNullable=false)]
        public abstract PointDetail[] GetPointBalance(string clientId, System.DateTime MinModifDate);
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("AuthenticationHeaderValue")]
        [System.Web.Services.WebMethodAttribute()]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltyclient:SavePointBalance", RequestElementName="SavePointBalanceRequest", RequestNamespace="http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltymessages", ResponseNamespace="http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltymessages", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("status")]
        public abstract bool SavePointBalance(string clientId, [System.Xml.Serialization.XmlArrayItemAttribute("PointList", Namespace="http://www.torvozo.com/loyaltyclient/g7service/v1/common", IsNullable=false)] PointDetail[] points);
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("AuthenticationHeaderValue")]
        [System.Web.Services.WebMethodAttribute()]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltyclient:GetVersion", RequestElementName="GetVersionRequest", RequestNamespace="http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltymessages", ResponseNamespace="http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltymessages", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("LoyaltySystemVersion")]
        public abstract string GetVersion();
        
        /// <remarks/>
        public AuthenticationHeader AuthenticationHeaderValue {
            get {
                return this.authenticationHeaderValueField;
            }
            set {
                this.authenticationHeaderValueField = value;
            }
        }
    }
}
