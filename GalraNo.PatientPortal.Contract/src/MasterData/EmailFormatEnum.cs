/*
 * Email formats. HTML is 0, so it is what an unset value becomes.
 */
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.MasterData
{
	[DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
	public enum EmailFormatEnum
	{
		[EnumMember] HTML = 0,
		[EnumMember] Text = 1,
		[EnumMember] TextMessage = 2,
	}
}
