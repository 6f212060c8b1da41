/*
 * Contract for the login steps: listing companies and cultures, mapping a typed user id, checking
 * a password, and building a LoginView from a company, user and culture. FinalizeLoginProcess then
 * takes that LoginView.
 */
using Torvozo.Services;

namespace Torvozo.Services
{
    /// <summary>
    /// Interface to implement for services that provide security for applications
    /// </summary>
    public interface ILoginService
    {
        CompanyView[] GetCompanies();

        string TranslateUserId(CompanyView company, string userId);

        LoginValidationView ValidateLogin(CompanyView company, UserView user, string userPassword);

        UserView GetUser(string userId);

        CultureView[] GetCultures();

        CultureView GetCulture(string cultureId);

        LoginView CreateLogin(CompanyView company, UserView user, CultureView culture);

        ValidationView FinalizeLoginProcess(LoginView login);
    }
}
