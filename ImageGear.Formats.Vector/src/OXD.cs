using ImageGear.Formats;
using System;

namespace A
{
	internal class OXD : TZ
	{
		/// <summary>
		/// Buffer size.
		/// </summary>
		public int BufferSize;
		/// <summary>
		/// Conversion mode.
		/// </summary>
		public ImGearFormats ConvertMode;
	}
}
