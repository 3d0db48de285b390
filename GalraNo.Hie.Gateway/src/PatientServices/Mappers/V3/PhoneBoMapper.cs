/*
 * Turns an HL7 V3 TEL into a PhoneBo: values with a use code become phones with "tel:" removed and
 * any ";ext=" suffix split off, while values without one become email only when they contain
 * "mailto:".
 */
using System;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.Hl7;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;

namespace GalraNo.Hie.Gateway.PatientServices.Mappers.V3
{
	/// <summary>
	/// Mapper for PhoneBo
	/// </summary>
	public class PhoneBoMapper : NullAwareMapper<TEL, PhoneBo>
	{
		protected override PhoneBo MapInternal(TEL source)
		{
			var result = new PhoneBo();
			if (!source.use.IsNullOrEmpty())
			{
				// Only the first use code decides the type.
				result.PhoneType = GetPhoneType(source.use[0]);

                if (source.value == null)
                    result.Number = String.Empty;
                else
				    if (source.value.IndexOf(";ext=") == -1)
				    {
					    result.Number = source.value.Replace("tel:", "");
				    }
				    else
				    {
					    // Example: "tel:5551234;ext=22" gives Number "5551234" and Extension "22";
					    // the 5 skips the length of ";ext=".
					    var indexOf = source.value.IndexOf(";ext=");
					    result.Number = source.value.Substring(0, indexOf).Replace("tel:", "");
					    result.Extension = source.value.Substring(indexOf + 5);
				    }
			}
			else if (!string.IsNullOrEmpty(source.value) && source.value.IndexOf("mailto:") != -1)
			{
				result.Number = source.value.Replace("mailto:", "");
				result.PhoneType = PhoneType.Email;
			}
			return result;
		}

		/// <summary>
		/// Gets the type of the phone.
		/// </summary>
		/// <param name="phoneTypeString">The phone type string.</param>
		/// <returns></returns>
		private static PhoneType GetPhoneType(string phoneTypeString)
		{
			// Codes other than the four listed, including null, fall back to Home.
			var phoneType = PhoneType.Home;
			switch (phoneTypeString)
			{
				case "HP":
					phoneType = PhoneType.Home;
					break;
				case "WP":
					phoneType = PhoneType.Work;
					break;
				case "H":
					phoneType = PhoneType.SecondHome;
					break;
				case "MC":
					phoneType = PhoneType.Mobile;
					break;
			}
			return phoneType;
		}
	}
}
