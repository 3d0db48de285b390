/*
 * Provides a public sealed composite type that passes its element and root message to the base
 * constructor and adds nothing else.
 */
namespace Dravonix.Symphonia3.Static;

using Dravonix.Symphonia3.MessageComponents;

public sealed class GenericComposite : GenericCompositeBaseComponent
{
	internal GenericComposite(IMessageElement elem, Message rootMessage) : base(elem, rootMessage)
	{
	}
}
