/*
 * Defines an interface with a settable ExtensionData property and the empty, sealed class that
 * property holds.
 */
namespace System.Runtime.Serialization
{
	public interface IExtensibleDataObject
	{
		ExtensionDataObject ExtensionData { get; set; }
	}

	public sealed class ExtensionDataObject
	{
		public ExtensionDataObject()
		{
		}
	}

}
