/*
 * Holds a serializable login validation result as a value plus a message, with the shorter
 * constructors chaining down to the two-argument one.
 */
using System;

namespace Torvozo.Services {
    [Serializable]
    public class LoginValidationView : BaseView {
        /// <summary>
        /// Defaults to AllIsOK with an empty message.
        /// </summary>
        public LoginValidationView() : this(LoginValidationValueEnum.AllIsOK) {
        }

        /// <summary>
        /// Message starts as an empty string, not null.
        /// </summary>
        public LoginValidationView(LoginValidationValueEnum value) : this(value, string.Empty) {
        }

        public LoginValidationView(LoginValidationValueEnum value, string message) {
            Value = value;
            Message = message;
        }

        public LoginValidationValueEnum Value { get; set; }
        public string Message { get; set; }
    }
}
