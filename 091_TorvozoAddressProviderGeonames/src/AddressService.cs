/*
 * Looks up a region, city names and a first address line for a postal code by querying a GeoNames
 * postal-code search over HTTP, and caches the results per country and postal code.
 * GetAddressByZipCodeAndCountryCode first checks the cache. It then builds the query URL with
 * BuildQueryGlobalByCountryAndPostCode, fetches and deserializes the XML into the geonames types
 * with QueryService, and folds each returned entry into one result with UpdateFrom.
 * IsAddressSearchAvailable is shared state: it is reset to true before each query and set to false
 * when the query fails, and the caller reads it afterwards to decide whether to cache.
 */
using System;
using System.Collections.Generic;
using System.Net;
using System.IO;
using System.Xml;
using System.Xml.Serialization;
using System.Globalization;
using Torvozo.AddressProviderServices;

namespace Torvozo.AddressProviderGeonames
{
    public class AddressService : IAddressService
    {
        /// <summary>
        /// Base URL used when the config setting is absent; query parameters are appended to it,
        /// each starting with "&amp;".
        /// </summary>
        const string _cGeonamesSearchWebServiceURL = "http://ws.geonames.org/postalCodeSearch?";

        #region fields
        /// <summary>
        /// Lower-cased two-letter region of the current culture, for example "fr" for fr-FR.
        /// UpdateFrom uses its rules when a returned entry's country has none of its own.
        /// </summary>
        private string _defaultCountryId;
        /// <summary>
        /// Cache keyed first by country code and then by postal code, exactly as passed in and
        /// untrimmed, so "fr" and "FR" are separate entries. A stored null records a search that
        /// completed with no match.
        /// </summary>
        private Dictionary<string, Dictionary<string, AddressData>> _addresses = new Dictionary<string, Dictionary<string, AddressData>>();
        private bool _isAddressSearchAvailable = true;
        #endregion fields

        #region properties
        /// <summary>
        /// Tells whether the last query reached the service and parsed; only this class sets it.
        /// </summary>
        public bool IsAddressSearchAvailable
        {
            get
            {
                return _isAddressSearchAvailable;
            }
            private set
            {
                _isAddressSearchAvailable = value;
            }
        }

        #endregion properties

        #region constructor
        public AddressService()
        {
            //takes the country of the user settings as the default address search country
            RegionInfo regionInfo = new RegionInfo(CultureInfo.CurrentCulture.LCID);
            _defaultCountryId = regionInfo.Name.ToLowerInvariant();
        }
        #endregion constructor

        #region methods
        /// <summary>
        /// Returns the cached entry when one exists, otherwise queries the service. A null or empty
        /// code skips the cache check. A null code then throws from Trim in the query builder,
        /// which runs outside the try block.
        /// </summary>
        public AddressData GetAddressByZipCodeAndCountryCode(string countryCode, string zipCode)
        {
            if (string.IsNullOrEmpty(countryCode) == false && string.IsNullOrEmpty(zipCode) == false
                && _addresses.ContainsKey(countryCode) == true && _addresses[countryCode] != null && _addresses[countryCode].ContainsKey(zipCode) == true)
            {
                return _addresses[countryCode][zipCode];
            }

            string searchQuery = BuildQueryGlobalByCountryAndPostCode(countryCode, zipCode);

            geonames searchResult = null;
            try
            {
                IsAddressSearchAvailable = true;
                searchResult = QueryService(searchQuery);
            }
            catch
            {
                IsAddressSearchAvailable = false;
            }

            AddressData addressData = null;
            // Only a non-empty list of codes produces an AddressData; otherwise the result stays
            // null.
            if (searchResult != null && searchResult.code != null && searchResult.code.Length > 0)
            {
                string region = null;
                List<string> cities = new List<string>();
                string address1stLine = null;
                foreach (geonamesCode code in searchResult.code)
                {
                    // An empty country id makes UpdateFrom take the country from each returned
                    // code. region and address1stLine keep the first non-empty value, and cities
                    // collects distinct names in result order.
                    this.UpdateFrom(code, String.Empty, ref region, ref cities, ref address1stLine);
                }
                addressData = new AddressData();
                // Empty values become null, so callers only have to test for one case.
                addressData.RegionName = string.IsNullOrEmpty(region) == false ? region : null;
                addressData.Cities = cities.Count > 0 ? cities : null;
                addressData.Address1stLine = string.IsNullOrEmpty(address1stLine) == false ? address1stLine : null;
            }
            // After a failed query nothing is cached, so the next call with the same codes queries
            // again.
            if (IsAddressSearchAvailable == false)
            {
                return addressData;
            }
            if (_addresses.ContainsKey(countryCode) == false)
            {
                _addresses[countryCode] = new Dictionary<string, AddressData>();
            }
            // A completed search's result is stored even when null, so the same key is not searched again.
            _addresses[countryCode][zipCode] = addressData;
            return _addresses[countryCode][zipCode];
        }

        #endregion methods

