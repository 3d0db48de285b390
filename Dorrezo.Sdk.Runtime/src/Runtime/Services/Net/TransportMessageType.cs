namespace Dorrezo.Sdk.Runtime.Services.Net
{
	/// <summary>
	/// This Enum class contains two states that can be used by the messaging filters provided in the runtime, 
	/// so that they can perform action dependent in the state of the filter.
	/// </summary>
	public enum TransportMessageType
	{
		/// <summary>
		/// State of the filters when the message being send to target service.
		/// </summary>
		Request,
		/// <summary>
		/// State of the filters when the result being recieved from the target service.
		/// </summary>
		Response
	}
}
