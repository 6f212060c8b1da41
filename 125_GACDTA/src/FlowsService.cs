// Client proxy of the DTA back office's flows web service. 071_GDTAImport imports its namespace but
// calls none of its methods, so the client holds none.
using System.Web.Services;
using System.Web.Services.Protocols;

namespace GACDTA.FlowsService
{
    [WebServiceBinding(Name = "TorvozoFlowsServiceSoap", Namespace = "http://www.torvozo.com/dtaservice/v9_1/flows")]
    public class TorvozoFlowsService : SoapHttpClientProtocol
    {
    }
}
