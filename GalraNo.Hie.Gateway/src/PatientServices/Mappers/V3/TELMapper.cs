/*
 * Converts a phone business object into an HL7 TEL value. Email entries become a mailto: value
 * with no use code. Every other type gets a tel: value with parentheses and dashes removed, an
 * optional ;ext= suffix, and a use code from GetPhoneType.
 */
using System;

using AutoMapper;

using GalraNo.Hie.Core;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;
using GalraNo.Hie.ExternalServiceTypes.Hl7;

namespace GalraNo.Hie.Gateway.PatientServices.Mappers.V3
{
    public class TELMapper : NullAwareMapper<PhoneBo, TEL>
    {
        protected override TEL MapInternal(PhoneBo source)
        {
            string isoTypeString = source.PhoneType == PhoneType.Email ? "mailto:" : "tel:";
            if (source.PhoneType == PhoneType.Email)
            {
                // The prefix is added only when missing, so a number already starting with mailto:
                // is kept unchanged.
                var telProtocol = new TEL {value = source.Number.StartsWith(isoTypeString) ? source.Number : string.Format("{0}{1}", isoTypeString, source.Number)};
                return telProtocol;
            }

            string phoneType = GetPhoneType(source.PhoneType);

            var tel = new TEL
                      {
                          use = new[] { phoneType },
                          value = source.Number.StartsWith(isoTypeString) 
                                    ? source.Number.Replace("(","").Replace(")","").Replace("-","")
                                    : string.IsNullOrEmpty(source.Extension) 
                                        ? string.Format("{0}{1}", isoTypeString, source.Number.Replace("(","").Replace(")","").Replace("-",""))
                                        : string.Format("{0}{1}{2}{3}", isoTypeString, source.Number.Replace("(","").Replace(")","").Replace("-",""), ";ext=", source.Extension)
                      };
            return tel;
        }

        private string GetPhoneType(PhoneType type)
        {
            // Email never reaches here because MapInternal returns earlier. Any type without a
            // code here throws.
            switch (type)
            {
                case PhoneType.Home:
                    return "HP";
                case PhoneType.SecondHome:
                    return "H";
                case PhoneType.Work:
                    return "WP";
                case PhoneType.Mobile:
                    return "MC";
                case PhoneType.Alternate:
                    return "TMP";
                default:
                    throw new ArgumentOutOfRangeException("type");
            }
        }
    }
}
