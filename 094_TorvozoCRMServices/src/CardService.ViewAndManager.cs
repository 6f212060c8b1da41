using System;
using System.Collections.Generic;
using System.Reflection;
using Torvozo.Services;

namespace Torvozo.CRMServices
{
    /// <summary>
    /// Represents a card view.
    /// </summary>
    [Serializable]
    public class CardView : BaseView
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="CardView"/> class.
        /// </summary>
        public CardView()
            : this(Guid.NewGuid().ToString(), string.Empty)
        { }

        /// <summary>
        /// Initializes a new instance of the <see cref="CardView"/> class.
        /// </summary>
        /// <param name="id">The id.</param>
        /// <param name="stringRepresentation">The string representation.</param>
        public CardView(string id, string stringRepresentation)
        {
            // The id is stored as given, so a null or empty id is kept; only the parameterless
            // constructor generates a new Guid string.
            Id = id;
            StringRepresentation = stringRepresentation;
        }

        /// <summary>
        /// Gets or sets the delivery date.
        /// </summary>
        /// <value>The delivery date.</value>
        public DateTime DeliveryDate { get; set; }

        /// <summary>
        /// Gets or sets the creation date.
        /// </summary>
        /// <value>The creation date.</value>
        public DateTime CreationDate { get; set; }

        /// <summary>
        /// Gets or sets the validity end date.
        /// </summary>
        /// <value>The validity end date.</value>
        public DateTime ValidityEndDate { get; set; }

        /// <summary>
        /// Gets or sets the blocking date.
        /// </summary>
        /// <value>The blocking date.</value>
        public DateTime BlockingDate { get; set; }

        /// <summary>
        /// Gets or sets the blocking reason id.
        /// </summary>
        /// <value>The BlockingReasonId.</value>
        public string BlockingReasonId { get; set; }

        /// <summary>
        /// Gets or sets the contract type id.
        /// </summary>
        /// <value>The contract type id.</value>
        public string ContractTypeId { get; set; }

        /// <summary>
        /// Gets or sets the contract id.
        /// </summary>
        /// <value>The contract id.</value>
        public string ContractId { get; set; }

