/*
 * Wraps a message element within its root message as a primitive component, adding nothing to its
 * base.
 */
namespace Dravonix.Symphonia3.Static
{
	/// <summary>
	/// Generic primitive field
	/// </summary>
	sealed public class GenericField : Dravonix.Symphonia3.Static.PrimitiveMessageComponent
	{
		internal GenericField(IMessageElement element, Dravonix.Symphonia3.Static.Message rootMessage)
			: base(element, rootMessage)
		{			
		}
	}

}
