/*
 * Exposes a container's child elements as an InternalElement array.
 */
namespace Dravonix.Symphonia3.MessageComponents
{
	internal interface IElementContainer
	{
		InternalElement[]					Children { get; }
	}
}
