    /*
     * Base ILogoutService whose ValidateLogout returns null for any login. It traces the call only
     * when TraceHelper.UseMethodCallTracking is set, and subclasses override it to do real
     * validation.
     */
    using System.Reflection;
    using Torvozo.Helpers;

    namespace Torvozo.Services
    {
        public class LogoutService : ILogoutService
        {
            public virtual ValidationView ValidateLogout(LoginView login)
            {
                if (TraceHelper.UseMethodCallTracking)
                {
                    ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
                }
                return null; 
            }
        }
    }
