namespace Codecs
{
	/// <summary>
	/// Base of the options a format reads and writes with; GetOptions hands out the format's own
	/// kind.
	/// </summary>
	internal class FormatOptions
	{
	}
}
