using System;
using Torvozo.Services;

namespace Torvozo.CRMServices
{
    /// <summary>
    /// Currency service definition.
    /// </summary>
    public interface ICurrencyService
    {
        /// <summary>
        /// Takes no login, unlike most services here.
        /// </summary>
        CurrencyView GetMainCurrency();

        CurrencyView GetCurrency(string currencyId);

        /// <summary>
        /// Renders an amount as text according to the given currency.
        /// </summary>
        string Format(decimal amount, CurrencyView currency);

        /// <summary>
        /// Convert between currencies
        /// </summary>
        /// <param name="sourceAmount">An amount expressed in a given currency</param>
        /// <param name="sourceCurrency">The source currency</param>
        /// <param name="destinationCurrency">Target currency</param>
        decimal Convert(decimal sourceAmount, CurrencyView sourceCurrency, CurrencyView destinationCurrency);
    }
}
