    /*
     * Base ILoginService in which every member returns null and does no other work; subclasses
     * override the virtual methods they support. When TraceHelper.UseMethodCallTracking is on,
     * each method first passes its own reflection metadata to
     * ServicesHelper.TraceMethodNotImplemented. That way, any call that lands on a member nobody
     * overrode shows up in traces.
     */
    using System.Reflection;
    using Torvozo.Helpers;

    namespace Torvozo.Services
    {
        public class LoginService : ILoginService
        {
            /// <summary>
            /// Callers get null rather than an empty array, so code that uses the result has to
            /// test for null before iterating.
            /// </summary>
            public virtual CompanyView[] GetCompanies() 
            {
                if (TraceHelper.UseMethodCallTracking)
                {
                    ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
                }
                return null; 
            }

            /// <summary>
            /// Returns null instead of a validation result for any company, user and password. A
            /// base instance therefore gives no verdict, and callers must treat null as "no
            /// answer".
            /// </summary>
            public virtual LoginValidationView ValidateLogin(CompanyView company, UserView user, string userPassword)
            {
                if (TraceHelper.UseMethodCallTracking)
                {
                    ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
                }
                return null;
            }

            public virtual string TranslateUserId(CompanyView company, string userId)
            { 
                if (TraceHelper.UseMethodCallTracking)
                {
                    ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
                }
                return null; 
            }

            public virtual UserView GetUser(string userId)
            {
                if (TraceHelper.UseMethodCallTracking)
                {
                    ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
                }
                return null;
            }

            public virtual CultureView[] GetCultures()
            {
                if (TraceHelper.UseMethodCallTracking)
                {
                    ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
                }
                return null;
            }

            public virtual CultureView GetCulture(string cultureId)
            {
                if (TraceHelper.UseMethodCallTracking)
                {
                    ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
                }
                return null;
            }

            /// <summary>
            /// Only an override can produce a LoginView. This base returns null for any arguments,
            /// including null ones.
            /// </summary>
            public virtual LoginView CreateLogin(CompanyView company, UserView user, CultureView culture)
            {
                if (TraceHelper.UseMethodCallTracking)
                {
                    ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
                }
                return null;
            }

            public virtual ValidationView FinalizeLoginProcess(LoginView login)
            {
                if (TraceHelper.UseMethodCallTracking)
                {
                    ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
                }
                return null;
            }
        }
    }
