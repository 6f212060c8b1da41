namespace Torvozo.CRMServices {
    using System;
    using Torvozo.Services;

    /// <summary>
    /// Represents the result of a letter configuration validation.
    /// </summary>
    [System.Serializable]
    public class LetterConfigurationValidationView : BaseView {
        #region Constructors

        /// <summary>
        /// Initializes an object in memory which is not bounded with a database object.
        /// </summary>
        public LetterConfigurationValidationView() : this(LetterConfigurationValidationValueEnum.AllIsOK) {

        }

        /// <summary>
        /// Initializes an object in memory which is not bounded with a database object.
        /// </summary>
        /// <param name="value">validation value</param>
        public LetterConfigurationValidationView(LetterConfigurationValidationValueEnum value) : this(value, string.Empty) {

        }

        /// <summary>
        /// Initializes an object in memory which is not bounded with a database object.
        /// </summary>
        /// <param name="value">validation value</param>
        /// <param name="message">message</param>
        public LetterConfigurationValidationView(LetterConfigurationValidationValueEnum value, string message){
            this.Value = value;
            // Stored as passed, so the shorter constructors give an empty string, but a caller of
            // this one can still set null.
            this.Message = message;
        }
        #endregion

        #region Properties
        /// <summary>
        /// Holds AllIsOK when built through the parameterless constructor; the public setter lets
        /// callers change the result after construction.
        /// </summary>
        public LetterConfigurationValidationValueEnum Value { get; set; }
        public string Message { get; set; } 
        #endregion
    }
}
