/*
 * Ways a resource edit can be saved or overridden. Save is 0 and so is the default.
 */
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.DBResources
{
	[DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
	public enum ResourceSave
	{
		[EnumMember] Save = 0,
		[EnumMember] Override = 1,
		[EnumMember] UndoOverride = 2,
		[EnumMember] SaveOverride = 3
	}
}
