/*
 * Converts a domain Patient into an HL7 PRPA_MT201301UV02 patient by passing every step through
 * one PatientMapperHelper. The helper first builds the outer patient and copies its identities. A
 * new person element then receives the SSN, name, addresses, birth and death dates, phones and
 * language codes before it is attached as the patient's Item. The parameterless constructor wires
 * the concrete name, address, coded-name and phone mappers, and the other constructor lets callers
 * supply their own.
 */
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.Hl7;
using GalraNo.Hie.Model.PatientServices;

namespace GalraNo.Hie.PatientServices.Core.Mappers.Hl7
{
    public class PRPA_MT201301UV02PatientMapper
        : NullAwareMapper<Patient, PRPA_MT201301UV02Patient>
    {
        public PRPA_MT201301UV02PatientMapper()
            : this(new PNMapper(),
                   new ListMapper<Address, AD>(new ADMapper()),
                   new CEMapper(),
                   new ListMapper<Phone, TEL>(new TELMapper()))
        {
        }

        /// <summary>
        /// The supplied element mappers are not kept on this class; they reach MapInternal only
        /// through the helper built here.
        /// </summary>
        public PRPA_MT201301UV02PatientMapper(
            IMapper<PersonName, PN> nameMapper,
            ICollectionMapper<Address, AD> addressMapper,
            IMapper<CodedName, CE> codedNameMapper,
            ICollectionMapper<Phone, TEL> phoneMapper
       )
        {
            helper = new PatientMapperHelper(nameMapper,
                                             addressMapper,
                                             codedNameMapper,
                                             phoneMapper);
        }

        private readonly PatientMapperHelper helper;

        protected override PRPA_MT201301UV02Patient MapInternal(Patient source)
        {
            PRPA_MT201301UV02Patient mapped = helper.CreatePatientWithAttributes<PRPA_MT201301UV02Patient>();
            helper.MapPatientIdentities(source, mapped);

            PRPA_MT201301UV02Person person = new PRPA_MT201301UV02Person();

            helper.MapSsn<PRPA_MT201301UV02OtherIDs>(source, person);
            helper.MapName(source, person);

            helper.MapAddresses(source, person);
            helper.MapBirthAndDeathDates(source, person);
            helper.MapPhones(source, person);
            helper.MapCodedNames<PRPA_MT201301UV02LanguageCommunication>(source, person);

            // The person is attached only after every helper call has filled it, so the returned
            // patient holds a finished person.
            mapped.Item = person;
            return mapped;
        }
    }
}
