/*
 * Turns an HL7 EN name into a PersonName by grouping its items by part type: the first two given
 * parts become First and Middle, and the first family, prefix and suffix parts fill Last, Prefix
 * and Suffix.
 */
using System.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Model.PatientServices;


namespace GalraNo.Hie.PatientServices.Core.Mappers.Model
{
    using Hl7 = GalraNo.Hie.ExternalServiceTypes.Hl7;

    public class PersonNameMapper : NullAwareMapper<Hl7.EN, PersonName>
    {
        protected override PersonName MapInternal(Hl7.EN source)
        {
            PersonName personName = new PersonName();

            // With no items, a new PersonName comes back with none of these fields assigned,
            // rather than null.
            if (source.Items.IsNullOrEmpty())
                return personName;

            var items = source.Items.ToItemPartsLookup();

            personName.First = items[typeof(Hl7.engiven)].FirstOrDefault();
            personName.Middle = items[typeof(Hl7.engiven)].SecondOrDefault();
            personName.Last = items[typeof(Hl7.enfamily)].FirstOrDefault();
            personName.Prefix = items[typeof(Hl7.enprefix)].FirstOrDefault();
            personName.Suffix = items[typeof(Hl7.ensuffix)].FirstOrDefault();

            return personName;
        }
    }
}
