/*
 * Declares how letter configuration is read, validated and saved, with
 * LetterConfigurationValidationValueEnum naming which setting is bad. A configuration is read
 * either at the default level or at a chosen SettingsLevelEnum. Only the modification-allowed
 * check takes a LoginView.
 */
using Torvozo.Services;

namespace Torvozo.CRMServices
{
    public enum LetterConfigurationValidationValueEnum
    {
        /// <summary>
        /// Zero means no problem was found. Each non-zero value names one setting: the letter
        /// printer, one of two letter templates, the label printer, the label template, the mail
        /// template, or the data export path.
        /// </summary>
        AllIsOK = 0,
        BadLetterPrinter = 1,
        BadReservationLetterTemplate = 2,
        BadNonconformityLetterTemplate = 3,
        BadLabelPrinter = 4,
        BadLabelTemplate = 5,
        BadMailTemplate = 6,
        BadFilePathdataExport = 7
    }

    public interface ILetterService
    {
        LetterConfigurationView GetLetterConfiguration();

        LetterConfigurationView GetLetterConfiguration(SettingsLevelEnum levelToUpdate);

        LetterConfigurationValidationView ValidateLetterConfiguration(LetterConfigurationView letterConfigurationView);

        ValidationView SetLetterConfiguration(LetterConfigurationView letterConfigurationView);

        AttributeTypeView[] GetLetterConfigurationDefaultTemplates();

        ValidationView IsLetterConfigurationModificationAllowed(LoginView login);
    }
}
