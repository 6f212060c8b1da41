using Torvozo.Services;

namespace Torvozo.Services
{
    /// <summary>
    /// Interface to implement for services that clear session objects in services
    /// </summary>
    public interface ILogoutService
    {
        /// <summary>
        /// Each service clears its own session objects for the login.
        /// </summary>
        ValidationView ValidateLogout(LoginView login);
    }
}
