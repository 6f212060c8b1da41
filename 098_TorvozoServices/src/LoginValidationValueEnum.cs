/*
 * Outcome codes for a login check, where zero means all is OK.
 */
namespace Torvozo.Services {

    public enum LoginValidationValueEnum {
        AllIsOK = 0,
        BadCompany = 1,
        BadUser = 2,
        BadUserPassword = 3,
    }
}
