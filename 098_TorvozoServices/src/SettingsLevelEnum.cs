namespace Torvozo.Services {

    /// <summary>
    /// Four settings levels, numbered 0 to 3: company, cash desk, sale profile and user.
    /// </summary>
    public enum SettingsLevelEnum {
        Company = 0,
        CashDesk = 1,
        SaleProfile = 2,
        User = 3,
    }
}
