/*
 * Single shared entry point for e-mail operations that forwards each IEMailService call to the
 * services in RegisteredServices through ServicesHelper. Each method packs its arguments into an
 * object array in signature order, passes its own MethodBase, and casts the helper's object result
 * to the declared return type. The only state is the lazily created instance and its service list,
 * which callers fill through the list returned by RegisteredServices.
 */
using System.Collections.Generic;
using System.Reflection;

namespace Torvozo.Services
{
    public sealed class EMailServiceManager : IEMailService
    {
        /// <summary>
        /// Set on the first read of MyInstance and never reassigned afterwards.
        /// </summary>
        private static EMailServiceManager _myInstance = null;

        /// <summary>
        /// Private, so MyInstance is the only way to obtain an instance.
        /// </summary>
        private EMailServiceManager()
        {
        }

        /// <summary>
        /// Retrieve the unique instance of the EMailServiceManager class
        /// </summary>
        public static EMailServiceManager MyInstance
        {
            get
            {
                if (EMailServiceManager._myInstance == null)
                {
                    EMailServiceManager._myInstance = new EMailServiceManager();
                }
                return EMailServiceManager._myInstance;
            }
        }

        private List<IEMailService> _registeredServices;

        /// <summary>
        /// Gets a list of services that are registered to the unique instance
        /// </summary>
        public List<IEMailService> RegisteredServices
        {
            get
            {
                // Created on first read, so callers never get null and items added to the returned
                // list stay registered.
                if (_registeredServices == null)
                {
                    _registeredServices = new List<IEMailService>();
                }
                return _registeredServices;
            }
        }

        public EMailConfigurationView GetEMailConfiguration()
        {
            // There are no arguments, so null is passed rather than an empty array.
            object[] parameters = null;
            return (EMailConfigurationView)ServicesHelper.CallMethod(this.RegisteredServices, MethodInfo.GetCurrentMethod(), parameters);
        }

        public EMailConfigurationView GetEMailConfiguration(SettingsLevelEnum levelToUpdate)
        {
            object[] parameters = { levelToUpdate };
            return (EMailConfigurationView)ServicesHelper.CallMethod(this.RegisteredServices, MethodInfo.GetCurrentMethod(), parameters);
        }

        public EMailConfigurationValidationView ValidateEMailConfiguration(EMailConfigurationView eMailConfiguration)
        {
            object[] parameters = { eMailConfiguration };
            return (EMailConfigurationValidationView)ServicesHelper.CallMethod(this.RegisteredServices, MethodInfo.GetCurrentMethod(), parameters);
        }

        public ValidationView SetEMailConfiguration(EMailConfigurationView eMailConfiguration)
        {
            object[] parameters = { eMailConfiguration };
            return (ValidationView)ServicesHelper.CallMethod(this.RegisteredServices, MethodInfo.GetCurrentMethod(), parameters);
        }


        public ValidationView IsEMailConfigurationModificationAllowed(LoginView login)
        {
            object[] parameters = { login };
            // This is the only member that goes through CallMethodWithIntersection instead of
            // CallMethod.
            return (ValidationView)ServicesHelper.CallMethodWithIntersection(this.RegisteredServices, MethodInfo.GetCurrentMethod(), parameters);
        }

        public ValidationView SendEMail(EMailConfigurationView eMailConfiguration, EMailView eMail)
        {
            // The order must follow the signature: configuration first, then the mail.
            object[] parameters = { eMailConfiguration, eMail };
            return (ValidationView)ServicesHelper.CallMethod(this.RegisteredServices, MethodInfo.GetCurrentMethod(), parameters);
        }
    }
}
