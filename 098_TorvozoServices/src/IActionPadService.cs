using System.Collections.Specialized;

namespace Torvozo.Services
{
    /// <summary>
    /// Interface for services that provide action pads
    /// </summary>
    public interface IActionPadService
    {
        /// <summary>
        /// Implementations receive the login so they can tailor the pads shown.
        /// </summary>
        ActionPadView GetMainActionPad(LoginView login, ActionPadRoleEnum role);
    
        ActionPadView GetActionPad(LoginView login, string actionPadId);

        /// <summary>
        /// The parameter is a StringDictionary, whose keys are case-insensitive.
        /// </summary>
        ActionInfoView[] GetActionInfos(LoginView login, string actionInfoId, StringDictionary actionInfoParameter);
    }
}
