using System;

namespace Torvozo.Services
{
    /// <summary>
    /// E-mail settings held as public fields; being serializable, the fields including Password
    /// travel with the object when it is serialized.
    /// </summary>
    [Serializable]
    public class EMailConfigurationView : ConfigurationView
    {
        /// <summary>
        /// Description : Is the address from which will be sent all e-mail
        /// </summary>
        public string ShipperAddress;

        /// <summary>
        /// Description : Is the IP address or machine name of the SMTP server which will be used to send e-mails
        /// </summary>
        public string SMTPServerAddress;

        /// <summary>
        /// Description : Is the SMTP relay port number which will be used to send e-mails
        /// </summary>
        public int SMTPPortNumber;

        /// <summary>
        /// Login and password are passed as given; nothing here checks or hides them.
        /// </summary>
        public string Login;

        public string Password;

        public bool UseSSLEncryption;

        /// <summary>
        /// Only stored here; this file does not use it when sending.
        /// </summary>
        public string FeedbackEMailAddress;

        public EMailConfigurationView(SettingsLevelEnum level)
            : this(Guid.NewGuid().ToString(), string.Empty, level)
        {
        }

        public EMailConfigurationView(string id, string stringRepresentation, SettingsLevelEnum level)
            : base(id, stringRepresentation, level)
        {
        }
    }
}
