/*
 * Serialized metadata and object ids that Compose copies into the submission set.
 */
namespace GalraNo.Hie.Gateway.XdsClientServices.Xdm
{
	public class XdmMetaData
	{
		public string SerializedMetadata { get; set; }
		public string[] SerializedServiceObjectId { get; set; }
	}
}
