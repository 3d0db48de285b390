/*
 * Holds the seven data elements of a geographic location segment as strings and renders the
 * non-empty ones as a GEOGRAPHIC_LOCATION XML fragment. The properties only store and return
 * values, with no format or length checks. The XML getter reads the fields directly in declaration
 * order.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using System.Linq;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// 
	///  Payor Location or SSP Provider Address
	///
	///  Notes: N405 and N406 will not be supplied because we are sending Payor Identification Number (NM108). 
	///
	/// </summary>
    [Serializable, ComVisible(true), ClassInterface(ClassInterfaceType.None)]
	public class N4 : X12Item, iN4
	{
		/// <summary>
		/// Every element defaults to string.Empty, so a fresh N4 renders as
		/// &lt;GEOGRAPHIC_LOCATION&gt;&lt;/GEOGRAPHIC_LOCATION&gt;.
		/// </summary>
		string cityName = string.Empty;
		string stateOrProvinceCode = string.Empty;
		string zipOrPostalCode = string.Empty;
		/// <summary>
		/// The country code and the country subdivision code are separate elements, written before
		/// and after the location qualifier and identifier pair respectively.
		/// </summary>
		string countryCode = string.Empty;
		string locationQualifier = string.Empty;
		string locationIdentifier = string.Empty;
		string countrySubdivisionCode = string.Empty;

		public N4() { }

		public string CityName
		{
			get { return cityName; }
			set { cityName = value; }
		}

		public string StateOrProvinceCode
		{
			get { return stateOrProvinceCode; }
			set { stateOrProvinceCode = value; }
		}

		public string ZipOrPostalCode
		{
			get { return zipOrPostalCode; }
			set { zipOrPostalCode = value; }
		}

		public string CountryCode
		{
			get { return countryCode; }
			set { countryCode = value; }
		}

		public string LocationQualifier
		{
			get { return locationQualifier; }
			set { locationQualifier = value; }
		}

		public string LocationIdentifier
		{
			get { return locationIdentifier; }
			set { locationIdentifier = value; }
		}

		public string CountrySubdivisionCode
		{
			get { return countrySubdivisionCode; }
			set { countrySubdivisionCode = value; }
		}
        public override string XML
        {
            get
            {
                StringBuilder sb = new StringBuilder("<GEOGRAPHIC_LOCATION>");
                // Each value is inserted without escaping. For city Springfield, state IL and
                // postal code 62701, the output is
                // <GEOGRAPHIC_LOCATION><CITY_NAME>Springfield</CITY_NAME><STATE_OR_PROVINCE_CODE>IL</STATE_OR_PROVINCE_CODE><ZIP_OR_POSTAL_CODE>62701</ZIP_OR_POSTAL_CODE></GEOGRAPHIC_LOCATION>.
                if (!String.IsNullOrEmpty(cityName))
                    sb.AppendFormat("<{0}>{1}</{0}>", "CITY_NAME", cityName);
                if (!String.IsNullOrEmpty(stateOrProvinceCode))
                    sb.AppendFormat("<{0}>{1}</{0}>", "STATE_OR_PROVINCE_CODE", stateOrProvinceCode);
                if (!String.IsNullOrEmpty(zipOrPostalCode))
                    sb.AppendFormat("<{0}>{1}</{0}>", "ZIP_OR_POSTAL_CODE", zipOrPostalCode);
                if (!String.IsNullOrEmpty(countryCode))
                    sb.AppendFormat("<{0}>{1}</{0}>", "COUNTRY_CODE", countryCode);
                // The location qualifier and the identifier are checked separately, so either can
                // appear without the other.
                if (!String.IsNullOrEmpty(locationQualifier))
                    sb.AppendFormat("<{0}>{1}</{0}>", "LOCATION_QUALIFIER", locationQualifier);
                if (!String.IsNullOrEmpty(locationIdentifier))
                    sb.AppendFormat("<{0}>{1}</{0}>", "LOCATION_IDENTIFIER", locationIdentifier);
                if (!String.IsNullOrEmpty(countrySubdivisionCode))
                    sb.AppendFormat("<{0}>{1}</{0}>", "COUNTRY_SUBDIVISION_CODE", countrySubdivisionCode);

                sb.Append("</GEOGRAPHIC_LOCATION>");
                return sb.ToString();
            }
        }
        /// <summary>
        /// Obtained from the base class helper for this instance rather than from the fields listed
        /// here.
        /// </summary>
        public List<string> DataElements
        {
            get { return base.RetrieveProperties(this); }
        }
	}
}
