using IGFormatOptions = Codecs.FormatOptions;
namespace Dwf
{
	internal class DefaultFormatOptions : IGFormatOptions
	{
		public DefaultFormatOptions()
		{
		}
	}
}
