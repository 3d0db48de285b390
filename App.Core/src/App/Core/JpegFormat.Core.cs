using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using App.Metadata;
using Codecs;
using ImageGear.Core;
using ImageGear.Formats;

namespace App.Core
{
	// The JPEG core that the JPEG, TIFF-JPEG and thumbnail readers call, written from its callers:
	// the marker segments of the JPEG standard (ITU-T T.81) and the JFIF/Exif application segments
	// are read here; a whole JPEG file is decoded and encoded by the Framework's System.Drawing
	// codec (libgdiplus under Mono). The scan-level calls of TIFF-JPEG (decoding a scan against
	// tables from TIFF tags, writing tables and scans apart) do not fit that codec and stop with an
	// error.
	internal partial class JpegFormat
	{
		public enum JPEGNativeColorSpaces
		{
			Unknown,
			Gray,
			YCbCr,
			RGB,
			BGR,
			AdobeCMYK,
			YCCK,
			GRAY = Gray,
			CMYK = AdobeCMYK
		}

		public enum JPEGType
		{
			BASELINE,
			EXTENDED,
			PROGRESSIVE,
			LOSSLESS
		}

		/// <summary>
		/// A marker segment: its marker and the length field that follows it.
		/// </summary>
		public class FormatBase
		{
			public JPEGMarker Marker;
			public int Length;
		}

		/// <summary>
		/// The JFIF APP0 segment.
		/// </summary>
		public class JfifSegment : FormatBase
		{
			public byte Units;
			public int XDensity;
			public int YDensity;
			public byte ThumbnailWidth;
			public byte ThumbnailHeight;
		}

		/// <summary>
		/// The Exif APP1 segment and the TIFF data it holds.
		/// </summary>
		public class ExifSegment : FormatBase
		{
			public ExifMetadataHandler ExifData;
		}

		/// <summary>
		/// A segment kept as its bytes (APPn, COM and the like).
		/// </summary>
		public class RawSegment : FormatBase
		{
			public byte[] Data;
		}

		/// <summary>
		/// Start of frame.
		/// </summary>
		public class ad : FormatBase
		{
			public struct FrameComponent
			{
				public byte ComponentID;
				public byte HVSamplingFactors;
				public byte QuantTableSelector;

				public static byte BuildHVSampling(int horizontal, int vertical)
				{
					return (byte)((horizontal << 4) | (vertical & 15));
				}
			}

			public byte Precision;
			public ushort Height;
			public ushort Width;
			public FrameComponent[] Components;
			public JPEGNativeColorSpaces nativeColorSpace;
			public ImGearColorSpace colorspace;

			public ad()
			{
			}

			public ad(JPEGMarker marker, int length, byte precision, ushort height, ushort width, FrameComponent[] components)
			{
				Marker = marker;
				Length = length;
				Precision = precision;
				Height = height;
				Width = width;
				Components = components;
			}

			public int MaxHSampling
			{
				get
				{
					int max = 1;
					for (int i = 0; i < NumberOfComponents; i++)
						max = Math.Max(max, Components[i].HVSamplingFactors >> 4);
					return max;
				}
			}

			public int MaxVSampling
			{
				get
				{
					int max = 1;
					for (int i = 0; i < NumberOfComponents; i++)
						max = Math.Max(max, Components[i].HVSamplingFactors & 15);
					return max;
				}
			}

			public int NumberOfComponents
			{
				get { return Components == null ? 0 : Components.Length; }
			}