        #region helper functions
        /// <summary>
        /// Merges one returned entry into the running values using per-country field rules. fr
        /// takes the region from adminName1 and cities from name. jp takes the region from
        /// adminName1, cities from adminName2 and the first line from name. at takes the region
        /// from adminName1 and cities from adminName3, and ch takes cities from adminName3 only.
        /// Any other country is handled again with the default country's rules.
        /// </summary>
        private void UpdateFrom(geonamesCode geonamesCode, String countryId, ref string region, ref List<string> cities, ref string address1Line)
        {
            if (cities == null)
            {
                cities = new List<string>();
            }

            if (string.IsNullOrEmpty(countryId))
            {
                countryId = geonamesCode.countryCode.ToLowerInvariant();
            }

            if (countryId == "fr")
            {
                if (string.IsNullOrEmpty(geonamesCode.adminName1) == false && string.IsNullOrEmpty(region))
                {
                    region = geonamesCode.adminName1;
                }
                if (string.IsNullOrEmpty(geonamesCode.name) == false)
                {
                    if (cities.Contains(geonamesCode.name) == false)
                    {
                        cities.Add(geonamesCode.name);
                    }
                }
            }
            else if (countryId == "jp")
            {
                if (string.IsNullOrEmpty(geonamesCode.adminName1) == false && string.IsNullOrEmpty(region))
                {
                    region = geonamesCode.adminName1;
                }
                if (string.IsNullOrEmpty(geonamesCode.adminName2) == false && cities.Contains(geonamesCode.adminName2) == false)
                {
                    cities.Add(geonamesCode.adminName2);
                }

                if (string.IsNullOrEmpty(geonamesCode.name) == false && string.IsNullOrEmpty(address1Line))
                {
                    address1Line = geonamesCode.name;
                }
            }
            else if (countryId == "at")
            {
                if (string.IsNullOrEmpty(geonamesCode.adminName1) == false && string.IsNullOrEmpty(region))
                {
                    region = geonamesCode.adminName1;
                }
                if (string.IsNullOrEmpty(geonamesCode.adminName3) == false && cities.Contains(geonamesCode.adminName3) == false)
                {
                    cities.Add(geonamesCode.adminName3);
                }
            }
            else if (countryId == "ch")
            {
                if (string.IsNullOrEmpty(geonamesCode.adminName3) == false && cities.Contains(geonamesCode.adminName3) == false)
                {
                    cities.Add(geonamesCode.adminName3);
                }
            }
            else if (countryId != _defaultCountryId)
            {
                // Because the default country id is passed in, this branch's condition is false in
                // the nested call, so recursion stops after one level. For example, a "de" entry
                // with default "at" is read with the at rules. With a default outside the four
                // handled countries, the entry adds nothing.
                UpdateFrom(geonamesCode, _defaultCountryId, ref region, ref cities, ref address1Line);
            }
        }

        /// <summary>
        /// Any exception from the request, the response or the parsing is caught here; the flag is
        /// set to false and null is returned, so callers get null instead of an exception.
        /// </summary>
        private geonames QueryService(string searchQuery)
        {
            geonames searchResult = null;
            try
            {
                IsAddressSearchAvailable = true;

                HttpWebRequest request = (HttpWebRequest)WebRequest.Create(searchQuery);
                using (HttpWebResponse response = (HttpWebResponse)request.GetResponse())
                {
                    if (request.HaveResponse == true && response != null)
                    {
                        using (StreamReader reader = new StreamReader(response.GetResponseStream()))
                        {
                            XmlSerializer serializer = new XmlSerializer(typeof(geonames));
                            XmlReaderSettings settings = new XmlReaderSettings();
                            // DTDs are rejected and no resolver is set, so the response cannot
                            // pull in external entities.
                            settings.DtdProcessing = DtdProcessing.Prohibit;
                            settings.XmlResolver = null;
                            using (XmlReader xmlReader = XmlReader.Create(reader, settings))
                            {
                                searchResult = (geonames)serializer.Deserialize(xmlReader);
                            }
                            reader.Close();
                        }
                    }
                }
            }
            catch
            {
                IsAddressSearchAvailable = false;
            }
            return searchResult;
        }

        /// <summary>
        /// Trims both values and appends each one only when it is non-empty. Example: " FR " and
        /// "75001" with no config setting give the base address followed by
        /// "&amp;maxRows=20&amp;country=FR&amp;postalcode=75001". The country's letter case is kept
        /// as given.
        /// </summary>
        private string BuildQueryGlobalByCountryAndPostCode(string country, string postalCode)
        {
            string newCountry = country.Trim();
            string newPostalCode = postalCode.Trim();

            // At most 20 results are requested, so at most 20 cities can come back. The setting
            // GeonamesSearchWebServiceURL of this assembly's config file replaces the public address.
            var urlSetting = System.Configuration.ConfigurationManager.OpenExeConfiguration(typeof(AddressService).Assembly.Location).AppSettings.Settings["GeonamesSearchWebServiceURL"];
            // The setting's value is used as it stands, so it must accept the appended "&"
            // parameters the same way the default address, which ends in "?", does.
            string postalcodesearchURL = (urlSetting != null ? urlSetting.Value : _cGeonamesSearchWebServiceURL) + "&maxRows=20";

            if (string.IsNullOrEmpty(newCountry) == false)
            {
                postalcodesearchURL = postalcodesearchURL + "&country=" + newCountry;
            }
            if (string.IsNullOrEmpty(newPostalCode) == false)
            {
                postalcodesearchURL = postalcodesearchURL + "&postalcode=" + newPostalCode;
            }

            return postalcodesearchURL;
        }

        #endregion helper functions
    }
}
