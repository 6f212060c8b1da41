using System;
using System.Reflection;
using Torvozo.Helpers;
using Torvozo.Services;

namespace Torvozo.CRMServices
{
    /// <summary>
    /// Represents a letter configuration.
    /// </summary>
    [Serializable]
    public class LetterConfigurationView : ConfigurationView
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="LetterConfigurationView"/> class.
        /// </summary>
        /// <param name="level">The level.</param>
        public LetterConfigurationView(SettingsLevelEnum level)
            : this(null, null, level)
        { }
        
        /// <summary>
        /// Initializes a new instance of the <see cref="LetterConfigurationView"/> class.
        /// </summary>
        /// <param name="id">The id.</param>
        /// <param name="stringRepresentation">The string representation.</param>
        /// <param name="level">The level.</param>
        public LetterConfigurationView(string id, string stringRepresentation, SettingsLevelEnum level)
            : this(id, stringRepresentation, level, string.Empty, false, AutomaticLetterLabelProductionModeEnum.AfterEachReservation, 
            string.Empty, false, AutomaticLetterLabelProductionModeEnum.AtConformityChecking, false, AutomaticLetterLabelProductionModeEnum.AtConformityChecking, string.Empty,
            string.Empty, false, AutomaticLetterLabelProductionModeEnum.AfterEachReservation, string.Empty, 
            false, AutomaticLetterLabelProductionModeEnum.AfterEachReservation, string.Empty, string.Empty, 
            false, AutomaticLetterLabelProductionModeEnum.AfterEachReservation, string.Empty, string.Empty, 
            false, AutomaticDataExportProductionModeEnum.OneFilePerDay, string.Empty, false)
        { }
        
        /// <summary>
        /// Initializes a new instance of the <see cref="LetterConfigurationView"/> class.
        /// </summary>
        /// <param name="id">The id.</param>        
        /// <param name="stringRepresentation">The string representation.</param>
        /// <param name="level">The level.</param>
        /// <param name="letterPrinter">The letter printer.</param>
        /// <param name="produceReservationLetter">Indicates if a reservation letter has to be produced automatically.</param>
        /// <param name="reservationLetterProductionMode">The reservation letter production mode.</param>
        /// <param name="reservationLetterTemplate">The reservation letter template.</param>
        /// <param name="produceNonconformityLetter">Indicates if a non conformity letter has to be produced automatically.</param>
        /// <param name="nonConformityLetterProductionMode">The non conformity letter production mode.</param>
        /// <param name="produceNonconformityLabel">Indicates if a non conformity label has to be produced automatically.</param>
        /// <param name="nonConformityLabelProductionMode">The non conformity label production mode.</param>
        /// <param name="nonconformityLetterTemplate">The non conformity letter template.</param>
        /// <param name="labelPrinter">The label printer.</param>
        /// <param name="produceLabel">Indicates if a reservation label has to be produced automaticaly.</param>
        /// <param name="labelProductionMode">The label production mode.</param>
        /// <param name="labelTemplate">The label template.</param>
        /// <param name="produceReservationMail">Indicates if a reservation mail has to be produced automaticaly.</param>
        /// <param name="reservationMailProductionMode">The reservation mail production mode.</param>
        /// <param name="reservationMailTemplate">The reservation mail template.</param>
        /// <param name="reservationMailSubject">The reservation mail subject.</param>
        /// <param name="produceNonConformityMail">Indicates if a non conformity mail has to be produced automatically.</param>
        /// <param name="nonConformityMailProductionMode">The non conformity mail production mode.</param>
        /// <param name="nonConformityMailTemplate">The non conformity mail template.</param>
        /// <param name="nonConformityMailSubject">The non conformity mail subject.</param>
        /// <param name="produceDataExport">Indicates if the file must be generated</param>
        /// <param name="dataExportProductionMode">The production mode.</param>
        /// <param name="filePathDataExport">The export file destination.</param>
        /// <param name="produceIssuingReport">Print issuing report</param>        
        public LetterConfigurationView(string id, string stringRepresentation, SettingsLevelEnum level, string letterPrinter, 
            bool produceReservationLetter, AutomaticLetterLabelProductionModeEnum reservationLetterProductionMode, string reservationLetterTemplate,
            bool produceNonconformityLetter, AutomaticLetterLabelProductionModeEnum nonConformityLetterProductionMode, 
            bool produceNonconformityLabel, AutomaticLetterLabelProductionModeEnum nonConformityLabelProductionMode, string nonconformityLetterTemplate,
            string labelPrinter, bool produceLabel, AutomaticLetterLabelProductionModeEnum labelProductionMode, string labelTemplate, 
            bool produceReservationMail, AutomaticLetterLabelProductionModeEnum reservationMailProductionMode, string reservationMailTemplate, string reservationMailSubject,
            bool produceNonConformityMail, AutomaticLetterLabelProductionModeEnum nonConformityMailProductionMode, string nonConformityMailTemplate, string nonConformityMailSubject,
            bool produceDataExport, AutomaticDataExportProductionModeEnum dataExportProductionMode, string filePathDataExport, bool produceIssuingReport)
            : base(id, stringRepresentation, level)
        {
            // Each argument is copied to the property of the same role; the argument list is long
            // and mostly alternates flag, mode and template, so a swapped pair of same-typed
            // arguments would compile but store the wrong setting.
            LetterPrinter = letterPrinter;
            ProduceReservationLetter = produceReservationLetter;
            ReservationLetterProductionMode = reservationLetterProductionMode;
            ReservationLetterTemplate = reservationLetterTemplate;
            // Both the nonconformity letter and label flags are set before the one shared
            // nonconformity letter template; there is no separate nonconformity label template in
            // this view.
            ProduceNonconformityLetter = produceNonconformityLetter;
            NonConformityLetterProductionMode = nonConformityLetterProductionMode;
            ProduceNonconformityLabel = produceNonconformityLabel;
            NonConformityLabelProductionMode = nonConformityLabelProductionMode;
            NonconformityLetterTemplate = nonconformityLetterTemplate;
            LabelPrinter = labelPrinter;
            ProduceLabel = produceLabel;
            LabelProductionMode = labelProductionMode;
            LabelTemplate = labelTemplate;
            ProduceReservationMail = produceReservationMail;
            ReservationMailProductionMode = reservationMailProductionMode;
            ReservationMailTemplate = reservationMailTemplate;            
            ReservationMailSubject = reservationMailSubject;
            ProduceNonConformityMail = produceNonConformityMail;
            NonConformityMailProductionMode = nonConformityMailProductionMode;
            NonConformityMailTemplate = nonConformityMailTemplate;
            NonConformityMailSubject = nonConformityMailSubject;
            // The data export uses its own production mode enum, unlike the letters, labels and
            // mails, which share AutomaticLetterLabelProductionModeEnum.
            ProduceDataExport = produceDataExport;
            DataExportProductionMode = dataExportProductionMode;
            FilePathDataExport = filePathDataExport;
            // With the two-argument-plus-level constructor this is false, as are all produce
            // flags, so a default configuration produces nothing automatically.
            ProduceIssuingReport = produceIssuingReport;
        }        
        