			// Works out the native colour space (from the JFIF/Adobe segments and the component
			// count, as JFIF and the Adobe APP14 convention give it) and the page colour space.
			public void BuildHelperValues(y header)
			{
				if (nativeColorSpace == JPEGNativeColorSpaces.Unknown)
				{
					switch (NumberOfComponents)
					{
					case 1:
						nativeColorSpace = JPEGNativeColorSpaces.Gray;
						break;
					case 3:
						nativeColorSpace = (header.AdobeTransform == 0 && header.JFIF == null && header.HasAdobe) ? JPEGNativeColorSpaces.RGB : JPEGNativeColorSpaces.YCbCr;
						break;
					case 4:
						nativeColorSpace = header.AdobeTransform == 2 ? JPEGNativeColorSpaces.YCCK : JPEGNativeColorSpaces.AdobeCMYK;
						break;
					}
				}
				switch (nativeColorSpace)
				{
				case JPEGNativeColorSpaces.Gray:
					colorspace = new ImGearColorSpace(ImGearColorSpaceIDs.Grayscale);
					break;
				case JPEGNativeColorSpaces.AdobeCMYK:
				case JPEGNativeColorSpaces.YCCK:
					colorspace = new ImGearColorSpace(ImGearColorSpaceIDs.CMYK);
					break;
				default:
					colorspace = new ImGearColorSpace(ImGearColorSpaceIDs.RGB);
					break;
				}
			}
		}

		/// <summary>
		/// Huffman tables (DHT).
		/// </summary>
		public class ae : FormatBase
		{
			public class af
			{
				public byte TableClass;
				public byte TableIndex;
				public byte[] CodeCounts = new byte[16];
				public byte[] Values;
			}

			public af[] DCTables;
			public af[] ACTables;
			// Where the tables were written, for the TIFF JPEG table tags.
			public uint[] DCTableOffsets;
			public uint[] ACTableOffsets;

			public ae()
			{
			}

			public ae(af[] dcTables, af[] acTables)
			{
				Marker = JPEGMarker.DHT;
				DCTables = dcTables;
				ACTables = acTables;
			}

			// Reads the 16 code counts and the values of one table, as DHT and the TIFF JPEG
			// table tags hold them.
			public static af ReadTable(EndianStream stream, byte tableClass, int index)
			{
				af table = new af();
				table.TableClass = tableClass;
				table.TableIndex = (byte)index;
				int count = 0;
				for (int i = 0; i < 16; i++)
				{
					table.CodeCounts[i] = stream.ReadByte();
					count += table.CodeCounts[i];
				}
				table.Values = stream.ReadBytes(count);
				return table;
			}
		}

		/// <summary>
		/// Quantization tables (DQT), in zig-zag order.
		/// </summary>
		public class ag : FormatBase
		{
			public int[][] Tables;
			// Where the tables were written, for the TIFF JPEG table tag.
			public uint[] QTableOffsets;

			public ag()
			{
			}

			public ag(int[][] tables)
			{
				Marker = JPEGMarker.DQT;
				Tables = tables;
			}
		}

		/// <summary>
		/// Start of scan.
		/// </summary>
		public class ai : FormatBase
		{
			public class a
			{
				public byte Selector;
				public byte DC_AC;

				public static byte BuildDCAC(int dcTable, int acTable)
				{
					return (byte)((dcTable << 4) | (acTable & 15));
				}
			}

			public a[] Components;
			public byte SpectralStart;
			public byte SpectralEnd;
			public byte Approximation;
			public long OffsetAfterHeader;

			public ai()
			{
			}

			public ai(a[] components, byte spectralStart, byte spectralEnd, byte approximation)
			{
				Marker = JPEGMarker.SOS;
				Components = components;
				SpectralStart = spectralStart;
				SpectralEnd = spectralEnd;
				Approximation = approximation;
			}
		}

		/// <summary>
		/// Restart interval (DRI).
		/// </summary>
		public class aj : FormatBase
		{
			public ushort RestartInterval;

			public aj(JPEGMarker marker, int length, ushort restartInterval)
			{
				Marker = marker;
				Length = length;
				RestartInterval = restartInterval;
			}
		}

		/// <summary>
		/// Load and save settings.
		/// </summary>
		public class aa
		{
			public int SaveQuality = 75;
			public int DecimationType;
			public bool SaveExif = true;
			public bool SaveExistingExif = true;
			public int SaveType;
			public int Predictor;
			public bool Allow32bit;
			public bool Allow32bitRGBA;
			public bool AllowLossy12bpcSaving;

