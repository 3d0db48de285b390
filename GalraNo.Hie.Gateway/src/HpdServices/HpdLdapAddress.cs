/*
 * Parses a directory postal address string of '$'-separated key=value pairs into a
 * case-insensitive dictionary and exposes named fields over it. Getters return an empty string for
 * absent keys, and setters add or overwrite entries. FormattedLdapAddress writes seven fields back
 * out in a fixed order, so other keys such as addr are dropped. OriginalLdapString keeps the input
 * exactly as given.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using GalraNo.Core.Extensions;
using GalraNo.Hie.Gateway.Contracts.HpdServices.DataContracts;

namespace GalraNo.Hie.Gateway.HpdServices
{
    public class HpdLdapAddress
    {
        private readonly string originalLdapString;

        public HpdLdapAddress() : this("")
        {
        }

        /// <summary>
        /// Keys compare case-insensitively, so "City=Oslo" and "city=Oslo" fill the same entry that
        /// the City property reads.
        /// </summary>
        private readonly Dictionary<string, string> dictionary = new Dictionary<string, string>(StringComparer.InvariantCultureIgnoreCase);
        public HpdLdapAddress(string ldapAddress)
        {
            originalLdapString = ldapAddress;

            // \G makes each match start where the previous one ended, so parsing stops at the
            // first segment that does not fit. Keys are letters only, and values are one or more
            // word characters, '=', space, '-' or '.'. For example,
            // "status=primary$city=Oslo$addr=1, Main" keeps status and city but drops addr,
            // because ',' is outside the value class. "city=$state=NY" parses nothing, since a
            // value cannot be empty.
            var ldapValuesRegex = new Regex(@"\G(?<key>[a-zA-Z]+)=(?<value>[\w= \-\.]+)(\${1}|$)", RegexOptions.None);

            foreach (var match in ldapValuesRegex.Matches(ldapAddress).Cast<Match>())
            {
                string key = match.Groups["key"].Value;
                string value = match.Groups["value"].Value;

                // A key repeated later overwrites the earlier value, so "city=A$city=B" yields B.
                if (dictionary.ContainsKey(key))
                {
                    dictionary[key] = value;
                }
                else
                {
                    dictionary.Add(key, value);
                }
            }
        }

        /// <summary>
        /// The getter lowercases the stored text, so "PRIMARY" reads as Primary, and a missing or
        /// unrecognised status reads as Unknown. The setter stores the lowercase name, and Unknown
        /// is stored as an empty string.
        /// </summary>
        public HpdAddressStatus Status
        {
            get
            {
                string state = GetField("status").ToLower();

                switch (state)
                {
                    case "primary":
                        return HpdAddressStatus.Primary;
                    case "inactive":
                        return HpdAddressStatus.Inactive;
                    case "other":
                        return HpdAddressStatus.Other;
                    default:
                        return HpdAddressStatus.Unknown;
                }
            }
            set
            {
                dictionary["status"] = GetStatusString(value);
            }
        }

        public string StreetNumber
        {
            get { return GetField("streetNumber"); }
            set { SetField("streetNumber", value); }
        }

        public string StreetName
        {
            get { return GetField("streetName"); }
            set { SetField("streetName", value); }
        }

        public string City
        {
            get { return GetField("city"); }
            set { SetField("city", value); }
        }

        public string State
        {
            get { return GetField("state"); }
            set { SetField("state", value); }
        }

        public string PostalCode
        {
            get { return GetField("postalCode"); }
            set { SetField("postalCode", value); }
        }

        public string Country
        {
            get { return GetField("country"); }
            set { SetField("country", value); }
        }

        /// <summary>
        /// Read-only and left out of FormattedLdapAddress.
        /// </summary>
        public string UnstructuredAddress { get { return GetField("addr"); } }

        public string OriginalLdapString { get { return originalLdapString; } }

        /// <summary>
        /// Always emits all seven keys, leaving empty ones as "key=". An address holding only
        /// city=Oslo gives
        /// "status=$streetNumber=$streetName=$city=Oslo$state=$postalCode=$country=".
        /// </summary>
        public string FormattedLdapAddress
        {
            get
            {
                var status = GetStatusString(Status);
                return "status={0}$streetNumber={1}$streetName={2}$city={3}$state={4}$postalCode={5}$country={6}".FormatString(new object[] { status, StreetNumber, StreetName, City, State, PostalCode, Country });
            }
        }

        private static string GetStatusString(HpdAddressStatus status)
        {
            switch (status)
            {
                case HpdAddressStatus.Primary:
                    return "primary";
                case HpdAddressStatus.Inactive:
                    return "inactive";
                case HpdAddressStatus.Other:
                    return "other";
                case HpdAddressStatus.Unknown:
                    return "";
                default:
                    return "";
            }
        }

        /// <summary>
        /// A missing key returns an empty string. A key stored with null through a setter returns
        /// null.
        /// </summary>
        public string GetField(string fieldName)
        {
            string result;
            if (!dictionary.TryGetValue(fieldName, out result))
            {
                return "";
            }
            return result;
        }

        private void SetField(string fieldName, string value)
        {
            dictionary[fieldName] = value;
        }
    }
}
