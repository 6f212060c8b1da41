/*
 * Contract for reading, validating, storing and sending with an e-mail configuration. One overload
 * reads it for a given settings level, and the right to modify it is checked per login.
 */
using Torvozo.Services;

namespace Torvozo.Services
{
    public interface IEMailService
    {
        EMailConfigurationView GetEMailConfiguration();

        EMailConfigurationView GetEMailConfiguration(SettingsLevelEnum levelToUpdate);
    
        EMailConfigurationValidationView ValidateEMailConfiguration(EMailConfigurationView eMailConfiguration);

        ValidationView SetEMailConfiguration(EMailConfigurationView eMailConfiguration);

        ValidationView IsEMailConfigurationModificationAllowed(LoginView login);
    
        ValidationView SendEMail(EMailConfigurationView eMailConfiguration, EMailView eMail);
    }
}
