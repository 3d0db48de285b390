/*
 * Address kinds. Unknown is 0, so an unset address type reads as Unknown.
 */
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.MasterData
{
	[DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
	public enum AddressTypeEnum
	{
		[EnumMember] Unknown = 0,
		[EnumMember] Home = 1,
		[EnumMember] Billing = 2,
		[EnumMember] Alternative = 3
	}
}
