namespace Dwf
{
	internal class DefaultFormatOptions : IGFormatOptions
	{
		public DefaultFormatOptions()
		{
		}
	}
}
