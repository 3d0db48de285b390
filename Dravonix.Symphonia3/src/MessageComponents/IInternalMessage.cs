namespace Dravonix.Symphonia3.MessageComponents
{
	/// <summary>
	/// Marks the elements that are messages (MessageImpl, GenericMessageImpl), so a walk up the
	/// parents can stop at the enclosing message.
	/// </summary>
	internal interface IInternalMessage
	{
	}
}
