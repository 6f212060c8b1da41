/*
 * Declares the contract for reading and changing parent-child links between B2C customers. Each
 * customer is passed as a ShortView, and every call also carries the caller's LoginView. The two
 * queries return ShortView arrays, while the right check and the four add and remove calls report
 * their outcome as a ValidationView.
 */
using Torvozo.Services;

namespace Torvozo.CRMServices
{
    /// <summary>
    /// B2C links service definition.
    /// </summary>
    public interface IB2CCustomerLinkService
    {
        ShortView[] GetChildren(LoginView login, ShortView b2cCustomer);

        ShortView[] GetParents(LoginView login, ShortView b2cCustomer);

        /// <summary>
        /// Checks a right for one specific parent and child pair and a single link operation,
        /// rather than for one customer alone.
        /// </summary>
        ValidationView GetLinkRight(LoginView login, ShortView b2cCustomerParent, ShortView b2cCustomerChild, B2CCustomerLinksFunctionEnum function);

        ValidationView AddParentLink(LoginView login, ShortView b2cCustomerSource, ShortView parentToAdd);

        ValidationView RemoveParentLink(LoginView login, ShortView b2cCustomerSource, ShortView parentToRemove);

        ValidationView AddChildLink(LoginView login, ShortView b2cCustomerSource, ShortView childToAdd);

        ValidationView RemoveChildLink(LoginView login, ShortView b2cCustomerSource, ShortView childToRemove);
    }
}
