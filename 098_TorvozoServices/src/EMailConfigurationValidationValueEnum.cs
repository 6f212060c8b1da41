/*
 * Result of checking an e-mail configuration: AllIsOK is 0, and each other value names one field
 * found bad.
 */
using System.Net.Mail;

namespace Torvozo.Services
{
    #region enums for EMail

    public enum EMailConfigurationValidationValueEnum : int
    {
        AllIsOK,
        BadShipperAddress,
        BadSMTPServerAddress,
        BadSMTPPortNumber,
        BadLogin,
        BadPassword,
        BadFeedbackEMailAddress
    }

    #endregion    
}
