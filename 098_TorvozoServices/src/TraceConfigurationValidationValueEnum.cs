namespace Torvozo.Services {

    /// <summary>
    /// Outcome codes for a trace configuration check, with zero meaning all is OK.
    /// </summary>
    public enum TraceConfigurationValidationValueEnum {
        AllIsOK = 0,
        BadEMailAddress = 1,
    }
}
