/*
 * Default IEMailService implementation in which every virtual method does the same thing: when
 * TraceHelper.UseMethodCallTracking is on, it passes the current method to
 * ServicesHelper.TraceMethodNotImplemented, then returns null. No argument is read and no state is
 * kept. A subclass overrides the calls it supports, and callers of any it leaves alone get null.
 */
using System.Reflection;
using Torvozo.Helpers;

namespace Torvozo.Services
{
    public class EMailService : IEMailService
    {
        //Configuration methods

        public virtual EMailConfigurationView GetEMailConfiguration()
        {
            // When tracking is off the trace call is skipped entirely, so the method only returns
            // null and has no side effect.
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }

        /// <summary>
        /// Overload taking a settings level; the level is ignored here.
        /// </summary>
        public virtual EMailConfigurationView GetEMailConfiguration(SettingsLevelEnum levelToUpdate)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }

        public virtual EMailConfigurationValidationView ValidateEMailConfiguration(EMailConfigurationView eMailConfiguration)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }
        /// <summary>
        /// Like the other members, it does not touch its argument, so a subclass must override it
        /// for the configuration to be applied anywhere.
        /// </summary>
        public virtual ValidationView SetEMailConfiguration(EMailConfigurationView eMailConfiguration)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }

        public virtual ValidationView IsEMailConfigurationModificationAllowed(LoginView login)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }

        public virtual ValidationView SendEMail(EMailConfigurationView eMailConfiguration, EMailView eMail)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }
    }
}
