/*
 * Declares an availability flag and a lookup from country code and zip code to AddressData.
 */
namespace Torvozo.AddressProviderServices
{
	public interface IAddressService
	{
		bool IsAddressSearchAvailable { get; }
		AddressData GetAddressByZipCodeAndCountryCode(string countryCode, string zipCode);
	}
}
