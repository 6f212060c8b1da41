/*
 * Lazily created process-wide singleton that holds the shared database client, the log, and the
 * company code read from application settings. The constructor sets the log level from "logLevel"
 * and reads "CompanyCode". Init must be called separately and starts the client through
 * InitFromWebService; a failure there is only logged, never thrown.
 */
using System.Diagnostics;
using GBasic;
using GGCLient;
using System.Configuration;

namespace LoyaltyClient
{
    /// <summary>
    /// Singleton de LoyaltySystem
    /// </summary>
    public class LoyaltySystem
    {
        private static LoyaltySystem _myInstance;
        private static readonly object _instanceLock = new object();
        public GGCGlobal MyGGClient = new GGCGlobal();
        public Log LogSim;
        private string _companyCode;
        
        private LoyaltySystem()
        {
            int nValue = 0;
            // trace level
            if (!int.TryParse(ConfigurationManager.AppSettings["logLevel"], out nValue))
                nValue = (int)TraceLevel.Error;
            LogSim = new Log("LoyaltyWS.log", nValue);

            _companyCode = string.Empty;
            _companyCode = ConfigurationManager.AppSettings["CompanyCode"];
            LogSim.Trace(TraceLevel.Info, "Company Code: " + _companyCode);
        }

        public void Init()
        {
            LogSim.Trace(TraceLevel.Info, "Start application");
            if (!MyGGClient.GGC.InitFromWebService("GGCLIENT", CompanyCode))
                LogSim.Trace(TraceLevel.Error, "CRM Database: Init failed");
        }

        public static LoyaltySystem MyInstance
        {
            get
            {
                // The lock ensures concurrent first callers build only one instance, and with it
                // only one log and one client.
                lock (_instanceLock)
                {
                    if (_myInstance == null)
                        _myInstance = new LoyaltySystem();

                    return _myInstance;
                }
            }
        }

        public string CompanyCode
        {
            get { return _companyCode; }
        }

        public GCConfig ClientConfig
        {
            get { return this.MyGGClient.GGC.CConfig; }
        }
    }

    public enum TraceLevel
    {
        Off = 0,
        Error = 1,
        Warning = 2,
        Info = 3,
        Verbose = 4
    }
}
