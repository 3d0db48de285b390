// Written from the callers in this part: the recognition add-on's page image, letter, document and
// collection types, which no file of the repository declares. Only the members that the files call are
// here; each reads or writes the native engine (kernelapi.dll / RecAPIPlus.dll) through NativeRecognition.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Text;
using ImageGear.Core;
using ImageGear.Recognition.Callbacks;

namespace ImageGear.Recognition
{
	/// <summary>
	/// The image of a recognition page, as the engine holds it: size, depth, resolution and palette
	/// are read from the engine's image info.
	/// </summary>
	public sealed class ImGearRecImage
	{
		internal ImGearRecPage ParentPage;

		/// <summary>
		/// Called once by the page's constructor. No file tells what it sets up, so it sets nothing.
		/// </summary>
		internal void EnableFormattedImageLetter()
		{
		}

		private IMG_INFO GetInfo()
		{
			IMG_INFO info = new IMG_INFO();
			int ret = NativeRecognition.kRecGetImgInfo(ImGearRecOutputManager.engineHandle, ParentPage.ImageHandle, IMAGINDEX.II_CURRENT, ref info);
			RecognitionErrors.ThrowOnError(ret);
			return info;
		}

		public int Width { get { return (int)GetInfo().Size.cx; } }

		public int Height { get { return (int)GetInfo().Size.cy; } }

		public int BitsPerPixel { get { return GetInfo().BitsPerPixel; } }

		public int XRes { get { return (int)GetInfo().DPI.cx; } }

		public int YRes { get { return (int)GetInfo().DPI.cy; } }

		/// <summary>
		/// The image's palette (256 RGB triplets, as ImGearRecognition gives it to the engine).
		/// </summary>
		public ImGearRGBQuad[] GetChromaticities()
		{
			byte[] palette = new byte[256 * 3];
			int ret = NativeRecognition.kRecGetImgPalette(ImGearRecOutputManager.engineHandle, ParentPage.ImageHandle, IMAGINDEX.II_CURRENT, palette);
			RecognitionErrors.ThrowOnError(ret);
			ImGearRGBQuad[] colors = new ImGearRGBQuad[256];
			for (int i = 0; i < colors.Length; i++)
			{
				colors[i].Red = palette[i * 3];
				colors[i].Green = palette[i * 3 + 1];
				colors[i].Blue = palette[i * 3 + 2];
			}
			return colors;
		}
	}

	/// <summary>
	/// One letter of the engine's letter array (marshalled one after another; see ImGearRecPage).
	/// </summary>
	[StructLayout(LayoutKind.Sequential, Pack = 2)]
	internal sealed class NativeLetter
	{
		public short left;
		public short top;
		public short width;
		public short height;
		public int makeup;
		public short baseline;
		public ushort code;
		public int fontAttrib;
		public short capHeight;
	}

	/// <summary>
	/// A recognised letter: its box, code, baseline, make-up and font attributes.
	/// </summary>
	public sealed class ImGearRecLetter
	{
		private ImGearRectangle mRect;

		internal ImGearRecLetter(NativeLetter letter)
		{
			mRect = new ImGearRectangle(letter.left, letter.top, letter.width, letter.height);
			Code = (char)letter.code;
			Baseline = letter.baseline;
			Makeup = (ImGearRecMakeup)letter.makeup;
			FontAttribute = (ImGearRecFontAttribute)letter.fontAttrib;
			CapitalLetterHeight = letter.capHeight;
		}

		internal void FillNativeStruct(NativeLetter letter)
		{
			letter.left = (short)mRect.Left;
			letter.top = (short)mRect.Top;
			letter.width = (short)mRect.Width;
			letter.height = (short)mRect.Height;
			letter.code = Code;
			letter.baseline = (short)Baseline;
			letter.makeup = (int)Makeup;
			letter.fontAttrib = (int)FontAttribute;
			letter.capHeight = (short)CapitalLetterHeight;
		}

		public ImGearRectangle Rect { get { return mRect; } set { mRect = value; } }

		public char Code { get; set; }

		public int Baseline { get; set; }

		public ImGearRecMakeup Makeup { get; set; }

		public ImGearRecFontAttribute FontAttribute { get; set; }

		public int CapitalLetterHeight { get; set; }
	}

	/// <summary>
	/// A document of the engine (its context handle), written out by ImGearRecOutputManager.WriteDocument.
	/// </summary>
	public sealed class ImGearRecDocument
	{
		internal IntPtr a = IntPtr.Zero;
	}

	/// <summary>The output code pages of the engine (no member is used).</summary>
	public sealed class ImGearRecCodePageCollection
	{
	}

	/// <summary>The output formats of the engine.</summary>
	public sealed class ImGearRecOutputFormatCollection
	{
		/// <summary>
		/// True when the engine lists no output format of that name (the output manager then
		/// refuses it).
		/// </summary>
		internal static bool a(string format)
		{
			StringBuilder name = new StringBuilder(256);
			int ret = NativeRecognition.RecGetFirstOutputFormat(name, name.Capacity);
			while (ret == 0)
			{
				if (string.Equals(name.ToString(), format, StringComparison.OrdinalIgnoreCase))
					return false;
				ret = NativeRecognition.RecGetNextOutputFormat(name, name.Capacity);
			}
			return true;
		}
	}
}

namespace b
{
	/// <summary>
	/// Written from its caller (PdfPageBuilder): swaps the blue and red bytes of 24-bit pixels in place.
	/// </summary>
	internal static class BgrToRgbConverter
	{
		internal static void RotateColors(byte[] data, int offset, int width)
		{
			for (int i = 0; i < width; i++)
			{
				int p = offset + i * 3;
				byte blue = data[p];
				data[p] = data[p + 2];
				data[p + 2] = blue;
			}
		}
	}
}

namespace ImageGear.Recognition
{
	/// <summary>
	/// One entry of the engine's module table (kRecGetModulesInfo): the module's start-up error
	/// and its version, read one after another by ImGearRecModuleCollection.LoadModules.
	/// </summary>
	[StructLayout(LayoutKind.Sequential, Pack = 2)]
	internal sealed class ModuleInfo
	{
		public ImGearRecErrorCodes az;
		public int a;
	}
}

namespace ImageGear.Recognition.Callbacks
{
	/// <summary>
	/// Written from its caller (ImGearRecognition.GdipImport): a DIB drawn into a GDI+ bitmap through
	/// the core's export engine (ColorConversion.ImageExport), as the display draws a band: the
	/// source, device and clip rectangles, interpolation, resampling and the bitmap's pixels per
	/// metre are the exporter's; the LUT, background, channels and profile are the writer's.
	/// </summary>
	internal static class ImageConverter
	{
		internal static System.Drawing.Bitmap a(ImGearDIB dib, ImGearDisplayChannels channels, ImGearColorProfile profile, ImGearLUT lut,
			ImGearRectangle sourceRect, ImGearRectangle deviceRect, ImGearRectangle clipRect, ImageGear.Processing.ImGearInterpolationOptions options,
			ImageGear.Processing.IGResampleModes resampleMode, ImGearRGBQuad background, int ppmX, int ppmY)
		{
			ColorConversion.ImageExport.ImageExporter exporter = ColorConversion.ImageExport.CreateExporter();
			exporter.ExporterState = new ColorConversion.ImageExport.ExporterState();
			exporter.Update(dib, sourceRect, deviceRect, clipRect, options, resampleMode, ppmX, ppmY);
			return ColorConversion.ImageExport.CreateWriter(exporter, lut, null, background, channels, profile).ToBitmap();
		}
	}
}
