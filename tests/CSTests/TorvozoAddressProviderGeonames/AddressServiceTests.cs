using System.Globalization;
using System.Threading;
using Torvozo.AddressProviderGeonames;
using Torvozo.AddressProviderServices;
using Xunit;

namespace CSTests.TorvozoAddressProviderGeonames
{
    /// <summary>
    /// The address search as a customer form makes it, through IAddressService, against the GeoNames
    /// stand-in (stubs/geonames/start.sh, which setup.sh runs) named by the library's config file.
    /// </summary>
    public class AddressServiceTests
    {
        /// <summary>The provider takes its default country from the user's culture, here France.</summary>
        private static IAddressService NewAddressService()
        {
            var culture = Thread.CurrentThread.CurrentCulture;
            Thread.CurrentThread.CurrentCulture = new CultureInfo("fr-FR");
            try { return new AddressService(); }
            finally { Thread.CurrentThread.CurrentCulture = culture; }
        }

        [Fact]
        public void AddressIsFoundByZipCodeAndCountry()
        {
            var addressService = NewAddressService();
            var address = addressService.GetAddressByZipCodeAndCountryCode("FR", " 73120 ");
            Assert.True(addressService.IsAddressSearchAvailable);
            Assert.Equal("Auvergne-Rhône-Alpes", address.RegionName);
            Assert.Equal(new[] { "Courchevel", "Saint-Bon-Tarentaise" }, address.Cities);
            Assert.Null(address.Address1stLine);
        }

        [Fact]
        public void UnknownZipCodeIsRefused()
        {
            var addressService = NewAddressService();
            Assert.Null(addressService.GetAddressByZipCodeAndCountryCode("fr", "99999"));
            Assert.True(addressService.IsAddressSearchAvailable);
        }

        /// <summary>Each country keeps region, cities and first address line in its own fields.</summary>
        [Fact]
        public void CountryRulesChooseTheFields()
        {
            var addressService = NewAddressService();
            var swiss = addressService.GetAddressByZipCodeAndCountryCode("ch", "3920");
            Assert.Null(swiss.RegionName);
            Assert.Equal(new[] { "Zermatt" }, swiss.Cities);
            var japanese = addressService.GetAddressByZipCodeAndCountryCode("jp", "100-0001");
            Assert.Equal("Tokyo-to", japanese.RegionName);
            Assert.Equal(new[] { "Chiyoda-ku" }, japanese.Cities);
            Assert.Equal("Chiyoda", japanese.Address1stLine);
        }
    }
}
