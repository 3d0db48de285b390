namespace Dorrezo.Sdk.Runtime.Spi.Diagnostics
{
	/// <summary>
	/// This enum class defines types of binary data being logged.
	/// </summary>
	public enum BinaryLogMessageType
	{
		/// <summary>
		/// This type of binary data indicates the binary data being logged
		/// is original data being sent to the target service.
		/// </summary>
		Request, 

		/// <summary>
		/// This type of binary data indicates the binary data being logged
		/// is actual response from the target service.
		/// </summary>
		Response,

		/// <summary>
		/// This type of binary data indicates the binary data being logged
		/// is the response transported to the end user application.
		/// </summary>
		Event
	}
}
