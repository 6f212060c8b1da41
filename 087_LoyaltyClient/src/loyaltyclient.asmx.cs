using System;
using System.ComponentModel;
using System.Web;
using System.Web.Services;
using System.Web.Services.Protocols;
using System.Xml.Serialization;
using System.Collections.Generic;
using System.Xml;

namespace LoyaltyClient
{
    /// <summary>
    /// Loyalty client web service
    /// </summary>
    [WebService(Namespace = "http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltyclient")]
    [WebServiceBinding(Name = "loyaltyclient",
        Namespace = "http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltyclient")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")]
    public class loyaltyclient : System.Web.Services.WebService
    {
        private AuthenticationHeader authenticationHeaderValueField;

        /// <remarks/>
        public AuthenticationHeader AuthenticationHeaderValue
        {
            get
            {
                return this.authenticationHeaderValueField;
            }
            set
            {
                this.authenticationHeaderValueField = value;
            }
        }

        [WebMethod]
        [SoapHeader("AuthenticationHeaderValue")]
        [SoapDocumentMethod("http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltyclient:GetLastModifiedB2C",
            RequestElementName = "GetLastModifiedB2CRequest",
            RequestNamespace = "http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltymessages",
            ResponseNamespace = "http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltymessages",
            Use = System.Web.Services.Description.SoapBindingUse.Literal,
            ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlArrayAttribute("clientList")]
        [return: System.Xml.Serialization.XmlArrayItemAttribute("B2CList", Namespace = "http://www.torvozo.com/loyaltyclient/g7service/v1/common", IsNullable = false)]
        public Client[] GetLastModifiedB2C(System.DateTime MinModifDate)
        {
            LoyaltySession session = new LoyaltySession();
            try
            {
                session.Open(AuthenticationHeaderValue);
                string requestId = AuthenticationHeaderValue.Tenant + AuthenticationHeaderValue.UserName + DateTime.Now.ToString("yyyyMMddHHmmss");
                session.TraceRequestFlow("GetLastModifiedB2C", requestId, MinModifDate);

                List<Client> list = session.GetClientFromLastModif(MinModifDate);
                session.TraceResponseFlow("GetLastModifiedB2C", requestId, list);

                return list.ToArray();
            }
            finally
            {
                session.Close();
            }
        }
        
        [WebMethod]
        [SoapHeader("AuthenticationHeaderValue")]
        [SoapDocumentMethod("http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltyclient:GetB2C",
            RequestElementName = "GetB2CRequest",
            RequestNamespace = "http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltymessages",
            ResponseNamespace = "http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltymessages",
            Use = System.Web.Services.Description.SoapBindingUse.Literal,
            ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("Client")]
        public Client GetB2C(string ClientId)
        {
            LoyaltySession session = new LoyaltySession();
            try
            {
                session.Open(AuthenticationHeaderValue);
                string requestId = AuthenticationHeaderValue.Tenant + AuthenticationHeaderValue.UserName + DateTime.Now.ToString("yyyyMMddHHmmss");
                session.TraceRequestFlow("GetB2C", requestId, ClientId);

                Client client = session.GetClient(ClientId);
                session.TraceResponseFlow("GetB2C", requestId, client);

                return client;
            }
            finally
            {
                session.Close();
            }
        }

        [WebMethod]
        [SoapHeader("AuthenticationHeaderValue")]
        [SoapDocumentMethod("http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltyclient:GetB2Cs",
            RequestElementName = "GetB2CsRequest",
            RequestNamespace = "http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltymessages",
            ResponseNamespace = "http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltymessages",
            Use = System.Web.Services.Description.SoapBindingUse.Literal,
            ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlArrayAttribute("ClientList")]
        [return: System.Xml.Serialization.XmlArrayItemAttribute("B2CList", Namespace = "http://www.torvozo.com/loyaltyclient/g7service/v1/common", IsNullable = false)]
        public Client[] GetB2Cs(string Name, string SurName, System.DateTime BirthDate, string Mail)
        {
            LoyaltySession session = new LoyaltySession();
            try
            {
                session.Open(AuthenticationHeaderValue);
                string requestId = AuthenticationHeaderValue.Tenant + AuthenticationHeaderValue.UserName + DateTime.Now.ToString("yyyyMMddHHmmss");
                string parms = "Name="+Name + ", Surname="+SurName+", Birthdate="+BirthDate.ToShortDateString()+", Mail="+Mail;
                session.TraceRequestFlow("GetB2Cs", requestId, parms);
                List<Client> list = session.GetClients(Name, SurName, BirthDate, Mail);
                session.TraceResponseFlow("GetB2Cs", requestId, list);

                return list.ToArray();
            }
            finally
            {
                session.Close();
            }
        }

        [WebMethod]
        [SoapHeader("AuthenticationHeaderValue")]
        [SoapDocumentMethod("http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltyclient:SaveB2C",
            RequestElementName = "SaveB2CRequest",
            RequestNamespace = "http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltymessages",
            ResponseNamespace = "http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltymessages",
            Use = System.Web.Services.Description.SoapBindingUse.Literal,
            ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("ClientId")]
        public string SaveB2C(Client client)
        {
            LoyaltySession session = new LoyaltySession();
            try
            {
                session.Open(AuthenticationHeaderValue);
                string requestId = AuthenticationHeaderValue.Tenant + AuthenticationHeaderValue.UserName + DateTime.Now.ToString("yyyyMMddHHmmss");
                session.TraceRequestFlow("SaveB2C", requestId, client);
                string clientId = session.SaveClient(client);
                session.TraceResponseFlow("SaveB2C", requestId, clientId);

                return clientId;
            }
            finally
            {
                session.Close();
            }
        }

        
        [WebMethod]
        [SoapHeader("AuthenticationHeaderValue")]
        [SoapDocumentMethod("http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltyclient:GetPointBalance",
            RequestElementName = "GetPointBalanceRequest",
            RequestNamespace = "http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltymessages",
            ResponseNamespace = "http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltymessages",
            Use = System.Web.Services.Description.SoapBindingUse.Literal,
            ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlArrayAttribute("points")]
        [return: System.Xml.Serialization.XmlArrayItemAttribute("PointList", Namespace = "http://www.torvozo.com/loyaltyclient/g7service/v1/common", IsNullable = false)]
        public PointDetail[] GetPointBalance(string clientId, System.DateTime MinModifDate)
        {
            LoyaltySession session = new LoyaltySession();
            try
            {
                session.Open(AuthenticationHeaderValue);
                string requestId = AuthenticationHeaderValue.Tenant + AuthenticationHeaderValue.UserName + DateTime.Now.ToString("yyyyMMddHHmmss");
                string parms = "clientId=" + clientId + ", MinModifDate=" + MinModifDate.ToShortDateString();
                session.TraceRequestFlow("GetPointBalance", requestId, parms);
                List<PointDetail> points = session.GetPoints( clientId, MinModifDate );
                session.TraceResponseFlow("GetPointBalance", requestId, points);

                return points.ToArray();
            }
            finally
            {
                session.Close();
            }
        }

        [WebMethod]
        [SoapHeader("AuthenticationHeaderValue")]
        [SoapDocumentMethod("http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltyclient:SavePointBalance",
            RequestElementName = "SavePointBalanceRequest",
            RequestNamespace = "http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltymessages",
            ResponseNamespace = "http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltymessages",
            Use = System.Web.Services.Description.SoapBindingUse.Literal,
            ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("status")]
        public bool SavePointBalance(string clientId, [System.Xml.Serialization.XmlArrayItemAttribute("PointList", Namespace = "http://www.torvozo.com/loyaltyclient/g7service/v1/common", IsNullable = false)] PointDetail[] points)
        {
            LoyaltySession session = new LoyaltySession();
            try
            {
                session.Open(AuthenticationHeaderValue);
                string requestId = AuthenticationHeaderValue.Tenant + AuthenticationHeaderValue.UserName + DateTime.Now.ToString("yyyyMMddHHmmss");
                session.TraceRequestFlow("SavePointBalance", requestId, points);
                bool res = session.SetPoints(clientId, points);
                session.TraceResponseFlow("SavePointBalance", requestId, res);

                return res;
            }
            finally
            {
                session.Close();
            }
        }

        [WebMethod]
        [SoapHeader("AuthenticationHeaderValue")]
        [SoapDocumentMethod("http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltyclient:GetVersion", 
              RequestElementName="GetVersionRequest",
              RequestNamespace="http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltymessages",
              ResponseNamespace="http://www.torvozo.com/loyaltyclient/g7service/v1/loyaltymessages",
              Use=System.Web.Services.Description.SoapBindingUse.Literal,
              ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("LoyaltySystemVersion")]
        public string GetVersion()
        {
            LoyaltySession session = new LoyaltySession();
            return session.GetVersion();
        }
    }
}
