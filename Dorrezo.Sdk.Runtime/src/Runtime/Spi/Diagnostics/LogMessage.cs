namespace Dorrezo.Sdk.Runtime.Spi.Diagnostics
{
	/// <summary>
	/// One entry handed to an <see cref="ILogAppender"/>.
	/// </summary>
	internal class LogMessage
	{
	}
}
