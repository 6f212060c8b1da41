/*
 * Holds the outcome of an email configuration check as an enum value plus a message, set through
 * chained constructors.
 */
using System;

using Torvozo.Helpers;

namespace Torvozo.Services
{
    [Serializable]
    public class EMailConfigurationValidationView : BaseView
    {
        #region ctors

        /// <summary>
        /// Defaults to AllIsOK with an empty message by chaining through the other two
        /// constructors.
        /// </summary>
        public EMailConfigurationValidationView() : this(EMailConfigurationValidationValueEnum.AllIsOK) {}

        public EMailConfigurationValidationView(EMailConfigurationValidationValueEnum value) : this(value, String.Empty) {}

        public EMailConfigurationValidationView(EMailConfigurationValidationValueEnum value, String message) 
        {
            this.Value = value;
            // Message is stored as given, so a null argument stays null.
            this.Message = message;
        }

        #endregion ctors

        public EMailConfigurationValidationValueEnum Value { get; set; }
        public string Message { get; set; }
    }
}
