using System;
using System.Reflection;
using Torvozo.Helpers;
using Torvozo.Services;

namespace Torvozo.CRMServices
{
    /// <summary>
    /// Represents a currency view.
    /// </summary>
    [Serializable]
    public class CurrencyView : BaseView
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="CurrencyView"/> class.
        /// </summary>
        public CurrencyView()
            : this(string.Empty)
        { }

        /// <summary>
        /// Initializes a new instance of the <see cref="CurrencyView"/> class.
        /// </summary>
        /// <param name="stringRepresentation">The string representation.</param>
        public CurrencyView(string stringRepresentation)
            : this(Guid.NewGuid().ToString(), stringRepresentation)
        { }

        /// <summary>
        /// Initializes a new instance of the <see cref="CurrencyView"/> class.
        /// </summary>
        /// <param name="id">The id.</param>
        /// <param name="stringRepresentation">The string representation.</param>
        public CurrencyView(string id, string stringRepresentation)
        {
            // The id is kept as given; only the shorter constructors generate a Guid string.
            Id = id;
            StringRepresentation= stringRepresentation;
        }
    }

    /// <summary>
    /// Represents a currency service.
    /// </summary>
    public class CurrencyService : ICurrencyService
    {
        #region ICurrencyService Members
        
        /// <summary>
        /// Gets the main currency.
        /// </summary>
        /// <returns>The main currency</returns>
        public virtual CurrencyView GetMainCurrency()
        {
            // This base implementation does nothing but optionally trace that it is not
            // implemented; subclasses override the virtual methods to supply real behaviour.
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }

            // Null here means no main currency is known, and the manager passes that null straight
            // to its callers.
            return null;
        }

        /// <summary>
        /// Gets the currency.
        /// </summary>
        /// <param name="currencyId">The currency id.</param>
        /// <returns>The requested currency</returns>
        public virtual CurrencyView GetCurrency(string currencyId)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }

            return null;
        }

        /// <summary>
        /// Formats the specified currency.
        /// </summary>
        /// <param name="amount">The amount.</param>
        /// <param name="currency">The currency.</param>
        /// <returns>The amount formated with currency symbol</returns>
        public virtual string Format(decimal amount, CurrencyView currency)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }

            // Returns null instead of a formatted amount, so callers of the base service must cope
            // with a missing string.
            return null;
        }

        /// <summary>
        /// Converts the specified source currency amount to the specified destination currency.
        /// </summary>
        /// <param name="sourceAmount">The source currency amount.</param>
        /// <param name="sourceCurrency">The source currency.</param>
        /// <param name="destinationCurrency">The destination currency.</param>
        /// <returns>The converted amount from source currency to destination currency</returns>
        public virtual decimal Convert(decimal sourceAmount, CurrencyView sourceCurrency, CurrencyView destinationCurrency)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            // decimal.MinValue is returned rather than null because the return type is a value
            // type; it is a real number, so code that does arithmetic on it gets a large negative
            // value instead of an error.
            return decimal.MinValue;
        }        

        #endregion         
    }    

    /// <summary>
    /// Represents a currency service manager.
    /// </summary>
    public sealed class CurrencyServiceManager : ICurrencyService
    {
        private static CurrencyServiceManager _myInstance;

        private System.Collections.Generic.List<ICurrencyService> _registeredServices;

        /// <summary>
        /// Prevents a default instance of the <see cref="CurrencyServiceManager"/> class from being created.
        /// </summary>
        private CurrencyServiceManager()
        { }

        /// <summary>
        /// Gets the singleton.
        /// </summary>
        /// <value>The singleton.</value>
        public static CurrencyServiceManager MyInstance
        {
            get 
            {
                // Unlocked lazy creation; concurrent first access can build two managers and lose
                // registrations made on the replaced one.
                if (_myInstance == null)
                {
                    _myInstance = new CurrencyServiceManager();
                }

                return _myInstance;
            }
        }

        /// <summary>
        /// Gets the registered services.
        /// </summary>
        /// <value>The registered services.</value>
        public System.Collections.Generic.List<ICurrencyService> RegisteredServices
        {
            get 
            {                
                // Lazily created list with the same unlocked check as the singleton above.
                if (_registeredServices == null)
                {
                    _registeredServices = new System.Collections.Generic.List<ICurrencyService>();
                }

                return _registeredServices;        
            }
        }


        #region ICurrencyService Members
        
        /// <summary>
        /// Gets the main currency.
        /// </summary>
        /// <returns>The main currency</returns>
        public CurrencyView GetMainCurrency()
        {
            // A null argument array is passed for this parameterless method instead of an empty
            // one.
            object[] parameters = null;
            return (CurrencyView)ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
        }

        /// <summary>
        /// Gets the currency.
        /// </summary>
        /// <param name="currencyId">The currency id.</param>
        /// <returns>The requested currency</returns>
        public CurrencyView GetCurrency(string currencyId)
        {
            var parameters = new object[] {currencyId};
            return (CurrencyView)ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
        }

        /// <summary>
        /// Formats the specified currency.
        /// </summary>
        /// <param name="amount">The amount.</param>
        /// <param name="currency">The currency.</param>
        /// <returns>The amount formated with currency symbol</returns>
        public string Format(decimal amount, CurrencyView currency)
        {
            var parameters = new object[] { amount, currency };
            return (string)ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
        }

        /// <summary>
        /// Converts the specified source currency amount to the specified destination currency.
        /// </summary>
        /// <param name="sourceAmount">The source currency amount.</param>
        /// <param name="sourceCurrency">The source currency.</param>
        /// <param name="destinationCurrency">The destination currency.</param>
        /// <returns>The converted amount from source currency to destination currency</returns>
        public decimal Convert(decimal sourceAmount, CurrencyView sourceCurrency, CurrencyView destinationCurrency)
        {
            var parameters = new object[] { sourceAmount, sourceCurrency, destinationCurrency };
            var result = ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
            // When no service returns a value the source amount is returned unchanged, which acts
            // as a one-to-one rate; a non-null result of another type makes the unboxing cast
            // throw.
            return (null != result) ? (decimal)result : sourceAmount;
        }

        #endregion        
    }
}
