/*
 * Runs the loyalty application's lifecycle hooks. Start initializes the shared
 * LoyaltySystem.MyInstance, end writes a Verbose trace through its LogSim, and the other handlers
 * do nothing.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.SessionState;

namespace LoyaltyClient
{
    public class Global : System.Web.HttpApplication
    {

        protected void Application_Start(object sender, EventArgs e)
        {
            // Runs once when the application starts, so LogSim can be used by later trace calls.
            LoyaltySystem.MyInstance.Init();
        }

        protected void Session_Start(object sender, EventArgs e)
        {

        }

        protected void Application_BeginRequest(object sender, EventArgs e)
        {

        }

        protected void Application_AuthenticateRequest(object sender, EventArgs e)
        {

        }

        protected void Application_Error(object sender, EventArgs e)
        {

        }

        protected void Session_End(object sender, EventArgs e)
        {

        }

        protected void Application_End(object sender, EventArgs e)
        {
            LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Verbose, "Application End");
        }
    }
}
