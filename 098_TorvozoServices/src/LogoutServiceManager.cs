    /*
     * Process-wide ILogoutService that forwards ValidateLogout to the services in
     * RegisteredServices through ServicesHelper.CallMethod and casts the returned object to
     * ValidationView.
     */
    using System.Collections.Generic;
    using System.Reflection;
    using Torvozo.Helpers;

    namespace Torvozo.Services
    {
        public sealed class LogoutServiceManager : ILogoutService
        {
            #region Constructor

            private LogoutServiceManager()
            { }

            #endregion

            #region Objects

            private static LogoutServiceManager _myInstance;
            private List<ILogoutService> _registeredServices;

            /// <summary>
            /// Creates the single instance on first read; the private constructor prevents any
            /// other instance from being made.
            /// </summary>
            public static LogoutServiceManager MyInstance
            {
                get
                {
                    if (_myInstance == null)
                    {
                        _myInstance = new LogoutServiceManager();
                    }

                    return _myInstance;
                }
            }

            /// <summary>
            /// Created on first access. A logout service is registered by adding it to this list
            /// before ValidateLogout is called.
            /// </summary>
            public List<ILogoutService> RegisteredServices
            {
                get
                {
                    if (_registeredServices == null)
                    {
                        _registeredServices = new List<ILogoutService>();
                    }

                    return _registeredServices;
                }
            }

            #endregion

            #region ILogoutService Members

            public ValidationView ValidateLogout(LoginView login)
            {
                // The login is wrapped as the only argument, and a null result from the helper
                // passes through the cast unchanged.
                return (ValidationView)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login });
            }

            #endregion
        }
    }
