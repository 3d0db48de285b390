/*
 * Wraps a string as an HL7 v3 ST whose Text holds exactly that string.
 */
using GalraNo.Hie.ExternalServiceTypes.Hl7;

namespace GalraNo.Hie.Gateway.PatientServices.Mappers.V3
{
	public static class Hl7Extensions
	{
		public static ST ToST(this string text)
		{
			return new ST {Text = new[] {text}};
		}
	}
}
