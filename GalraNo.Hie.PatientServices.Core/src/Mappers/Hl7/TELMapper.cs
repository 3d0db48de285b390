/*
 * Turns a Phone into an HL7 TEL: use carries the phone type's code, and value becomes a tel: URI
 * that is prefixed only if the number lacks the prefix.
 */
using System;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Model.PatientServices;

namespace GalraNo.Hie.PatientServices.Core.Mappers.Hl7
{
    using Hl7 = GalraNo.Hie.ExternalServiceTypes.Hl7;

    public class TELMapper : NullAwareMapper<Phone, Hl7.TEL>
    {
        protected override Hl7.TEL MapInternal(Phone source)
        {
            var tel = new Hl7.TEL
            {
                use = new[] { source.PhoneType.CodeName.Code },
                value = source.Number.StartsWith("tel:") ? source.Number : string.Format("{0}{1}", "tel:", source.Number)
            };
            // Number 555-1234 with Extension 12 gives tel:555-1234;ext=12, while an empty
            // extension adds nothing.
            if (!string.IsNullOrEmpty(source.Extension))
            {
                tel.value = tel.value + ";ext=" + source.Extension;
            }
            return tel;
        }
    }
}
