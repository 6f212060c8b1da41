using System.Drawing;

using Torvozo.Services;

namespace Torvozo.Services
{
    /// <summary>
    /// Interface for services that provide application configuration
    /// </summary>
    public interface IApplicationService
    {
        /// <summary>
        /// Methods returning ValidationView let a manager combine answers from several services.
        /// </summary>
        ValidationView GetApplicationRight(ApplicationFunctionEnum function);

        string GetApplicationTitle();

        string GetApplicationName();

        Image GetApplicationLogoSmall();

        Image GetApplicationLogoBig();

        Icon GetApplicationIcon();

        string GetApplicationCopyright();

        string GetCopyrightText();

        string GetApplicationVersion();

        /// <summary>
        /// The login is passed so the help path can depend on the user.
        /// </summary>
        string GetHelpFilePath(LoginView login);

        ValidationView IsApplicationSoftwareUpdateAllowed(LoginView login);

        ValidationView IsApplicationSoftwareUpdateAvailable();

        ValidationView IsApplicationConfigurationLevelChoiceAllowed();

        /// <summary>
        /// UpdateApplicationSoftware and DoNotUpdateApplicationSoftware record the user's decision
        /// after the update-available check.
        /// </summary>
        ValidationView UpdateApplicationSoftware();

        ValidationView DoNotUpdateApplicationSoftware();

        ValidationView IsRestartNeededAfterUpdateApplicationSoftware();

        EMailView GetEMailInfo();

        ValidationView GetAddressSearchRight(AddressAttributeTypeView addressAttribute);

        ValidationView UpdateAddressAttribute(AddressAttributeTypeView addressAttribute, AttributeView attribute);
    }
}
