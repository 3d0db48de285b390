/*
 * Holds path strings into HL7 v2 PID fields for address and phone data, grouped in nested static
 * classes. Every address path indexes PatientAddress[0], so these paths reach only the first
 * address repetition. PhoneHome and PhoneWork hold bare component names without a PID prefix, so
 * they are read relative to a phone field, not from the segment.
 */
namespace GalraNo.Hie.Gateway.PatientServices.Mappers.V2
{
    public static class Hl7V2Path
    {
        #region Nested type: Address
        
        public static class Address
        {
            public const string Address1 = "PID/PatientAddress[0]/Address1/StreetOrMailingAddress";
            public const string Address2 = "PID/PatientAddress[0]/Address2";
            public const string City = "PID/PatientAddress[0]/CityTown";
            public const string State = "PID/PatientAddress[0]/State";
            public const string PostalCode = "PID/PatientAddress[0]/PostalCode";
            public const string CountryCode = "PID/PatientAddress[0]/Country";
            public const string AddressTypeCode = "PID/PatientAddress[0]/AddrType";
        }

        #endregion

        #region Nested type: Phone
        
        /// <summary>
        /// Home and Work name the whole repeating field, while HomeNum and WorkNum reach Num in the
        /// first repetition only.
        /// </summary>
        public static class Phone
        {
            public const string Home = "PID/PhoneHome";
            public const string Work = "PID/PhoneWork";
            public const string HomeNum = "PID/PhoneHome[0]/Num";
            public const string WorkNum = "PID/PhoneWork[0]/Num";
        }

        #endregion

        #region Nested type: PhoneHome
        
        /// <summary>
        /// Only this component set lists an email entry.
        /// </summary>
        public static class PhoneHome
        {
            public const string Id = "ID";
            public const string Type = "Type";
            public const string AnyText = "AnyText";
            public const string CityCode = "CityCode";
            public const string PhoneNumber = "PhoneNumber";
            public const string EMail = "E_Mail";
        }

        #endregion

        #region Nested type: PhoneWork
        
        /// <summary>
        /// Only this component set lists an Extension.
        /// </summary>
        public static class PhoneWork
        {
            public const string Id = "ID";
            public const string Type = "Type";
            public const string AnyText = "AnyText";
            public const string Extension = "Extension";
            public const string CityCode = "CityCode";
            public const string PhoneNumber = "PhoneNumber";
        }

        #endregion
    }
}
