using System.Collections.Generic;
using System.Reflection;
using Torvozo.Helpers;
using Torvozo.Services;

namespace Torvozo.CRMServices
{
    /// <summary>
    /// Represents a service to manage links between B2C customers.
    /// </summary>
    public class B2CCustomerLinkService : IB2CCustomerLinkService
    {
        #region IB2CCustomerLinkService Members
    
        /// <summary>
        /// Gets the children.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <param name="b2cCustomer">The B2C customer.</param>
        /// <returns>The list of children</returns>
        public virtual ShortView[] GetChildren(LoginView login, ShortView b2cCustomer)
        {
            // Base stub: every method of this class optionally traces that it is not implemented
            // and returns null, leaving real link handling to overriding services.
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }

            return null;
        }

        /// <summary>
        /// Gets the parents.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <param name="b2cCustomer">The B2C customer.</param>
        /// <returns>The list of parents</returns>
        public virtual ShortView[] GetParents(LoginView login, ShortView b2cCustomer)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }

            // Null here means no parents are returned, not an empty list; callers must check
            // before iterating.
            return null;
        }

        /// <summary>
        /// Gets the link right.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <param name="b2cCustomerParent">The B2C customer parent.</param>
        /// <param name="b2cCustomerChild">The B2C customer child.</param>
        /// <param name="function">The function.</param>
        /// <returns>The validation view</returns>
        public virtual ValidationView GetLinkRight(LoginView login, ShortView b2cCustomerParent, ShortView b2cCustomerChild, B2CCustomerLinksFunctionEnum function)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }

            // A null validation view is returned, so callers cannot treat a missing result as a
            // granted right.
            return null;
        }

        /// <summary>
        /// Adds the parent link.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <param name="b2cCustomerSource">The B2C customer source.</param>
        /// <param name="parentToAdd">The parent to add.</param>
        /// <returns>The validation view</returns>
        public virtual ValidationView AddParentLink(LoginView login, ShortView b2cCustomerSource, ShortView parentToAdd)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }

            // The base service makes no link and reports no validation result.
            return null;
        }

        /// <summary>
        /// Removes the parent link.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <param name="b2cCustomerSource">The B2C customer source.</param>
        /// <param name="parentToRemove">The parent to remove.</param>
        /// <returns>The validation view</returns>
        public virtual ValidationView RemoveParentLink(LoginView login, ShortView b2cCustomerSource, ShortView parentToRemove)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }

            // Nothing is removed here; the null result is what the manager passes back when no
            // overriding service answers.
            return null;
        }

        /// <summary>
        /// Adds the child link.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <param name="b2cCustomerSource">The B2C customer source.</param>
        /// <param name="childToAdd">The child to add.</param>
        /// <returns>The validation view</returns>
        public virtual ValidationView AddChildLink(LoginView login, ShortView b2cCustomerSource, ShortView childToAdd)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }

            // Adding a child is declared apart from adding a parent, so a real service has to
            // override both directions itself.
            return null;
        }

        /// <summary>
        /// Removes the child link.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <param name="b2cCustomerSource">The B2C customer source.</param>
        /// <param name="childToRemove">The child to remove.</param>
        /// <returns>The validation view</returns>
        public virtual ValidationView RemoveChildLink(LoginView login, ShortView b2cCustomerSource, ShortView childToRemove)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }

            // Returns null without removing any link; a real service must override this.
            return null;
        }

        #endregion
    }

    /// <summary>
    /// Represents a B2C customer link service manager.
    /// </summary>
    public sealed class B2CCustomerLinkServiceManager : IB2CCustomerLinkService
    {
        /// <summary>
        /// Lazily created on first access and never reset, so one manager and one list of services
        /// serve the whole process.
        /// </summary>
        private static B2CCustomerLinkServiceManager _myInstance;

        /// <summary>
        /// Stays null until RegisteredServices is first read; use the property to get it.
        /// </summary>
        private List<IB2CCustomerLinkService> _registeredServices;

        /// <summary>
        /// Prevents a default instance of the <see cref="B2CCustomerLinkServiceManager"/> class from being created.
        /// </summary>
        private B2CCustomerLinkServiceManager()
        { }

        /// <summary>
        /// Gets the singleton.
        /// </summary>
        /// <value>The singleton.</value>
        public static B2CCustomerLinkServiceManager MyInstance
        {
            get
            {
                // Unlocked check; two threads calling at once can each create a manager, and
                // registrations on the replaced one are lost.
                if (_myInstance == null)
                {
                    _myInstance = new B2CCustomerLinkServiceManager();
                }

                return _myInstance;
            }
        }

        /// <summary>
        /// Gets the registered services.
        /// </summary>
        /// <value>The registered services.</value>
        public List<IB2CCustomerLinkService> RegisteredServices
        {
            get
            {
                // Same unlocked lazy creation; services added to a discarded list are never
                // called.
                if (_registeredServices == null)
                {
                    _registeredServices = new List<IB2CCustomerLinkService>();
                }

                return _registeredServices;
            }
        }

        #region IB2CCustomerLinkService Members
        
        /// <summary>
        /// Gets the children.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <param name="b2cCustomer">The B2C customer.</param>
        /// <returns>The list of children</returns>
        public ShortView[] GetChildren(LoginView login, ShortView b2cCustomer)
        {
            var parameters = new object[] { login, b2cCustomer };
            // A null result when no service answers is returned as is, not turned into an empty
            // array.
            return (ShortView[])ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
        }

        /// <summary>
        /// Gets the parents.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <param name="b2cCustomer">The B2C customer.</param>
        /// <returns>The list of parents</returns>
        public ShortView[] GetParents(LoginView login, ShortView b2cCustomer)
        {
            var parameters = new object[] { login, b2cCustomer };
            return (ShortView[])ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
        }

        /// <summary>
        /// Gets the link right.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <param name="b2cCustomerParent">The b2c customer parent.</param>
        /// <param name="b2cCustomerChild">The b2c customer child.</param>
        /// <param name="function">The function.</param>
        /// <returns>The validation view</returns>
        public ValidationView GetLinkRight(LoginView login, ShortView b2cCustomerParent, ShortView b2cCustomerChild, B2CCustomerLinksFunctionEnum function)
        {
            var parameters = new object[] { login, b2cCustomerParent, b2cCustomerChild, function };
            // Parent and child keep their declared order in the array, and the function value
            // selects which right is checked.
            return (ValidationView)ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
        }

        /// <summary>
        /// Adds the parent link.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <param name="b2cCustomerSource">The b2c customer source.</param>
        /// <param name="parentToAdd">The parent to add.</param>
        /// <returns>The validation view</returns>
        public ValidationView AddParentLink(LoginView login, ShortView b2cCustomerSource, ShortView parentToAdd)
        {
            var parameters = new object[] { login, b2cCustomerSource, parentToAdd };
            // Source first, then the parent to add, matching the declared parameters that the
            // forwarding relies on.
            return (ValidationView)ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
        }

        /// <summary>
        /// Removes the parent link.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <param name="b2cCustomerSource">The b2c customer source.</param>
        /// <param name="parentToRemove">The parent to remove.</param>
        /// <returns>The validation view</returns>
        public ValidationView RemoveParentLink(LoginView login, ShortView b2cCustomerSource, ShortView parentToRemove)
        {
            var parameters = new object[] { login, b2cCustomerSource, parentToRemove };
            // Source first, then the parent to remove; swapping them would pass the customers to
            // the service in the wrong roles.
            return (ValidationView)ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
        }

        /// <summary>
        /// Adds the child link.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <param name="b2cCustomerSource">The b2c customer source.</param>
        /// <param name="childToAdd">The child to add.</param>
        /// <returns>The validation view</returns>
        public ValidationView AddChildLink(LoginView login, ShortView b2cCustomerSource, ShortView childToAdd)
        {
            var parameters = new object[] { login, b2cCustomerSource, childToAdd };
            // The array order must match the declared parameter order because the values are
            // forwarded positionally.
            return (ValidationView)ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
        }

        /// <summary>
        /// Removes the child link.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <param name="b2cCustomerSource">The b2c customer source.</param>
        /// <param name="childToRemove">The child to remove.</param>
        /// <returns>The validation view</returns>
        public ValidationView RemoveChildLink(LoginView login, ShortView b2cCustomerSource, ShortView childToRemove)
        {
            var parameters = new object[] { login, b2cCustomerSource, childToRemove };
            // Returns whatever validation view the registered services give back, null included.
            return (ValidationView)ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
        }

        #endregion
    }
}
