/*
 * Fills HL7 patient and person objects from a Patient, one aspect per method, using four mappers
 * that are either passed in or built by the default constructor. The Create methods make the
 * patient object with class code "PAT" and status "active", and the Map methods then write name,
 * addresses, identities, SSN, phones, coded attributes and dates onto a given person or patient.
 * The methods share no state beyond the mappers, so callers can run them in any order, and each
 * touches only the fields it assigns.
 */
using System;
using System.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Model.PatientServices;
using GalraNo.Hie.Model.PatientServices.Interfaces;
using PN = GalraNo.Hie.ExternalServiceTypes.Hl7.PN;
using TEL = GalraNo.Hie.ExternalServiceTypes.Hl7.TEL;

namespace GalraNo.Hie.PatientServices.Core.Mappers.Hl7
{
    public class PatientMapperHelper
    {
        private readonly IMapper<PersonName, ExternalServiceTypes.Hl7.PN> nameMapper;
        private readonly IMapper<CodedName, ExternalServiceTypes.Hl7.CE> codedNameMapper;
        private readonly ICollectionMapper<Phone, ExternalServiceTypes.Hl7.TEL> phoneMapper;
        private readonly ICollectionMapper<Address, ExternalServiceTypes.Hl7.AD> addressMapper;

        /// <summary>
        /// Addresses and phones go through ListMapper so that every element of the source
        /// collection is mapped with the single-item ADMapper or TELMapper.
        /// </summary>
        public PatientMapperHelper()
        {
            addressMapper = new ListMapper<Address, ExternalServiceTypes.Hl7.AD>(new ADMapper());
            nameMapper = new PNMapper();
            codedNameMapper = new CEMapper();
            phoneMapper = new ListMapper<Phone, ExternalServiceTypes.Hl7.TEL>(new TELMapper());
        }

        /// <summary>
        /// All four arguments are checked before any field is assigned, in parameter order, so the
        /// first null one raises ArgumentNullException naming it.
        /// </summary>
        public PatientMapperHelper(
            IMapper<PersonName, ExternalServiceTypes.Hl7.PN> nameMapper,
            ICollectionMapper<Address, ExternalServiceTypes.Hl7.AD> addressMapper,
            IMapper<CodedName, ExternalServiceTypes.Hl7.CE> codedNameMapper,
            ICollectionMapper<Phone, ExternalServiceTypes.Hl7.TEL> phoneMapper)
        {
            if (nameMapper == null)
            {
                throw new ArgumentNullException("nameMapper");
            }

            if (addressMapper == null)
            {
                throw new ArgumentNullException("addressMapper");
            }

            if (codedNameMapper == null)
            {
                throw new ArgumentNullException("codedNameMapper");
            }

            if (phoneMapper == null)
            {
                throw new ArgumentNullException("phoneMapper");
            }

            this.nameMapper = nameMapper;
            this.codedNameMapper = codedNameMapper;
            this.phoneMapper = phoneMapper;
            this.addressMapper = addressMapper;
        }

        /// <summary>
        /// Sets the same two attributes as CreateMergePatientWithAttributes and differs only in
        /// requiring the demographics interface instead of plain IHl7Patient.
        /// </summary>
        public TPatient CreatePatientWithAttributes<TPatient>()
            where TPatient : class, ExternalServiceTypes.Hl7.IHl7PatientWithDemographics, new()
        {
            var outputPatient = new TPatient();
            outputPatient.classCode = "PAT";
            outputPatient.StatusCode = new ExternalServiceTypes.Hl7.CS { code = "active" };

            return outputPatient;
        }

        public TPatient CreateMergePatientWithAttributes<TPatient>()
            where TPatient : class, ExternalServiceTypes.Hl7.IHl7Patient, new()
        {
            var outputPatient = new TPatient();
            outputPatient.classCode = "PAT";
            outputPatient.StatusCode = new ExternalServiceTypes.Hl7.CS { code = "active" };

            return outputPatient;
        }

        public void MapName(Patient source, ExternalServiceTypes.Hl7.IHl7Person person)
        {
            // The name array always has exactly one element, holding whatever nameMapper returns
            // for source.Name.
            person.name = new[] { nameMapper.Map(source.Name) };
        }

