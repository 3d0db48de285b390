// Written for the build from its callers (ScitexCodec.cs): the halves of ScitexCodec that the file uses
// and no part holds, from the public Scitex CT layout: the format's identity in the format list; the
// header's fields (the 80-byte file name, the 2-byte type "CT" and the revision of the file header; the
// image header at 1024: units, separation count and mask, height and width in units, height and width
// in pixels, scan direction); the header kept in the options for the pixel writer; the writing of the
// pixels (the inverse of DecodePixels: from 2048, each row as its separations one after another, each
// padded to an even width, every value stored as 255 minus the colour); and the value formats the
// header uses (text fields, numbers as fixed-width text: reals in 14 characters, integers in 12).
using System;
using System.Globalization;
using System.Text;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageFormats
{
	internal partial class ScitexCodec
	{
		// The Scitex CT format's identity in the format list.
		private void InitializeCapabilities()
		{
			formatId = ImGearFormats.SCI;
			formatName = "SCI";
			fullFormatName = "Scitex Continuous Tone";
			defaultFileExtension = "sct;ct;ch";
			mimeTypeName = "image/x-scitex";
		}

		private partial class ScitexHeader
		{
			public byte[] FileName;
			public ScitexValueFormat.enumScitexTypes ScitexType;
			public int Revision;
			public ScitexPageInfo PageInfo;
		}

		private struct ScitexPageInfo
		{
			public byte UnitsOfMeasurement;
			public byte NumColorSeparations;
			public ushort SeparationsBitMask;
			public double HeightInUnits;
			public double WidthInUnits;
			public int HeightInPixels;
			public int WidthInPixels;
			public byte ScanDirection;
		}

		private partial class ScitexOptions
		{
			// The header WriteHeader wrote, for WritePixels.
			public ScitexHeader Header;
		}

		private void WritePixels(ImGearRasterPage Page, EndianStream igStream, ScitexOptions frmtOptionsTyped, ConversionResult ConversionParams)
		{
			ScitexHeader header = frmtOptionsTyped.Header;
			int width = header.PageInfo.WidthInPixels;
			int scaledWidth = width + width % 2;
			int separations = header.PageInfo.NumColorSeparations;
			byte[] row = new byte[scaledWidth * separations];
			for (int y = 0; y < header.PageInfo.HeightInPixels; y++)
			{
				ImGearArrayRef raster = ConversionParams.PassThrough
					? RasterConversion.FetchRaster(Page.DIB, y, ConversionParams)
					: RasterConversion.FetchConvertedRaster(Page.DIB, y, ConversionParams);
				byte[] data = (byte[])raster.Content;
				Array.Clear(row, 0, row.Length);
				for (int x = 0; x < width; x++)
					for (int k = 0; k < separations; k++)
						row[k * scaledWidth + x] = (byte)(255 - data[raster.Offset + x * 4 + k]);
				igStream.WriteBytes(row);
			}
		}
	}

	internal static class ScitexValueFormat
	{
		public enum enumScitexTypes : short
		{
			// "CT", as the file holds it.
			SCITEXTYPE_CT = 0x4354
		}

		private const int RealLength = 14;
		private const int IntLength = 12;

		public static string BytesToString(byte[] bytes)
		{
			return Encoding.ASCII.GetString(bytes).TrimEnd('\0', ' ');
		}

		public static byte[] StringToBytes(string text)
		{
			return Encoding.ASCII.GetBytes(text);
		}

		public static ushort SwapBytes(ushort value)
		{
			return (ushort)((value >> 8) | (value << 8));
		}

		public static double ReadReal(EndianStream stream)
		{
			string text = BytesToString(stream.ReadBytes(RealLength)).Trim();
			double value;
			return double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, out value) ? value : 0.0;
		}

		public static void WriteReal(EndianStream stream, double value)
		{
			string text = value.ToString("+0.0000000E+00;-0.0000000E+00", CultureInfo.InvariantCulture);
			stream.WriteBytes(StringToBytes(text.PadLeft(RealLength).Substring(0, RealLength)));
		}

		public static int ReadInt(EndianStream stream)
		{
			string text = BytesToString(stream.ReadBytes(IntLength)).Trim();
			int value;
			return int.TryParse(text, NumberStyles.Integer, CultureInfo.InvariantCulture, out value) ? value : 0;
		}

		public static void WriteInt(EndianStream stream, int value)
		{
			stream.WriteBytes(StringToBytes(value.ToString("D" + IntLength, CultureInfo.InvariantCulture).PadLeft(IntLength)));
		}
	}
}
