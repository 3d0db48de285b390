/*
 * Static entry points that build a fresh PixelScrambler for one image, password and region, then
 * return its Encrypt or Decrypt result.
 */
using ImageGear.Core;

namespace ColorConversion
{
	internal sealed class ScrambleFacade
	{   

		public static ImGearDIB Encrypt( ImGearDIB dib, string password,
			ImGearRectangle workArea )
		{
			PixelScrambler enc = new PixelScrambler( dib, password, workArea );
			return enc.Encrypt();
		}


		public static ImGearDIB Decrypt( ImGearDIB dib, string password,
			ImGearRectangle workArea )
		{
			PixelScrambler enc = new PixelScrambler( dib, password, workArea );
			return enc.Decrypt();
		}
	}
}
