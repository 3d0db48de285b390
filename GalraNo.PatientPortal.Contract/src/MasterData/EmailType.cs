/*
 * Email purposes, numbered 0–3. Account is 0 and therefore the default.
 */
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.MasterData
{
	[DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
	public enum EmailType
	{
		[EnumMember] Account = 0,
		[EnumMember] Password = 1,
		[EnumMember] Email = 2,
		[EnumMember] InpatientPHR = 3
	}
}