			public aa()
			{
			}

			public aa(JpegFormat2.JpegOptions options)
			{
				SaveQuality = options.Quality;
				DecimationType = options.DecimationType;
				SaveExif = options.SaveExif;
				SaveExistingExif = options.SaveExistingExif;
				SaveType = options.SaveType;
				Predictor = options.Predictor;
				Allow32bit = options.Allow32bit;
				Allow32bitRGBA = options.Allow32bitRGBA;
				AllowLossy12bpcSaving = options.AllowLossy12bpcSaving;
			}
		}

		/// <summary>
		/// The header of a JPEG stream: the segments read up to the first scan.
		/// </summary>
		public class y
		{
			public ad SOF;
			public ai SOS;
			public ae DHT;
			public ag DQT;
			public aj DRI;
			public JfifSegment JFIF;
			public ExifSegment EXIF;
			public JPEGType JpegType;
			public ImGearMetadataTree Metadata;
			public bool HasAdobe;
			public int AdobeTransform = -1;

			public void ReadSOI(EndianStream stream)
			{
				stream.ByteOrder = IGByteOrder.BIG_ENDIAN;
				JPEGMarker marker = (JPEGMarker)(ushort)stream.ReadInt16();
				if (marker != JPEGMarker.SOI)
				{
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "SOI marker not found.");
				}
			}

			// Reads the next marker segment. The tables, frame and scan headers are kept in their
			// fields; application and comment segments go to Metadata as their bytes.
			public FormatBase ReadSegment(EndianStream stream)
			{
				IGByteOrder order = stream.ByteOrder;
				stream.ByteOrder = IGByteOrder.BIG_ENDIAN;
				try
				{
					int first = stream.ReadByte();
					int second = stream.ReadByte();
					while (first != 0xFF || second == 0xFF || second == 0)
					{
						first = second;
						second = stream.ReadByte();
					}
					JPEGMarker marker = (JPEGMarker)(0xFF00 | second);
					if (marker == JPEGMarker.SOI || marker == JPEGMarker.EOI || (marker >= JPEGMarker.RST0 && marker <= JPEGMarker.RST7) || marker == JPEGMarker.TEM)
					{
						FormatBase bare = new FormatBase();
						bare.Marker = marker;
						return bare;
					}
					int length = (ushort)stream.ReadInt16();
					long start = stream.Position;
					FormatBase result;
					switch (marker)
					{
					case JPEGMarker.SOF0:
					case JPEGMarker.SOF1:
					case JPEGMarker.SOF2:
					case JPEGMarker.SOF3:
					case JPEGMarker.SOF5:
					case JPEGMarker.SOF6:
					case JPEGMarker.SOF7:
					case JPEGMarker.SOF9:
					case JPEGMarker.SOF10:
					case JPEGMarker.SOF11:
					case JPEGMarker.SOF13:
					case JPEGMarker.SOF14:
					case JPEGMarker.SOF15:
					{
						ad frame = new ad();
						frame.Precision = stream.ReadByte();
						frame.Height = (ushort)stream.ReadInt16();
						frame.Width = (ushort)stream.ReadInt16();
						frame.Components = new ad.FrameComponent[stream.ReadByte()];
						for (int i = 0; i < frame.Components.Length; i++)
						{
							frame.Components[i].ComponentID = stream.ReadByte();
							frame.Components[i].HVSamplingFactors = stream.ReadByte();
							frame.Components[i].QuantTableSelector = stream.ReadByte();
						}
						SOF = frame;
						if (marker == JPEGMarker.SOF2 || marker == JPEGMarker.SOF6 || marker == JPEGMarker.SOF10 || marker == JPEGMarker.SOF14)
						{
							JpegType = JPEGType.PROGRESSIVE;
						}
						else if (marker == JPEGMarker.SOF3 || marker == JPEGMarker.SOF7 || marker == JPEGMarker.SOF11 || marker == JPEGMarker.SOF15)
						{
							JpegType = JPEGType.LOSSLESS;
						}
						else if (marker != JPEGMarker.SOF0)
						{
							JpegType = JPEGType.EXTENDED;
						}
						result = frame;
						break;
					}
					case JPEGMarker.DHT:
					{
						ArrayList dc = new ArrayList();
						ArrayList ac = new ArrayList();
						if (DHT != null)
						{
							if (DHT.DCTables != null) dc.AddRange(DHT.DCTables);
							if (DHT.ACTables != null) ac.AddRange(DHT.ACTables);
						}
						while (stream.Position < start + length - 2)
						{
							byte info = stream.ReadByte();
							ae.af table = ae.ReadTable(stream, (byte)(info >> 4), info & 15);
							(table.TableClass == 0 ? dc : ac).Add(table);
						}
						DHT = new ae((ae.af[])dc.ToArray(typeof(ae.af)), (ae.af[])ac.ToArray(typeof(ae.af)));
						result = DHT;
						break;
					}
					case JPEGMarker.DQT:
					{
						int[][] tables = (DQT != null && DQT.Tables != null) ? DQT.Tables : new int[4][];
						if (tables.Length < 4)
						{
							Array.Resize(ref tables, 4);
						}
						while (stream.Position < start + length - 2)
						{
							byte info = stream.ReadByte();
							int[] table = new int[64];
							for (int i = 0; i < 64; i++)
							{
								table[i] = (info >> 4) != 0 ? (ushort)stream.ReadInt16() : stream.ReadByte();
							}
							tables[info & 3] = table;
						}
						DQT = new ag(tables);
						result = DQT;
						break;
					}
					case JPEGMarker.DRI:
						DRI = new aj(marker, length, (ushort)stream.ReadInt16());
						result = DRI;
						break;
					case JPEGMarker.SOS:
					{
						ai.a[] components = new ai.a[stream.ReadByte()];
						for (int i = 0; i < components.Length; i++)
						{
							components[i] = new ai.a();
							components[i].Selector = stream.ReadByte();
							components[i].DC_AC = stream.ReadByte();
						}
						SOS = new ai(components, stream.ReadByte(), stream.ReadByte(), stream.ReadByte());
						SOS.OffsetAfterHeader = start + length - 2;
						result = SOS;
						break;
					}
					default:
					{
						byte[] data = stream.ReadBytes(Math.Max(length - 2, 0));
						result = ReadApplicationSegment(stream, marker, data, start);
						break;
					}
					}
					result.Marker = marker;
					result.Length = length;
					stream.Seek(start + length - 2, IGSeekOrigin.BEGIN);
					return result;
				}
				finally
				{
					stream.ByteOrder = order;
				}
			}

