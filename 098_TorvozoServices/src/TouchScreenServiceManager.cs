/*
 * Single shared entry point that forwards the touch-screen right query to the services callers add
 * to RegisteredServices, which is created on first access. The answers are combined by
 * intersection: the first ValidationView is ANDed with later ones, and the query stops at the
 * first false.
 */
using System.Collections.Generic;
using System.Reflection;

namespace Torvozo.Services
{
    public sealed class TouchScreenServiceManager : ITouchScreenService
    {
        #region Singleton

        private static TouchScreenServiceManager _myInstance;

        private TouchScreenServiceManager() { }

        public static TouchScreenServiceManager MyInstance
        {
            get
            {
                if (_myInstance == null)
                    _myInstance = new TouchScreenServiceManager();

                return _myInstance;
            }
        }

        #endregion

        private List<ITouchScreenService> _registeredServices;

        public List<ITouchScreenService> RegisteredServices
        {
            get
            {
                if (_registeredServices == null)
                    _registeredServices = new List<ITouchScreenService>();

                return _registeredServices;
            }
        }

        #region ITouchScreenService Members

        public ValidationView GetTouchScreenRight()
        {
            object[] parameters = new object[] { };
            // Passing the current method makes ServicesHelper find each service's public,
            // parameterless GetTouchScreenRight. The result is null when no registered service
            // gives a non-null answer.
            return (ValidationView)ServicesHelper.CallMethodWithIntersection(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
        }
        #endregion
    }
}