        /// <summary>
        /// Gets or sets the letter printer.
        /// </summary>
        /// <value>The letter printer.</value>
        public string LetterPrinter { get; set; }
        
        /// <summary>
        /// Gets or sets a value indicating whether [produce reservation letter].
        /// </summary>
        /// <value>
        /// 	<c>true</c> if [produce reservation letter]; otherwise, <c>false</c>.
        /// </value>
        public bool ProduceReservationLetter { get; set; }

        /// <summary>
        /// Gets or sets the reservation letter production mode.
        /// </summary>
        /// <value>The reservation letter production mode.</value>
        public AutomaticLetterLabelProductionModeEnum ReservationLetterProductionMode { get; set; }
        
        /// <summary>
        /// Gets or sets the reservation letter template.
        /// </summary>
        /// <value>The reservation letter template.</value>
        public string ReservationLetterTemplate { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether [produce nonconformity letter].
        /// </summary>
        /// <value>
        /// 	<c>true</c> if [produce nonconformity letter]; otherwise, <c>false</c>.
        /// </value>
        public bool ProduceNonconformityLetter{ get; set; }

        /// <summary>
        /// Gets or sets the non conformity letter production mode.
        /// </summary>
        /// <value>The non conformity letter production mode.</value>
        public AutomaticLetterLabelProductionModeEnum NonConformityLetterProductionMode { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether [produce nonconformity label].
        /// </summary>
        /// <value>
        /// 	<c>true</c> if [produce nonconformity label]; otherwise, <c>false</c>.
        /// </value>
        public bool ProduceNonconformityLabel { get; set; }

        /// <summary>
        /// Gets or sets the non conformity label production mode.
        /// </summary>
        /// <value>The non conformity label production mode.</value>
        public AutomaticLetterLabelProductionModeEnum NonConformityLabelProductionMode { get; set; }
        
        /// <summary>
        /// Gets or sets the nonconformity letter template.
        /// </summary>
        /// <value>The nonconformity letter template.</value>
        public string NonconformityLetterTemplate { get; set; }
        
        /// <summary>
        /// Gets or sets the label printer.
        /// </summary>
        /// <value>The label printer.</value>
        public string LabelPrinter { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether [produce reservation label].
        /// </summary>
        /// <value>
        /// 	<c>true</c> if [produce reservation label]; otherwise, <c>false</c>.
        /// </value>
        public bool ProduceLabel { get; set; }
      
        /// <summary>
        /// Gets or sets the label production mode.
        /// </summary>
        /// <value>The label production mode.</value>
        public AutomaticLetterLabelProductionModeEnum LabelProductionMode { get; set; }
     
        /// <summary>
        /// Gets or sets the label template.
        /// </summary>
        /// <value>The label template.</value>
        public string LabelTemplate { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether [produce reservation mail].
        /// </summary>
        /// <value>
        /// 	<c>true</c> if [produce reservation mail]; otherwise, <c>false</c>.
        /// </value>
        public bool ProduceReservationMail { get; set; }
        
        /// <summary>
        /// Gets or sets the reservation mail production mode.
        /// </summary>
        /// <value>The reservation mail production mode.</value>
        public AutomaticLetterLabelProductionModeEnum ReservationMailProductionMode { get; set; }
      
        /// <summary>
        /// Gets or sets the reservation mail template.
        /// </summary>
        /// <value>The reservation mail template.</value>
        public string ReservationMailTemplate { get; set; }

        /// <summary>
        /// Gets or sets the reservation mail subject.
        /// </summary>
        /// <value>The reservation mail subject.</value>
        public string ReservationMailSubject { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether [produce non conformity mail].
        /// </summary>
        /// <value>
        /// 	<c>true</c> if [produce non conformity mail]; otherwise, <c>false</c>.
        /// </value>
        public bool ProduceNonConformityMail { get; set; }

        /// <summary>
        /// Gets or sets the non conformity mail production mode.
        /// </summary>
        /// <value>The non conformity mail production mode.</value>
        public AutomaticLetterLabelProductionModeEnum NonConformityMailProductionMode { get; set; }

        /// <summary>
        /// Gets or sets the non conformity mail template.
        /// </summary>
        /// <value>The non conformity mail template.</value>
        public string NonConformityMailTemplate { get; set; }

        /// <summary>
        /// Gets or sets the non conformity mail subject.
        /// </summary>
        /// <value>The non conformity mail subject.</value>
        public string NonConformityMailSubject { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether [produce data export].
        /// </summary>
        /// <value>
        /// 	<c>true</c> if [produce data export]; otherwise, <c>false</c>.
        /// </value>
        public bool ProduceDataExport { get; set; }
        
        /// <summary>
        /// Gets or sets the data export production mode.
        /// </summary>
        /// <value>The data export production mode.</value>
        public AutomaticDataExportProductionModeEnum DataExportProductionMode { get; set; }
        
        /// <summary>
        /// Gets or sets the file path data export.
        /// </summary>
        /// <value>The file path data export.</value>
        public string FilePathDataExport { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether [produce issuing report].
        /// </summary>
        /// <value>
        /// 	<c>true</c> if [produce issuing report]; otherwise, <c>false</c>.
        /// </value>
        public bool ProduceIssuingReport { get; set; }
    }
   
    /// <summary>
    /// Represents a letter service.
    /// </summary>
    public class LetterService : ILetterService
    {
        #region ILetterService Members
        
        /// <summary>
        /// Gets the letter configuration.
        /// </summary>
        /// <returns>The requested letter configuration</returns>
        public virtual LetterConfigurationView GetLetterConfiguration()
        {
            // Base stub: every method of this class optionally traces that it is not implemented
            // and returns null, so configuration only works through an overriding service.
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }

            return null;
        }

        /// <summary>
        /// Gets the letter configuration.
        /// </summary>
        /// <param name="levelToUpdate">The level to update.</param>
        /// <returns>The requested letter configuration</returns>
        public virtual LetterConfigurationView GetLetterConfiguration(SettingsLevelEnum levelToUpdate)
        {
            // The level overload returns null as well; callers cannot fall back to a default
            // configuration from this class.
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }

            return null;
        }

        /// <summary>
        /// Validates the letter configuration.
        /// </summary>
        /// <param name="letterConfigurationView">The configuration.</param>
        /// <returns>The validation view</returns>
        public virtual LetterConfigurationValidationView ValidateLetterConfiguration(LetterConfigurationView letterConfigurationView)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }

            // Returns no validation result, so a null must not be read as a passed validation.
            return null;
        }

        /// <summary>
        /// Sets the letter configuration.
        /// </summary>
        /// <param name="letterConfigurationView">The letter configuration view.</param>
        /// <returns>The validation view</returns>
        public virtual ValidationView SetLetterConfiguration(LetterConfigurationView letterConfigurationView)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }

            // Nothing is saved here; the null result gives no confirmation that the configuration
            // was stored.
            return null;
        }

        /// <summary>
        /// Gets the letter configuration default templates.
        /// </summary>
        /// <returns>The list of default letter templates</returns>
        public virtual AttributeTypeView[] GetLetterConfigurationDefaultTemplates()
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }

            // Null rather than an empty list of default templates.
            return null;
        }

        /// <summary>
        /// Determines whether [is letter configuration modification allowed] [the specified login].
        /// </summary>
        /// <param name="login">The login.</param>
        /// <returns>
        /// OK if the current user is allowed to change the letter configuration
        /// </returns>
        public virtual ValidationView IsLetterConfigurationModificationAllowed(LoginView login)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }

            // A null result gives no permission answer, so callers must not treat it as OK.
            return null;
        }

        #endregion
    }
}
