using Dravonix.Symphonia3;
using Dravonix.Symphonia3.MessageComponents;
using Dravonix.Symphonia3.Definition;

namespace Dravonix.Symphonia3.Static
{
/// <summary>	This class represents a segment as a untranslated collection of bytes	 </summary>
public sealed class GenericSegment : GenericCompositeBaseComponent
{
	/// <summary>
	/// The segment is kept as untranslated data, and all behaviour comes from the base class.
	/// </summary>
	public GenericSegment(IMessageElement element, Message rootMessage) : base(element, rootMessage)
	{
	}
};
}