        public void MapAddresses(Patient source, ExternalServiceTypes.Hl7.IHl7Person person)
        {
            // When the address mapper returns null, addr is left as it was rather than cleared.
            var phones = addressMapper.Map(source.Addresses);
            if (phones != null)
            {
                person.addr = phones.ToArray();
            }
        }

        public void MapPatientIdentities(Patient source, ExternalServiceTypes.Hl7.IHl7Patient result)
        {
            // Yields one II per identity, with the identity source OID as root and the external id
            // as extension. An empty list gives an empty Id array, while a null PatientIdentities
            // or a null IdentitySource in any entry makes this throw.
            result.Id = source.PatientIdentities.Select(i => new ExternalServiceTypes.Hl7.II
            {
                root = i.IdentitySource.Oid,
                extension = i.ExternalId
            }).ToArray();
        }

        /// <summary>
        /// If Ssn is empty, AsOtherIDs is not touched. Otherwise it becomes one entry holding the
        /// SSN under SsnRootOid, scoped by an organization identified by that same root with no
        /// extension.
        /// </summary>
        public void MapSsn<TOtherIds>(Patient source, ExternalServiceTypes.Hl7.IHl7Person person)
            where TOtherIds : class, ExternalServiceTypes.Hl7.IHl7OtherIds, new()
        {
            if (source.Ssn.IsNullOrEmpty())
            {
                return;
            }

            person.AsOtherIDs = new TOtherIds[]
                {
                    new TOtherIds
                    {
                        Id = new []
                        {
                            new ExternalServiceTypes.Hl7.II
                            {
                               root = Hl7Constants.SsnRootOid,
                               extension = source.Ssn
                            }
                        },
                            classCode = "PAT",
                            scopingOrganization = new ExternalServiceTypes.Hl7.COCT_MT150002UV01Organization
                            {
                                classCode = "ORG",
                                id = new ExternalServiceTypes.Hl7.II[]
                                {
                                    new ExternalServiceTypes.Hl7.II
                                    {
                                       root = Hl7Constants.SsnRootOid
                                    } 
                                }
                            }
                    }
                };
        }

        public void MapPhones(Patient source, ExternalServiceTypes.Hl7.IHl7Person person)
        {
            var phones = phoneMapper.Map(source.Phones);
            if (phones != null)
            {
                person.telecom = phones.ToArray();
            }
        }

        /// <summary>
        /// Gender, religion and marital status are assigned directly. Race and ethnicity are
        /// wrapped in one-element arrays whatever the mapper returns, so a null result becomes an
        /// array holding null.
        /// </summary>
        public void MapCodedNames<TLanguage>(Patient source, ExternalServiceTypes.Hl7.IHl7Person person)
            where TLanguage : class, ExternalServiceTypes.Hl7.IHl7LanguageCommunication, new()
        {
            person.administrativeGenderCode = codedNameMapper.Map(source.Gender);
            person.raceCode = new[] { codedNameMapper.Map(source.Race) };
            person.religiousAffiliationCode = codedNameMapper.Map(source.Religion);
            person.ethnicGroupCode = new[] { codedNameMapper.Map(source.Ethnicity) };
            person.maritalStatusCode = codedNameMapper.Map(source.MaritalStatus);
            var language = codedNameMapper.Map(source.Language);
            // Language is the only attribute guarded, so a null result leaves
            // LanguageCommunication as it was.
            if (language != null)
            {
                person.LanguageCommunication = new[] { new TLanguage { languageCode = language } };
            }
        }

        public void MapBirthAndDeathDates(Patient source, ExternalServiceTypes.Hl7.IHl7Person person)
        {
            // Birthday is always written. The two death fields are set to null when their source
            // has no value, which overwrites anything set earlier. valueSpecified = true marks the
            // boolean as present, so false is still emitted.
            person.birthTime = new ExternalServiceTypes.Hl7.TS { value = source.Birthday.ToHl7DateString() };
            person.deceasedTime = source.DeceasedDate.HasValue ? new ExternalServiceTypes.Hl7.TS { value = source.DeceasedDate.Value.ToHl7DateString() } : null;
            person.deceasedInd = source.Deceased.HasValue ? new ExternalServiceTypes.Hl7.BL { valueSpecified = true, value = source.Deceased.Value } : null;
        }
    }
}
