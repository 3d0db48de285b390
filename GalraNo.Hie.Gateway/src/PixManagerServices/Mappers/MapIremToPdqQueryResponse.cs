/*
 * Turns an iREM demographic query response, already loaded as XML, into a list of Patient model
 * objects. Map hands the document to MapPatientInformation, which selects the demographic nodes
 * under the absolute path /iREM/demoQueryResponse/demographics/demographic. For each node it reads
 * the patientInfo child and passes it, with a new Patient, through a fixed sequence of field
 * mappers. Each field mapper reads values by paths relative to patientInfo and writes one area of
 * the Patient. Most of them leave a property unset when the source value is empty, so callers see
 * defaults rather than objects built from empty codes.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using GalraNo.Interfaces.Common;
using GalraNo.Core.Xml;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Model.PatientServices;
using Language = GalraNo.Hie.Model.PatientServices.Language;
using Race = GalraNo.Hie.Model.PatientServices.Race;
using Religion = GalraNo.Hie.Model.PatientServices.Religion;


namespace GalraNo.Hie.Gateway.PixManagerServices.Mappers
{
    /// <summary>
    /// Maps an iRem PDQ query response to its equivalent Model.
    /// </summary>
    public class MapIremToPdqQueryResponse
        : IMapper<EZiREM, List<Patient>>
    {
        /// <summary>
        /// Birth and death dates in the response are parsed only against this single eight-digit
        /// pattern: year, then month, then day.
        /// </summary>
        private static readonly string[] DefaultDateTimeFormat = { "yyyyMMdd" };
        
        /// <summary>
        /// Perform mapping
        /// </summary>
        /// <param name="source">data to be converted</param>
        /// <returns>
        /// Mapped result
        /// </returns>
        public List<Patient> Map(EZiREM source)
        {
            // Each call builds and returns a new list, and the static helpers keep no state
            // between calls, so one mapper instance can be reused.
            var patients = MapPatientInformation(source);
            return patients;
        }

        private static List<Patient> MapPatientInformation(EZiREM ezIrem)
        {
            // The list gets one Patient per demographic node, in document order.
            var patients = new List<Patient>();

            // NOTE: we tell the EZiREM to get nodes relative to its document root
            var demographics = ezIrem.GetNodes("/iREM/demoQueryResponse/demographics/demographic");

            // process each and create the final Patient equivalents        
            foreach (EZNode demographic in demographics)
            {
                // The mappers below resolve paths such as "name/lastName" under this patientInfo
                // node, not under the demographic node.
                var ezPatientInfo = demographic.GetNode("patientInfo");
                // Each demographic gets its own Patient, so values from one patient never carry
                // over to the next.
                var patient = new Patient();

                // set patient identifiers
                MapPatientIds(ezPatientInfo, patient);

                // set patient name
                MapPatientName(ezPatientInfo, patient);

                // set patient birthday
                MapPatientBirthday(ezPatientInfo, patient);

                // set patient gender
                MapPatientGender(ezPatientInfo, patient);

                // set patient addresses
                MapPatientAddresses(ezPatientInfo, patient);

                // set patient phones
                MapPatientPhones(ezPatientInfo, patient);
    
                // set patient ssn
                MapPatientSsn(ezPatientInfo, patient);

                // set patient death information
                MapPatientDeceased(ezPatientInfo, patient);

                // set patient race
                MapPatientRace(ezPatientInfo, patient);
                
                // set patient marital status
                MapPatientMaritalStatus(ezPatientInfo, patient);

                // set patient religion
                MapPatientReligion(ezPatientInfo, patient);

                // set patient language
                MapPatientLanguage(ezPatientInfo, patient);

                // add to collection
                patients.Add(patient);
            }

            // send back
            return patients;
        }

        /// <summary>
        /// Builds exactly one identity from a single externalID: its id, plus the assigning
        /// authority identifier stored as the identity source Oid.
        /// </summary>
        private static void MapPatientIds(EZNode ezPatientInfo, Patient patient)
        {
            // set identity information & external identifier
            var externalId = ezPatientInfo.GetNodeValue("ids/externalID/id");
            var assigningAuthorityOid = ezPatientInfo.GetNodeValue("ids/externalID/assigningAuthority/identifier");

            var personId = new PatientIdentity
            {
                ExternalId = externalId,
                IdentitySource = new IdentitySource
                {
                    Oid = assigningAuthorityOid
                }
            };
            // PatientIdentities is replaced with a one-element collection, so any other
            // identifiers under ids do not reach the Patient.
            patient.PatientIdentities = new Collection<PatientIdentity> { personId };
        }

        private static void MapPatientName(EZNode ezPatientInfo, Patient patient)
        {
            // The XML is read last name first, but the PersonName constructor below takes first,
            // last, middle in that order.
            var lastName = ezPatientInfo.GetNodeValue("name/lastName");
            var firstName = ezPatientInfo.GetNodeValue("name/firstName");
            var middleName = ezPatientInfo.GetNodeValue("name/middleName");
            // Prefix and suffix are taken from their description child, not from a code element.
            var prefix = ezPatientInfo.GetNodeValue("name/prefix/description");
            var suffix = ezPatientInfo.GetNodeValue("name/suffix/description");

            var name = new PersonName(firstName, lastName, middleName)
                           {
                               Prefix = prefix,
                               Suffix = suffix
                           };

            patient.Name = name;
        }

        private static void MapPatientBirthday(EZNode ezPatientInfo, Patient patient)
        {
            var dob = ezPatientInfo.GetNodeValue("dob");
            // The raw dob text is matched against the yyyyMMdd pattern only.
            var maybeConverted = dob.ParseToDateOrNull(DefaultDateTimeFormat);

            // When parsing returns null, Birthday keeps whatever value the new Patient started
            // with.
            if (maybeConverted != null)
            {
                patient.Birthday = maybeConverted.Value;
            }
        }

        private static void MapPatientGender(EZNode ezPatientInfo, Patient patient)
        {
            var sex = ezPatientInfo.GetNodeValue("sex");

            // A null or empty sex leaves Gender unset rather than creating a Gender with an empty
            // code; race, marital status, religion and language use the same guard.
            if (!string.IsNullOrEmpty(sex))
            {
                patient.Gender = new Gender(sex);
            }
        }

        private static void MapPatientAddresses(EZNode ezPatientInfo, Patient patient)
        {
            var ezAddresses = ezPatientInfo.GetNodes("contactInfo/address");
            // With no address nodes, Addresses is left as it was instead of being set to an empty
            // collection.
            if (ezAddresses.Count == 0)
            {
                return;
            }

            patient.Addresses = new Collection<Address>();

            foreach (EZNode ezAddress in ezAddresses)
            {
                // State and country are wrapped in code objects even when their values are empty,
                // and AddressType is a fresh default because no address type is read here.
                var address = new Address
                                  {
                                      StreetAddress1 = ezAddress.GetNodeValue("addr1"), 
                                      StreetAddress2 = ezAddress.GetNodeValue("addr2"),
                                      City = ezAddress.GetNodeValue("city"),
                                      PostalCode = ezAddress.GetNodeValue("zip"),
                                      StateOrProvince = new StateOrProvince(ezAddress.GetNodeValue("state")),
                                      Country = new Country(ezAddress.GetNodeValue("country")),
                                      County = ezAddress.GetNodeValue("county"),
                                      AddressType = new AddressType()
                                  };

                patient.Addresses.Add(address);
            }
        }

        private static void MapPatientPhones(EZNode ezPatientInfo, Patient patient)
        {
            // At most two phones are collected, work ("WP") first and then home ("HP"), each only
            // when its node exists and has a non-empty number.
            var phones = new List<Phone>();

            // add work phone
            var ezWork = ezPatientInfo.GetNode("contactInfo/work");
            if (ezWork != null)
            {
                var number = ezWork.GetNodeValue("number");
                if (!string.IsNullOrEmpty(number))
                {
                    // Only the work phone carries an extension; the home phone's extension is not
                    // read.
                    phones.Add(new Phone
                                {
                                    Number = number,
                                    Extension = ezWork.GetNodeValue("extension"),
                                    PhoneType = new PhoneType("WP")
                                });
                }
            }

            // add home phone
            var ezHome = ezPatientInfo.GetNode("contactInfo/home");
            if (ezHome != null)
            {
                var number = ezHome.GetNodeValue("number");
                if (!string.IsNullOrEmpty(number))
                {
                    phones.Add(new Phone
                                  {
                                      Number = number,
                                      PhoneType = new PhoneType("HP")
                                  });
                }
            }
            // Phones is assigned only when at least one number was found, so a patient with none
            // keeps Phones unset rather than an empty list.
            if (phones.Any())
            {
                patient.Phones = phones;
            }
        }

        private static void MapPatientSsn(EZNode ezPatientInfo, Patient patient)
        {
            // The SSN is copied as-is, with no empty check, unlike most other fields.
            patient.Ssn = ezPatientInfo.GetNodeValue("ssn");
        }

        private static void MapPatientDeceased(EZNode ezPatientInfo, Patient patient)
        {
            var deceased = ezPatientInfo.GetNodeValue("isDead");
            // Only the exact value "Y" counts as deceased: "y", "Yes" or a missing value all give
            // false, and Deceased is always assigned a value.
            patient.Deceased = deceased == "Y";

            // The death date is read only for a deceased patient, so a deathDate present alongside
            // isDead "N" is ignored.
            if (!patient.Deceased.Value)
            {
                return;
            }

            var deceasedDate = ezPatientInfo.GetNodeValue("deathDate");
            // Unlike Birthday, DeceasedDate is assigned even when parsing returns null.
            patient.DeceasedDate = deceasedDate.ParseToDateOrNull(DefaultDateTimeFormat);
        }

        private static void MapPatientRace(EZNode ezPatientInfo, Patient patient)
        {
            var race = ezPatientInfo.GetNodeValue("race");

            if (!string.IsNullOrEmpty(race))
            {
                patient.Race = new Race(race);
            }
        }

        private static void MapPatientMaritalStatus(EZNode ezPatientInfo, Patient patient)
        {
            string maritalStatus = ezPatientInfo.GetNodeValue("maritalStatus");

            if (!string.IsNullOrEmpty(maritalStatus))
            {
                patient.MaritalStatus = new MaritalStatus(maritalStatus);
            }
        }

        private static void MapPatientReligion(EZNode ezPatientInfo, Patient patient)
        {
            string religion = ezPatientInfo.GetNodeValue("religion");

            if (!string.IsNullOrEmpty(religion))
            {
                patient.Religion = new Religion(religion);
            }
        }

        private static void MapPatientLanguage(EZNode ezPatientInfo, Patient patient)
        {
            string language = ezPatientInfo.GetNodeValue("language");

            if (!string.IsNullOrEmpty(language))
            {
                patient.Language = new Language(language);
            }
        }
    }
}
