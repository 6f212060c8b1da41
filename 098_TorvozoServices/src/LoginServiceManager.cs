    /*
     * Single process-wide ILoginService that forwards each login call to the services in its
     * RegisteredServices list through ServicesHelper. Every method packs its parameters into an
     * object array in declaration order, passes its own MethodBase from
     * MethodInfo.GetCurrentMethod, and casts the returned object to its declared type.
     * GetCompanies goes through CallMethodWithIntersection and all the others through CallMethod,
     * so the helper is fixed per member.
     */
    using System.Collections.Generic;
    using System.Reflection;
    using Torvozo.Helpers;

    namespace Torvozo.Services
    {
        public sealed class LoginServiceManager : ILoginService
        {
            #region Constructor

            /// <summary>
            /// Private, so the only instance is the one MyInstance creates.
            /// </summary>
            private LoginServiceManager()
            { }

            #endregion

            #region Objects

            private static LoginServiceManager _myInstance;
            private List<ILoginService> _registeredServices;

            /// <summary>
            /// Creates the manager on first access and returns that same object on every later
            /// access.
            /// </summary>
            public static LoginServiceManager MyInstance
            {
                get
                {
                    if (_myInstance == null)
                    {
                        _myInstance = new LoginServiceManager();
                    }

                    return _myInstance;
                }
            }

            /// <summary>
            /// Created on first read and handed out by reference. Services are registered by adding
            /// them to this list, and every forwarded call reads it at call time, so a service
            /// added later affects only later calls.
            /// </summary>
            public List<ILoginService> RegisteredServices
            {
                get
                {
                    if (_registeredServices == null)
                    {
                        _registeredServices = new List<ILoginService>();
                    }

                    return _registeredServices;
                }
            }

            #endregion

            #region ILoginService Members

            public CompanyView[] GetCompanies()
            {
                // Passes null rather than an empty array because the method has no parameters. A
                // null result passes through the cast unchanged, but a result that is not a
                // CompanyView[] makes the cast throw InvalidCastException.
                return (CompanyView[])ServicesHelper.CallMethodWithIntersection(RegisteredServices, MethodInfo.GetCurrentMethod(), null); 
            }

            public LoginValidationView ValidateLogin(CompanyView company, UserView user, string userPassword)
            {
                return (LoginValidationView)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] {  company, user, userPassword }); 
            }

            public string TranslateUserId(CompanyView company, string userId)
            {
                return (string)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { company, userId });
            }

            public UserView GetUser(string userId)
            {
                return (UserView)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { userId });
            }

            public CultureView[] GetCultures()
            {
                return (CultureView[])ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), null);
            }

            public CultureView GetCulture(string cultureId)
            {
                return (CultureView)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { cultureId });
            }

            public LoginView CreateLogin(CompanyView company, UserView user, CultureView culture)
            {
                return (LoginView)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { company, user, culture });
            }

            public ValidationView FinalizeLoginProcess(LoginView login)
            {
                return (ValidationView)ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { login });
            }

            #endregion
        }
    }