        /// <summary>
        /// Gets or sets the favourite.
        /// </summary>
        /// <value>The favourite.</value>
        public bool Favourite { get; set; }
    }

    /// <summary>
    /// Represents a card service manager.
    /// </summary>
    public sealed class CardServiceManager : ICardService
    {
        /// <summary>
        /// Lazily created on first access and never reset, so every caller shares one manager and
        /// one list of registered services for the life of the process.
        /// </summary>
        private static CardServiceManager _myInstance;

        /// <summary>
        /// Stays null until RegisteredServices is first read; code inside this class should go
        /// through the property so it never sees a null list.
        /// </summary>
        private List<ICardService> _registeredServices;

        /// <summary>
        /// Prevents a default instance of the <see cref="CardServiceManager"/> class from being created.
        /// </summary>
        private CardServiceManager()
        { }

        /// <summary>
        /// Gets the singleton.
        /// </summary>
        /// <value>The singleton.</value>
        public static CardServiceManager MyInstance
        {
            get
            {
                // The check and the assignment are not locked, so two threads reaching this at
                // once can each build a manager, and registrations made on the one that is
                // replaced are lost.
                if (_myInstance == null)
                {
                    _myInstance = new CardServiceManager();
                }

                return _myInstance;
            }
        }

        /// <summary>
        /// Gets the registered services.
        /// </summary>
        /// <value>The registered services.</value>
        public List<ICardService> RegisteredServices
        {
            get
            {
                // Same unlocked lazy creation as the singleton; concurrent first reads can produce
                // two lists, and services added to the discarded list are never called.
                if (_registeredServices == null)
                {
                    _registeredServices = new List<ICardService>();
                }

                return _registeredServices;
            }
        }

        #region ICardService Members
        
        /// <summary>
        /// Gets the card right.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <param name="b2cCustomerShortView">The B2C customer short view.</param>
        /// <param name="card">The card.</param>
        /// <param name="function">The function.</param>
        /// <returns>The validation view</returns>
        public ValidationView GetCardRight(LoginView login, ShortView b2cCustomerShortView, CardView card,
                                           CardFunctionEnum function)
        {
            // The array order must match the declared parameter order exactly, because the call is
            // routed by the reflected current method and these values are passed on positionally.
            var parameters = new object[] { login, b2cCustomerShortView, card, function };
            // A null result from the registered services is passed straight to the caller; the
            // cast only throws if a service returns an object of another type.
            return (ValidationView)ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
        }

        /// <summary>
        /// Warns if null on B2C customer selection.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <returns>True if warning or blocking</returns>
        public bool WarnIfNullOnB2CCustomerSelection(LoginView login)
        {
            var parameters = new object[] { login };
            var result = ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
            // Anything that is not a bool, including null when no service answers, counts as true,
            // so the caller is warned whenever no registered service gives an explicit false.
            return !(result is bool) || (bool)result;
        }

        /// <summary>
        /// Warns if blocked on B2C customer selection.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <param name="b2cCustomerShortView">The B2C customer short view.</param>
        /// <param name="card">The card.</param>
        /// <returns>True if warning</returns>
        public bool WarnIfBlockedOnB2CCustomerSelection(LoginView login, ShortView b2cCustomerShortView, CardView card)
        {
            var parameters = new object[] { login, b2cCustomerShortView, card };
            var result = ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
            // Unlike the null check above, a missing or non-bool result counts as false, so no
            // warning is raised unless a service explicitly returns true.
            return (result is bool) && (bool)result;
        }

        /// <summary>
        /// Warns if out of date on B2C customer selection.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <param name="b2cCustomerShortView">The B2C customer short view.</param>
        /// <param name="card">The card.</param>
        /// <returns>True if warning or blocking</returns>
        public bool WarnIfOutOfDateOnB2CCustomerSelection(LoginView login, ShortView b2cCustomerShortView, CardView card)
        {
            var parameters = new object[] { login, b2cCustomerShortView, card };
            var result = ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
            // Also false on a missing or non-bool result, so an out-of-date warning needs an
            // explicit true from a registered service.
            return (result is bool) && (bool)result;
        }
       
        /// <summary>
        /// Creates the card.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <param name="b2cCustomerShortView">The B2C customer short view.</param>
        /// <returns>
        /// The new created card
        /// </returns>
        public CardView CreateCard(LoginView login, ShortView b2cCustomerShortView)
        {
            var parameters = new object[] { login, b2cCustomerShortView };
            // The manager does not build the card itself; with no registered service that returns
            // one, the caller receives null rather than a new CardView.
            return (CardView)ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
        }

        /// <summary>
        /// Gets the card.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <param name="b2cCustomerShortView">The B2C customer short view.</param>
        /// <param name="id">The id.</param>
        /// <returns>
        /// The requested card
        /// </returns>
        public CardView GetCard(LoginView login, ShortView b2cCustomerShortView, string id)
        {
            var parameters = new object[] { login, b2cCustomerShortView, id };
            return (CardView)ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
        }

        /// <summary>
        /// Gets the cards.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <param name="b2cCustomerShortView">The B2C customer short view.</param>
        /// <returns>The list of cards</returns>
        public CardView[] GetCards(LoginView login, ShortView b2cCustomerShortView)
        {
            var parameters = new object[] { login, b2cCustomerShortView };
            // May be null rather than an empty array when no service supplies cards, so callers
            // that iterate the result need a null check.
            return (CardView[])ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
        }

        /// <summary>
        /// Updates the specified card.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <param name="b2cCustomerShortView">The B2C customer short view.</param>
        /// <param name="card">The card.</param>
        /// <param name="printCard">Print card and label</param>
        /// <returns>The validation view</returns>
        public ValidationView UpdateCard(LoginView login, ShortView b2cCustomerShortView, CardView card, bool printCard)
        {
            // The print flag travels with the update in the same call, so printing the card and
            // label is decided by the registered service, not here.
            var parameters = new object[] { login, b2cCustomerShortView, card, printCard };
            return (ValidationView)ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
        }

        /// <summary>
        /// Blocks the specified card.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <param name="b2cCustomerShortView">The B2C customer short view.</param>
        /// <param name="card">The card.</param>
        /// <param name="blockAllApplications">if set to <c>true</c> block all applications on card</param>
        /// <returns>The validation view</returns>
        public ValidationView BlockCard(LoginView login, ShortView b2cCustomerShortView, CardView card, bool blockAllApplications)
        {
            // The flag chooses between blocking only the card and blocking every application on
            // it; the manager just forwards it.
            var parameters = new object[] { login, b2cCustomerShortView, card, blockAllApplications };
            return (ValidationView)ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
        }

        /// <summary>
        /// Unblocks the specified card.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <param name="b2cCustomerShortView">The B2C customer short view.</param>
        /// <param name="card">The card.</param>
        /// <param name="unblockAllApplications">if set to <c>true</c> unblock all applications on card</param>
        /// <returns>The validation view</returns>
        public ValidationView UnblockCard(LoginView login, ShortView b2cCustomerShortView, CardView card, bool unblockAllApplications)
        {
            var parameters = new object[] { login, b2cCustomerShortView, card, unblockAllApplications };
            return (ValidationView)ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
        }

        /// <summary>
        /// Deletes the specified card.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <param name="b2cCustomerShortView">The B2C customer short view.</param>
        /// <param name="card">The card.</param>
        /// <returns>The validation view</returns>
        public ValidationView DeleteCard(LoginView login, ShortView b2cCustomerShortView, CardView card)
        {
            var parameters = new object[] { login, b2cCustomerShortView, card };
            return (ValidationView)ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
        }

        /// <summary>
        /// Gets the list item.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <param name="card">The card.</param>
        /// <param name="cardDataList">The card data list.</param>
        /// <returns>The requested data</returns>
        public ShortView[] GetListItem(LoginView login, CardView card, CardDataListEnum cardDataList)
        {
            var parameters = new object[] { login, card, cardDataList };
            // The enum value selects which list is returned; a null result is passed back
            // unchanged.
            return (ShortView[])ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
        }

        /// <summary>
        /// Sets the captured card id.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <param name="CardId">The card id.</param>
        /// <returns>The validation view</returns>
        public ValidationView SetCapturedCardId(LoginView login, string CardId)
        {
            // The parameter name is capitalised, but only its position in the array matters for
            // forwarding.
            var parameters = new object[] { login, CardId};
            return (ValidationView)ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
        }

        /// <summary>
        /// Gets the captured card id.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <returns>The captured card id</returns>
        public string GetCapturedCardId(LoginView login)
        {
            var parameters = new object[] { login };
            // Returns null when no registered service reports a captured card id.
            return (string)ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
        }
        #endregion
    }    
}
