namespace Dorrezo.Sdk.Runtime.Spi.Diagnostics
{
	/// <summary>
	/// This enum class defines types of binary encoding available by the logging framework
	/// when binary data is logged.
	/// </summary>
	public enum BinaryLogMessageEncoding
	{
		/// <summary>
		/// This type of encoding states that binary data will be encoded using Base64.
		/// </summary>
		Base64
	}
}
