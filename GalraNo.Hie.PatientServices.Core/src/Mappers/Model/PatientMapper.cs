/*
 * Builds a model Patient from an HL7 patient with demographics by combining four sub-mappers:
 * addresses, person name, coded names and phones. Map first collects the patient-level addresses.
 * If the payload carries a person, it then fills name, gender, phones, SSN, coded fields, deceased
 * data and birthday, and appends the person's addresses after the patient-level ones. Each step
 * writes separate Patient properties, so their order matters only for Addresses, whose list must
 * exist before the person's entries are added.
 */
using System;
using System.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.Hl7;
using GalraNo.Hie.Model.PatientServices;

namespace GalraNo.Hie.PatientServices.Core.Mappers.Model
{
    public class PatientMapper : IMapper<IHl7PatientWithDemographics, Patient>
    {
        private readonly ICollectionMapper<AD, Address> addressMapper;
        private readonly IMapper<EN, PersonName> nameMapper;
        private readonly IMapper<CE, CodedName> codedNameMapper;
        private readonly ICollectionMapper<TEL, Phone> phonesMapper;

        /// <summary>
        /// Wires the default concrete mappers, with addresses and phones each wrapped in a
        /// ListMapper so whole collections are mapped.
        /// </summary>
        public PatientMapper()
        {
            addressMapper = new ListMapper<AD, Address>(new AddressMapper());
            nameMapper = new PersonNameMapper();
            codedNameMapper = new CodedNameMapper();
            phonesMapper = new ListMapper<TEL, Phone>(new PhoneMapper());
        }

        /// <summary>
        /// phonesMapper is stored without a null check, unlike the other three.
        /// </summary>
        public PatientMapper(ICollectionMapper<AD, Address> addressMapper, IMapper<EN, PersonName> nameMapper, IMapper<CE, CodedName> codedNameMapper, ICollectionMapper<TEL, Phone> phonesMapper)
        {
            if (addressMapper == null)
                throw new ArgumentNullException("addressMapper");
            if (nameMapper == null)
                throw new ArgumentNullException("nameMapper");
            if (codedNameMapper == null)
                throw new ArgumentNullException("codedNameMapper");

            this.addressMapper = addressMapper;
            this.nameMapper = nameMapper;
            this.codedNameMapper = codedNameMapper;
            this.phonesMapper = phonesMapper;
        }

        public Patient Map(IHl7PatientWithDemographics source)
        {
            var result = new Patient();
            // A null source still yields a Patient object, with every field left at its default.
            if (source == null)
                return result;
            result.Addresses = addressMapper.Map(source.addr).ToListOrEmpty();

            var person = source.Item as IHl7Person;
            // When Item is not an IHl7Person, only the patient-level addresses are populated.
            if (person == null)
                return result;

            result.Name = nameMapper.Map((EN)person.name.SafeFirstOrDefault());
            if (person.administrativeGenderCode != null)
            {
                result.Gender = new Gender()
                {
                    CodeName = codedNameMapper.Map(person.administrativeGenderCode)
                };
            }
            if (person.telecom != null)
            {
                // Empty values and entries starting with "mailto:" are skipped, so e-mail
                // addresses never become phones. A null telecom leaves Phones at its default.
                result.Phones = phonesMapper
                    .Map(person.telecom.Where(t => !string.IsNullOrEmpty(t.value) && !t.value.StartsWith("mailto:")))
                    .ToListOrEmpty();
            }
            SetSsn(result, person);
            SetCodedNames(result, person);
            SetDeceasedInfo(result, person);
            SetBirthday(result, person);

            // Appended after the patient-level addresses, so the resulting list holds those first
            // and the person's own addresses after them.
            addressMapper.Map(person.addr).ToListOrEmpty().ForEach(result.Addresses.Add);
            return result;
        }

        private void SetSsn(Patient result, IHl7Person person)
        {
            if (person.AsOtherIDs.IsNullOrEmpty())
            {
                return;
            }
            // Scans other-ID groups in order and stops at the first identifier whose root is the
            // SSN OID, so a later match never overwrites an earlier one.
            foreach (var item in person.AsOtherIDs.Where(t => !t.Id.IsNullOrEmpty()))
            {
                var ssn = item.Id.Find(t => t.root == Hl7Constants.SsnRootOid);
                if (ssn != null)
                {
                    result.Ssn = ssn.extension;
                    break;
                }
            }
        }

        private void SetCodedNames(Patient result, IHl7Person person)
        {
            // Ethnicity and race take only the first listed code, and a missing code leaves the
            // property null through the MapperExtensions helper.
            result.Ethnicity = codedNameMapper.Map<Ethnicity>(person.ethnicGroupCode.SafeFirstOrDefault());
            result.Religion = codedNameMapper.Map<Religion>(person.religiousAffiliationCode);
            result.MaritalStatus = codedNameMapper.Map<MaritalStatus>(person.maritalStatusCode);
            result.Race = codedNameMapper.Map<Race>(person.raceCode.SafeFirstOrDefault());
            var languageCommunication = person.LanguageCommunication.SafeFirstOrDefault();
            if (languageCommunication != null)
            {
                // Only the first language communication entry is used.
                result.Language = codedNameMapper.Map<Language>(languageCommunication.languageCode);
            }
        }

        private void SetDeceasedInfo(Patient result, IHl7Person person)
        {
            // An indicator that is absent or flagged as not specified gives null ("unknown")
            // rather than false.
            result.Deceased = person.deceasedInd == null || person.deceasedInd.valueSpecified == false ? (bool?) null : person.deceasedInd.value;
            if (person.deceasedTime != null)
            {
                // Accepts a full timestamp of fourteen digits or a date-only value of eight
                // digits.
                result.DeceasedDate = person.deceasedTime.value.ParseToDateOrNull("yyyyMMddHHmmss", "yyyyMMdd");
            }
        }

        private void SetBirthday(Patient result, IHl7Person person)
        {
            if (person.birthTime == null)
            {
                return;
            }
            // Unlike DeceasedDate, an unparsable birth time becomes DateTime.MinValue instead of
            // null. An absent birthTime leaves Birthday untouched.
            result.Birthday = person.birthTime.value.ParseToDateOrNull("yyyyMMddHHmmss", "yyyyMMdd") ??
                              DateTime.MinValue;
        }
    }
}
