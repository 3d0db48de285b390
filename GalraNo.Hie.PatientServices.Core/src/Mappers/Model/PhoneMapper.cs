/*
 * Reverses what TELMapper builds: turns an HL7 TEL into a Phone, taking the type from the first
 * use code, splitting a trailing ;ext= part into Extension and stripping tel: from the number.
 */
using System.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Model.PatientServices;


namespace GalraNo.Hie.PatientServices.Core.Mappers.Model
{
    using Hl7 = GalraNo.Hie.ExternalServiceTypes.Hl7;

    public class PhoneMapper : NullAwareMapper<Hl7.TEL, Phone>
    {
        protected override Phone MapInternal(Hl7.TEL source)
        {
            if (source.use.IsNullOrEmpty())
                return new Phone();

            Phone phone = new Phone
            {
                PhoneType = new PhoneType(source.use[0])
            };

            if (string.IsNullOrEmpty(source.value))
                return phone;

            string number;
            // For tel:555-1234;ext=12 the split gives tel:555-1234 and 12.
            if (source.value.Contains(";ext="))
            {
                var split = source.value.Split(new[] { ";ext=" }, System.StringSplitOptions.RemoveEmptyEntries);
                number = split[0];
                if (split.Length >= 2)
                {
                    phone.Extension = split[1];
                }
                else
                {
                    // Reached when nothing follows ;ext=, so the whole value, marker included, is
                    // kept as the number.
                    number = source.value;
                }
            }
            else
            {
                number = source.value;
            }

            // Empty pieces are dropped, so tel:555 yields just 555; only text before tel: makes a
            // second piece, and then the part after it is taken.
            var numbers = number.Split(new[] { "tel:" }, System.StringSplitOptions.RemoveEmptyEntries);
            phone.Number = numbers.Length > 1 ? numbers[1] : numbers[0];

            return phone;
        }
    }
}
