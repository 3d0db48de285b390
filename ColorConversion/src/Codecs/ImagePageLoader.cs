/*
 * Turns a System.Drawing image into a raster page by encoding it into a temporary stream and
 * reading that stream back through ImGearFileFormats. Images with an alpha pixel format are
 * encoded as PNG and the rest as BMP.
 */
using ImageGear.Core;
using App.Metadata;
using ImageGear.Formats;
using System.Drawing;

namespace Codecs
{
	sealed class ImagePageLoader
	{
		/// <summary>
		/// Private, so the class is used only through its static methods.
		/// </summary>
		private ImagePageLoader()
		{
		}

		public static ImGearRasterPage LoadPage(Image image)
		{
			// Reads page 0 with a new set of default load options.
			return LoadPage(image, 0, new ImGearLoadOptions());
		}

		public static ImGearRasterPage LoadPage(Image image, int pageNumber, ImGearLoadOptions options)
		{
			using (EndianStream stream = EndianStream.CreateTempStream())
			{
				image.Save(stream.BaseIO, Image.IsAlphaPixelFormat(image.PixelFormat) ? System.Drawing.Imaging.ImageFormat.Png : System.Drawing.Imaging.ImageFormat.Bmp);

				// Rewinds to the start so the reader sees the data just written.
				stream.Seek(0L, IGSeekOrigin.BEGIN);

				// The stream is disposed when the using block ends, right after this call returns
				// its page.
				return (ImGearRasterPage)ImGearFileFormats.ReadPageWithOptions(stream, pageNumber, options);
			}
		}
	}
}
