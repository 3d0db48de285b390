/*
 * Converts a domain Patient into an HL7 PRPA_MT201302UV02 patient using the same
 * PatientMapperHelper sequence as the 201301 mapper, but with this message type's own person,
 * other-ID and language classes. After the person is attached, it also builds a provider
 * organization. The organization's single id comes from the source's own identities, not from the
 * helper. Its one contact party carries only a class code. The parameterless constructor wires
 * default element mappers, and the other constructor accepts injected ones.
 */
using System.Linq;

using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.Hl7;
using GalraNo.Hie.Model.PatientServices;

namespace GalraNo.Hie.PatientServices.Core.Mappers.Hl7
{
    public class PRPA_MT201302UV02PatientMapper
        : NullAwareMapper<Patient, PRPA_MT201302UV02Patient>
    {
        public PRPA_MT201302UV02PatientMapper()
            : this(new PNMapper(),
                   new ListMapper<Address, AD>(new ADMapper()),
                   new CEMapper(),
                   new ListMapper<Phone, TEL>(new TELMapper()))
        {
        }

        public PRPA_MT201302UV02PatientMapper(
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

        protected override PRPA_MT201302UV02Patient MapInternal(Patient source)
        {
            PRPA_MT201302UV02Patient mapped = helper.CreatePatientWithAttributes<PRPA_MT201302UV02Patient>();
            helper.MapPatientIdentities(source, mapped);

            // The person class for this message type is PRPA_MT201302UV02PatientpatientPerson. The
            // helper's Map calls below fill it the same way they fill the 201301 person.
            PRPA_MT201302UV02PatientpatientPerson person = new PRPA_MT201302UV02PatientpatientPerson();

            helper.MapSsn<PRPA_MT201302UV02OtherIDs>(source, person);
            helper.MapName(source, person);


            helper.MapAddresses(source, person);
            helper.MapBirthAndDeathDates(source, person);
            helper.MapPhones(source, person);
            helper.MapCodedNames<PRPA_MT201302UV02LanguageCommunication>(source, person);

            mapped.Item = person;

            // The provider organization is always added, even when no identity qualifies. Example:
            // one identity is active but not from a PIX-manager domain, and another is active,
            // from a PIX domain, with OID "1.2.3". The organization's root becomes "1.2.3".
            mapped.providerOrganization = new COCT_MT150003UV03Organization
            {
                classCode = "ORG",
                determinerCode = "INSTANCE",
                id = new[] {new II
                                {
                                    // Takes the first active identity whose source is a
                                    // PIX-manager domain and that has an assigning-authority OID.
                                    // If none matches, root is left null. PatientIdentities must
                                    // also be non-null.
                                    root =
                                        source.PatientIdentities.Where(
                                            pi => pi.Active && pi.IdentitySource != null && pi.IdentitySource.PixManagerDomainInd && !string.IsNullOrEmpty(pi.AssigningAuthorityOid)).Select(pi => pi.AssigningAuthorityOid).FirstOrDefault()
                                }},
                contactParty =
                    new[]
                        {
                            new COCT_MT150003UV03ContactParty
                            {
                                // The contact party is given only its class code; no contact
                                // person or telecom details are mapped.
                                classCode = RoleClassContact.CON
                            }
                        }
            };



            // The returned patient always carries both the person Item and the provider
            // organization.
            return mapped;
        }
    }
}