			private FormatBase ReadApplicationSegment(EndianStream stream, JPEGMarker marker, byte[] data, long start)
			{
				if (Metadata != null)
				{
					Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.JPG, (int)marker, data, ImGearNativeDataTypes.UINT8, false));
				}
				if (marker == JPEGMarker.JFIF && data.Length >= 14 && data[0] == 'J' && data[1] == 'F' && data[2] == 'I' && data[3] == 'F' && data[4] == 0)
				{
					JfifSegment jfif = new JfifSegment();
					jfif.Units = data[7];
					jfif.XDensity = (data[8] << 8) | data[9];
					jfif.YDensity = (data[10] << 8) | data[11];
					jfif.ThumbnailWidth = data[12];
					jfif.ThumbnailHeight = data[13];
					JFIF = jfif;
					return jfif;
				}
				if (marker == JPEGMarker.APP1 && data.Length >= 14 && data[0] == 'E' && data[1] == 'x' && data[2] == 'i' && data[3] == 'f' && data[4] == 0)
				{
					ExifSegment exif = new ExifSegment();
					exif.ExifData = new ExifMetadataHandler((int)start + 6);
					try
					{
						stream.Seek(start + 6, IGSeekOrigin.BEGIN);
						exif.ExifData.ReadIfds(stream);
					}
					catch (ImGearException)
					{
						exif.ExifData = null;
					}
					catch (IOException)
					{
						exif.ExifData = null;
					}
					EXIF = exif;
					return exif;
				}
				if (marker == JPEGMarker.APP14 && data.Length >= 12 && data[0] == 'A' && data[1] == 'd' && data[2] == 'o' && data[3] == 'b' && data[4] == 'e')
				{
					HasAdobe = true;
					AdobeTransform = data[11];
				}
				RawSegment raw = new RawSegment();
				raw.Data = data;
				return raw;
			}

			// Sets the frame header from the page that is saved.
			public void InitFieldsFromPage(ImGearRasterPage page, ConversionResult convInfo, aa options)
			{
				ImGearDIB dib = ((ImGearPage)page).DIB;
				int count = convInfo.ChannelDepths.Length;
				ad.FrameComponent[] components = new ad.FrameComponent[count];
				for (int i = 0; i < count; i++)
				{
					components[i].ComponentID = (byte)(i + 1);
					components[i].HVSamplingFactors = ad.FrameComponent.BuildHVSampling(1, 1);
					components[i].QuantTableSelector = (byte)(i == 0 ? 0 : 1);
				}
				SOF = new ad(JPEGMarker.SOF0, 8 + 3 * count, (byte)convInfo.ChannelDepths[0], (ushort)dib.Height, (ushort)dib.Width, components);
				SOF.nativeColorSpace = count == 1 ? JPEGNativeColorSpaces.Gray : JPEGNativeColorSpaces.YCbCr;
			}
		}

		// Reads the header segments of a JPEG stream up to the first scan.
		public y a(EndianStream stream, aa settings)
		{
			y header = new y();
			header.Metadata = new ImGearMetadataTree(ImGearMetadataFormats.JPG, 46);
			header.ReadSOI(stream);
			FormatBase item;
			do
			{
				item = header.ReadSegment(stream);
			}
			while (item.Marker != JPEGMarker.EOI && item.Marker != JPEGMarker.SOS);
			return header;
		}

		// The Exif APP1 packet of a JPEG metadata tree.
		public static ImGearMetadataTree a(ImGearMetadataTree jpegTree)
		{
			if (jpegTree == null)
			{
				return null;
			}
			foreach (ImGearMetadataNode node in jpegTree.Children)
			{
				ImGearMetadataTree tree = node as ImGearMetadataTree;
				if (tree != null && tree.Tag == (int)JPEGMarker.APP1)
				{
					return tree;
				}
			}
			return null;
		}

		// The pixel layouts the encoder takes: 8-bit grey and 8-bit RGB.
		public static ConversionResult a(ImGearPage page, aa options, bool allocateBuffers, ImGearSaveOptions saveOptions)
		{
			ArrayList modes = new ArrayList();
			modes.Add(new Codecs.PixelFormat(ImGearColorSpaceIDs.Grayscale, 8, 0, null));
			modes.Add(new Codecs.PixelFormat(ImGearColorSpaceIDs.RGB, 8, 0, null));
			return RasterConversion.PrepareForSave(page, modes, saveOptions, allocateBuffers);
		}

		// Encodes the page as a baseline JPEG file through System.Drawing.
		public static void a(ImGearRasterPage page, EndianStream stream, ImGearSaveOptions saveOptions, aa options)
		{
			using (ConversionResult convInfo = a((ImGearPage)page, options, true, saveOptions))
			{
				if (convInfo == null)
				{
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPRESSION, "The image is incompatible with the output format and/or compression.", (int)ImGearFormats.JPG, 0);
				}
				ImGearDIB dib = ((ImGearPage)page).DIB;
				int channels = convInfo.ChannelDepths.Length;
				using (Bitmap bitmap = new Bitmap(dib.Width, dib.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb))
				{
					BitmapData data = bitmap.LockBits(new Rectangle(0, 0, dib.Width, dib.Height), ImageLockMode.WriteOnly, System.Drawing.Imaging.PixelFormat.Format24bppRgb);
					byte[] row = new byte[data.Stride];
					for (int y = 0; y < dib.Height; y++)
					{
						ImGearArrayRef raster = convInfo.RowFetcher(dib, y, convInfo);
						byte[] content = (byte[])raster.Content;
						for (int x = 0; x < dib.Width; x++)
						{
							if (channels == 1)
							{
								byte value = content[raster.Offset + x];
								row[3 * x] = value;
								row[3 * x + 1] = value;
								row[3 * x + 2] = value;
							}
							else
							{
								row[3 * x] = content[raster.Offset + 3 * x + 2];
								row[3 * x + 1] = content[raster.Offset + 3 * x + 1];
								row[3 * x + 2] = content[raster.Offset + 3 * x];
							}
						}
						System.Runtime.InteropServices.Marshal.Copy(row, 0, new IntPtr(data.Scan0.ToInt64() + (long)y * data.Stride), data.Stride);
					}
					bitmap.UnlockBits(data);
					ImageCodecInfo codec = null;
					foreach (ImageCodecInfo info in ImageCodecInfo.GetImageEncoders())
					{
						if (info.FormatID == ImageFormat.Jpeg.Guid)
						{
							codec = info;
						}
					}
					using (EncoderParameters parameters = new EncoderParameters(1))
					using (MemoryStream output = new MemoryStream())
					{
						parameters.Param[0] = new EncoderParameter(System.Drawing.Imaging.Encoder.Quality, (long)Math.Max(0, Math.Min(100, options.SaveQuality)));
						bitmap.Save(output, codec, parameters);
						stream.Write(output.GetBuffer(), 0, (int)output.Length);
					}
				}
			}
		}

		// Decodes a whole JPEG file, from the stream position on, into the page through
		// System.Drawing.
		public static void b(ArrayDIB dib, EndianStream stream, y header)
		{
			byte[] file = new byte[stream.Length - stream.Position];
			int read = stream.ReadMax(file, 0, file.Length);
			using (MemoryStream input = new MemoryStream(file, 0, Math.Max(read, 0)))
			using (Bitmap bitmap = new Bitmap(input))
			{
				ImGearDIB target = (ImGearDIB)dib;
				int width = Math.Min(bitmap.Width, target.Width);
				int height = Math.Min(bitmap.Height, target.Height);
				int channels = target.ChannelCount;
				BitmapData data = bitmap.LockBits(new Rectangle(0, 0, bitmap.Width, bitmap.Height), ImageLockMode.ReadOnly, System.Drawing.Imaging.PixelFormat.Format24bppRgb);
				byte[] row = new byte[data.Stride];
				for (int y = 0; y < height; y++)
				{
					System.Runtime.InteropServices.Marshal.Copy(new IntPtr(data.Scan0.ToInt64() + (long)y * data.Stride), row, 0, data.Stride);
					ImGearArrayRef raster = target.GetRaster(y);
					byte[] content = (byte[])raster.Content;
					for (int x = 0; x < width; x++)
					{
						if (channels == 1)
						{
							content[raster.Offset + x] = row[3 * x + 1];
						}
						else if (channels == 3)
						{
							content[raster.Offset + 3 * x] = row[3 * x + 2];
							content[raster.Offset + 3 * x + 1] = row[3 * x + 1];
							content[raster.Offset + 3 * x + 2] = row[3 * x];
						}
					}
				}
				bitmap.UnlockBits(data);
				if (channels != 1 && channels != 3)
				{
					ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "JPEG decoding gives grey or RGB pixels only.");
				}
			}
		}

		// Decodes the JFIF/JPEG thumbnail file in the stream.
		public static void a(ArrayDIB dib, EndianStream stream, y header)
		{
			b(dib, stream, header);
		}

		// Decodes one scan of TIFF-JPEG data against the header's tables.
		public static void c(ArrayDIB dib, EndianStream stream, y header)
		{
			ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "Decoding a TIFF-JPEG scan is not available: the JPEG codec here (System.Drawing) decodes whole JPEG files only.");
		}

		// Writes the header segments of a TIFF-JPEG strip.
		public static void a(y header, EndianStream stream, ImGearMetadataHead metadata)
		{
			ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "Writing TIFF-JPEG tables is not available: the JPEG codec here (System.Drawing) encodes whole JPEG files only.");
		}

		// Writes the scan of a TIFF-JPEG strip.
		public static void a(y header, EndianStream stream, ArrayDIB dib)
		{
			ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "Writing a TIFF-JPEG scan is not available: the JPEG codec here (System.Drawing) encodes whole JPEG files only.");
		}

		public partial class JfifThumbnailFormat
		{
			public static ImGearRasterPage CreateThumbnailPage(ThumbnailDecoder decoder)
			{
				JpegFormat2.JpegHeaderData header = new JpegFormat2.JpegHeaderData();
				header.JPEGHeader = decoder.JPEGHeader;
				return decoder.CreateThumbnailPage(header);
			}

			public static void DecodeThumbnailPixels(ImGearRasterPage page, EndianStream stream, ThumbnailDecoder decoder)
			{
				decoder.DecodeThumbnailPixels(page, stream);
			}

			public partial class ThumbnailDecoder
			{
				public y JPEGHeader;
			}
		}
	}

	internal partial class JpegFormat2
	{
		private void p()
		{
			this.formatId = ImGearFormats.JPG;
			this.formatName = "JPEG";
			this.fullFormatName = "JPEG File Interchange Format";
			this.defaultFileExtension = "*.jpg";
			this.mimeTypeName = "image/jpeg";
		}

		private void r()
		{
			JpegOptions defaults = new JpegOptions();
			this.formatParameters.Add(new ImGearControlParameter("Quality", defaults.Quality));
			this.formatParameters.Add(new ImGearControlParameter("DecimationType", defaults.DecimationType));
			this.formatParameters.Add(new ImGearControlParameter("SaveExif", defaults.SaveExif));
			this.formatParameters.Add(new ImGearControlParameter("SaveExistingExif", defaults.SaveExistingExif));
			this.formatParameters.Add(new ImGearControlParameter("SaveType", defaults.SaveType));
			this.formatParameters.Add(new ImGearControlParameter("Predictor", defaults.Predictor));
			this.formatParameters.Add(new ImGearControlParameter("Allow32bit", defaults.Allow32bit));
			this.formatParameters.Add(new ImGearControlParameter("Allow32bitRGBA", defaults.Allow32bitRGBA));
			this.formatParameters.Add(new ImGearControlParameter("AllowLossy12bpcSaving", defaults.AllowLossy12bpcSaving));
		}

		public override FormatOptions GetOptions()
		{
			JpegOptions options = new JpegOptions();
			options.Quality = (int)this.formatParameters.GetByName("Quality").Value;
			options.DecimationType = (int)this.formatParameters.GetByName("DecimationType").Value;
			options.SaveExif = (bool)this.formatParameters.GetByName("SaveExif").Value;
			options.SaveExistingExif = (bool)this.formatParameters.GetByName("SaveExistingExif").Value;
			options.SaveType = (int)this.formatParameters.GetByName("SaveType").Value;
			options.Predictor = (int)this.formatParameters.GetByName("Predictor").Value;
			options.Allow32bit = (bool)this.formatParameters.GetByName("Allow32bit").Value;
			options.Allow32bitRGBA = (bool)this.formatParameters.GetByName("Allow32bitRGBA").Value;
			options.AllowLossy12bpcSaving = (bool)this.formatParameters.GetByName("AllowLossy12bpcSaving").Value;
			return options;
		}

		public partial class JpegHeaderData
		{
			public JpegFormat.y JPEGHeader;
			public long StartOffset;
		}

		public partial class JpegOptions
		{
			public int Quality = 75;
			public int DecimationType;
			public bool SaveExif = true;
			public bool SaveExistingExif = true;
			public int SaveType;
			public int Predictor;
			public bool Allow32bit;
			public bool Allow32bitRGBA;
			public bool AllowLossy12bpcSaving;
		}
	}
}
