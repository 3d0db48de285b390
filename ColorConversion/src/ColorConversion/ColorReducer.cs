/*
 * Reduces an 8-bit grayscale or 8-8-8 RGB image, and for some methods an indexed one, to a new
 * indexed image. Reduce replaces null options, runs the chosen method's validator, which throws on
 * a bad source, destination or parameter, and then calls that method's reducer. Each reducer reads
 * source rows through a row accessor and writes one palette index per pixel through a streaming
 * accessor, flushing each row into an image made by a Data2Index helper. Median cut and popularity
 * first count a 15-bit color histogram, build a palette, and then reuse the histogram as a
 * color-to-index table; octree maps pixels through a color tree.
 */
using System;
using System.Collections;
using ImageGear.Core;
using ImageGear.Processing;

namespace ColorConversion
{
	/// <summary>
	/// Holds only static members and nested types; the private constructor stops instances from
	/// being made.
	/// </summary>
	internal sealed class ColorReducer
	{
		private ColorReducer()
		{
		}

		/// <summary>
		/// Makes an empty 1-bit indexed image the size of src, with attributes copied from it and a
		/// two-entry palette: index 0 is black and index 1 is white. The 1-bit reducers therefore
		/// write 1 for a pixel at or above their threshold to get white.
		/// </summary>
		private static ImGearDIB Data2Index(ImGearDIB src)
		{
			int[] depths = new int[1];
			depths[0] = 1;
			ImGearDIB dst = ImGearDIB.Create(src.Width, src.Height, new ImGearColorSpace(ImGearColorSpaceIDs.Indexed), depths, true);
			ImGearDIB.CopyAttributes(dst, src);
			dst.Palette = new ImGearRGBQuad[2];
			dst.Palette[0].Red = 0;
			dst.Palette[0].Green = 0;
			dst.Palette[0].Blue = 0;
			dst.Palette[0].Reserved = 0;
			dst.Palette[1].Red = 255;
			dst.Palette[1].Green = 255;
			dst.Palette[1].Blue = 255;
			dst.Palette[1].Reserved = 0;
			return dst;
		}

		/// <summary>
		/// Makes a 4-bit indexed image the size of src with 16 palette entries. When the given
		/// palette has at least 16 entries, its first 16 are copied. A null or shorter palette
		/// falls back to the built-in table pal, read as red, green, blue triples, with entry i
		/// taken from elements 3i to 3i + 2.
		/// </summary>
		private static ImGearDIB Data2Index(ImGearDIB src, ImGearRGBQuad[] palette)
		{
			int[] depths = new int[1];
			depths[0] = 4;
			ImGearDIB dst = ImGearDIB.Create(src.Width, src.Height, new ImGearColorSpace(ImGearColorSpaceIDs.Indexed), depths, true);
			ImGearDIB.CopyAttributes(dst, src);
			dst.Palette = new ImGearRGBQuad[16];
			if (palette != null && palette.Length >= 16)
			{
				for (int i = 0; i < 16; i++)
				{
					dst.Palette[i] = palette[i];
				}
			}
			else
			{
				for (int i = 0; i < 16; i++)
				{
					dst.Palette[i].Red = pal[i * 3];
					dst.Palette[i].Green = pal[i * 3 + 1];
					dst.Palette[i].Blue = pal[i * 3 + 2];
					dst.Palette[i].Reserved = 0;
				}
			}
			return dst;
		}

		/// <summary>
		/// Makes an 8-bit indexed image whose palette copies every entry of palette, so its length
		/// sets the palette size. The quantizers pass their 256-entry arrays, so entries they did
		/// not fill stay zero. palette must not be null.
		/// </summary>
		private static ImGearDIB Data2Index8(ImGearDIB src, ImGearRGBQuad[] palette)
		{
			int[] depths = new int[1];
			depths[0] = 8;
			ImGearDIB dst = ImGearDIB.Create(src.Width, src.Height, new ImGearColorSpace(ImGearColorSpaceIDs.Indexed), depths, true);
			ImGearDIB.CopyAttributes(dst, src);
			dst.Palette = new ImGearRGBQuad[palette.Length];
			for (int i = 0; i < palette.Length; i++)
			{
				dst.Palette[i] = palette[i];
			}
			return dst;
		}

		/// <summary>
		/// Example: red 100, green 150 and blue 200 give 7700 + 22650 + 5600 = 35950, and shifting
		/// right by 8 gives 140. Pure white gives 256 × 255 &gt;&gt; 8 = 255.
		/// </summary>
		private static byte GetGrayscale(uint[] rgb)
		{
			// Weights sum to 256, so the shift by 8 divides by 256 and keeps the result in 0-255.
			// The first channel is red with weight 77 and the third is blue with weight 28,
			// matching the red, green, blue order the row buffer uses.
			return (byte)((int)(77u * rgb[0] + 151u * rgb[1] + 28u * rgb[2]) >> 8);
		}

		/// <summary>
		/// Returns true when ColorSpace is indexed and the source is 8-bit grayscale, 8-8-8 RGB, or
		/// indexed with AllowDifferentOutputBDPC set. Each failing check overwrites the error code,
		/// message and extra value, so a bad source is reported in place of a bad destination. With
		/// ThrowOnFailure the failure goes to ImGearException.ThrowError; otherwise false is
		/// returned. Median cut, octree and popularity pass false for AllowDifferentOutputBDPC, so
		/// they reject indexed sources.
		/// </summary>
		public static bool ValidateSource(ImGearDIB Data, ImGearColorSpace ColorSpace, bool AllowDifferentOutputBDPC, bool ThrowOnFailure)
		{
			bool ColorSpaceOK = true;
			ImGearErrorCodes ErrCode = ImGearErrorCodes.SUCCESS;
			string ErrMsg = "";
			int ErrCode2 = 0;

			if (ColorSpace.Value != ImGearColorSpaceIDs.Indexed)
			{
				ColorSpaceOK = false;
				ErrCode = ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE;
				ErrMsg = "Destination color space must be indexed.";
				ErrCode2 = (int)(ColorSpace.Value);
			}

			// The value is masked with ColorMask before it is matched against the family IDs; the
			// reducers mask the same way when they choose how to read pixels.
			switch (Data.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask)
			{
				case ImGearColorSpaceIDs.Indexed:
					if (AllowDifferentOutputBDPC == false)
					{
						ColorSpaceOK = false;
						ErrCode = ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE;
						ErrMsg = "Image has unsupported color space.";
						ErrCode2 = (int)(Data.ColorSpace.Value);
					}
					break;

				case ImGearColorSpaceIDs.Grayscale:
					if (Data.ChannelDepths[0] != 8)
					{
						ColorSpaceOK = false;
						ErrCode = ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE;
						ErrMsg = "Image has unsupported bit depth.";
						ErrCode2 = Data.ChannelDepths[0];
					}
					break;

				case ImGearColorSpaceIDs.RGB:
					if ((Data.ChannelDepths[0] != 8) ||
						(Data.ChannelDepths[1] != 8) ||
						(Data.ChannelDepths[2] != 8))
					{
						ColorSpaceOK = false;
						ErrCode = ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE;
						ErrMsg = "Image has unsupported bit depth.";
						// The extra value is the sum of the channel depths, for example 48 for
						// three 16-bit channels.
						ErrCode2 = Data.ChannelDepths[0] + Data.ChannelDepths[1] + Data.ChannelDepths[2];
					}
					break;

				default:
					ColorSpaceOK = false;
					ErrCode = ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE;
					ErrMsg = "Image has unsupported color space.";
					ErrCode2 = (int)(Data.ColorSpace.Value);
					break;
			}

			if (ColorSpaceOK == false)
			{
				if (ThrowOnFailure)
				{
					ImGearException.ThrowError(ErrCode, ErrMsg, ErrCode2);
				}
			}

			return ColorSpaceOK;
		}


		// This is helper method to check that in parameters of the reduction are in range [Min, Max]
		private static void CheckParameterInRange(int ParmVal, string ParmName, int Min, int Max)
		{
			// Both bounds are inclusive. With Min 16 and Max 256, both 16 and 256 pass, while 15
			// or 257 throw with the message "MaxColors parameter must be in range 16-256."
			if ((ParmVal < Min) || (ParmVal > Max))
			{
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, ParmName + " parameter must be in range " + Min + "-" + Max + ".", ParmVal );
			}
		}

		/// <summary>
		/// Dispatches to one reducer. The method's validator runs first and throws on a bad source
		/// or parameter, so the reducer sees only accepted input. Depths[0] is read only for Bayer,
		/// diffuse and fixed palette; their validators reject anything but 1 or 4, so one inner
		/// case is taken. The other methods ignore Depths and choose their own output depth.
		/// </summary>
		public static ImGearDIB Reduce(ImGearDIB src, ImGearColorSpace ColorSpace, int[] Depths, ImGearReductionMethods method,
		  ImGearReductionOptions methodOptions)
		{
			ImGearDIB dib = null;

			// A null options object is replaced by a default-constructed one before any
			// sub-options are read from it.
			if (methodOptions == null)
			{
				methodOptions = new ImGearReductionOptions();
			}

			switch (method)
			{
				case ImGearReductionMethods.BAYER:
					BayerDither.ValidateBayer(src, ColorSpace, Depths, methodOptions.Bayer);
					switch (Depths[0])
					{
						case 1:
							dib = BayerDither.DitherTo1Bit(src, Depths[0], methodOptions.Bayer);
							break;
						case 4:
							dib = BayerDither.DitherTo4Bit(src, Depths[0], methodOptions.Bayer);
							break;
					}
					break;

				case ImGearReductionMethods.BITONAL:
					BitonalReducer.ValidateBitonal(src, ColorSpace, Depths, methodOptions.Bitonal);
					dib = BitonalReducer.ReduceBitonal(src, methodOptions.Bitonal);
					break;

				case ImGearReductionMethods.DIFFUSE:
					DiffuseReducer.ValidateDiffuse(src, ColorSpace, Depths, methodOptions.Diffuse);
					switch (Depths[0])
					{
						case 1:
							dib = DiffuseReducer.DiffuseTo1Bit(src, Depths[0], methodOptions.Diffuse);
							break;
						case 4:
							dib = DiffuseReducer.DiffuseToPalette(src, Depths[0], methodOptions.Diffuse);
							break;
					}
					break;

				case ImGearReductionMethods.HALFTONE:
					HalftoneReducer.ValidateHalftone(src, ColorSpace, Depths, methodOptions.Halftone);
					dib = HalftoneReducer.ReduceHalftone(src, methodOptions.Halftone);
					break;

				case ImGearReductionMethods.FixedPalette:
					FixedPaletteReducer.ValidateFixedPalette(src, ColorSpace, Depths);
					dib = FixedPaletteReducer.Reduce(src, Depths[0]);
					break;

				case ImGearReductionMethods.MEDIAN:
					MedianCutReducer.ValidateMedianCut(src, ColorSpace, Depths, methodOptions.Median);
					dib = MedianCutReducer.ReduceMedianCut(src, methodOptions.Median);
					break;

				case ImGearReductionMethods.OCTREE:
					OctreeReducer.ValidateOctree(src, ColorSpace, Depths, methodOptions.Octree);
					dib = OctreeReducer.ReduceOctree(src, methodOptions.Octree);
					break;

				case ImGearReductionMethods.POPULARITY:
					PopularityReducer.ValidatePopularity(src, ColorSpace, Depths, methodOptions.Popularity);
					dib = PopularityReducer.ReducePopularity(src, methodOptions.Popularity);
					break;

				// Any other method value is reported as not implemented.
				default:
					ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET);
					break;
			}
			return dib;
		}

		// Ordered dither matrix for 4-bit output
		private static byte[] bq = {2,   60,  16,  56,   3,  57,  13,  53,		34,  18,  48,  32,  35,  19,  45,  29,
								   10,  50,   6,  64,  11,  51,   7,  61,	42,  26,  38,  22,  43,  27,  39,  23,
								    4,  58,  14,  54,   1,  59,  15,  55,	36,  20,  46,  30,  33,  17,  47,  31,
								   12,  52,   8,  62,   9,  49,   5,  63,	44,  28,  40,  24,  41,  25,  37,  21,
									2,  60,  16,  56,   3,  57,  13,  53,
		};

		// Ordered dither matrix for 1-bit output
		private static short[] bt = {2,236,60,220,16,232,56,216,
										3,233,57,217,13,229,53,213,
										130,66,188,124,144,80,184,120,
										131,67,185,121,141,77,181,117,
										34,194,18,252,48,208,32,248,
										35,195,19,249,45,205,29,245,
										162,98,146,82,176,112,160,96,
										163,99,147,83,173,109,157,93,
										10,226,50,210,6,240,64,224,
										11,227,51,211,7,237,61,221,
										138,74,178,114,134,70,192,128,
										139,75,179,115,135,71,189,125,
										42,202,26,242,38,198,22,256,
										43,203,27,243,39,199,23,253,
										170,106,154,90,166,102,150,86,
										171,107,155,91,167,103,151,87,
										4,234,58,218,14,230,54,214,
										1,235,59,219,15,231,55,215,
										132,68,186,122,142,78,182,118,
										129,65,187,123,143,79,183,119,
										36,196,20,250,46,206,30,246,
										33,193,17,251,47,207,31,247,
										64,100,148,84,174,110,158,94,
										161,97,145,81,175,111,159,95,
										12,228,52,212,8,238,62,222,
										9,225,49,209,5,239,63,223,
										140,76,180,116,136,72,190,126,
										137,73,177,113,133,69,191,127,
										44,204,28,244,40,200,24,254,
										41,201,25,241,37,197,21,255,
										172,108,156,92,168,104,152,88,
										169,105,153,89,165,101,149,85,
		};

		/// <summary>
		/// Threshold grid for halftone, read as four rows of four. ReduceHalftone alternates it
		/// tile by tile with th2i.
		/// </summary>
		private static byte[] th2 = {14, 12, 13, 16,
										  5,  4,  3, 10,
										  6,  1,  2, 11,
										  9,  7,  8, 15,
		};

		/// <summary>
		/// Companion grid to th2, used for the other tiles of the halftone checkerboard.
		/// </summary>
		private static byte[] th2i = {19, 21, 20, 17,
										   28, 29, 30, 23,
										   27, 32, 31, 22,
										   24, 26, 25, 18,
		};

		// Default 16-color palette
		private static byte[] pal = {
			0,0,0,
			128,0,0,
			0,128,0,
			128,128,0,
			0,0,128,
			128,0,128,
			0,128,128,
			128,128,128,
			192,192,192,
			255,0,0,
			0,255,0,
			255,255,0,
			0,0,255,
			255,0,255,
			0,255,255,
			255,255,255,
		};

		/// <summary>
		/// For a 16-entry palette, precomputes the nearest palette index for each of 16 × 16 × 16
		/// evenly spaced colors. A 4-bit reducer then turns a color into an index with one table
		/// read instead of a palette search.
		/// </summary>
		internal class PaletteLookup
		{
			public int RedLevels, GreenLevels, BlueLevels;

			public byte[] RedSteps, BlueSteps, GreenSteps;
			/// <summary>
			/// Indexed as red level × 256 + green level × 16 + blue level; levels 12, 6 and 3 give
			/// cell 3072 + 96 + 3 = 3171.
			/// </summary>
			public byte[] LookupMap;

			/// <summary>
			/// Reads palette entries 0 to 15, so the palette needs at least 16 entries.
			/// </summary>
			public PaletteLookup(ImGearRGBQuad[] palette)
			{
				RedSteps = new byte[16];
				BlueSteps = new byte[16];
				GreenSteps = new byte[16];

				LookupMap = new byte[16*16*16];

				int i;
				// Level i stands for the channel value 255 × i / 15, so the 16 steps run 0, 17, 34
				// and so on up to 255; level 12 is 204.
				for (i = 0; i< 16; i++)
				{
					RedSteps[i] = (byte) (255* i/(16-1));
					GreenSteps[i] = (byte) (255* i/(16-1));
					BlueSteps[i] = (byte) (255* i/(16-1));
				}

				BlueLevels = RedLevels = GreenLevels = 16;


				int counter = 0;
				for (i = 0; i < RedLevels; i++)
				{
					for (int j = 0; j < GreenLevels; j++)
					{
						for (int k = 0; k < BlueLevels; k++)
						{
							// Starts with entry 0 as the best match, measured by squared Euclidean
							// distance in RGB. An exact match (distance 0) ends the search at
							// once. Ties keep the lower index because only a strictly smaller
							// distance replaces the best.
							int index = 0;
							uint mindist = (uint)(Math.Abs(palette[0].Red - RedSteps[i])*
								Math.Abs(palette[0].Red - RedSteps[i])+
								Math.Abs(palette[0].Green - GreenSteps[j])*
								Math.Abs(palette[0].Green - GreenSteps[j])+
								Math.Abs(palette[0].Blue - BlueSteps[k])*
								Math.Abs(palette[0].Blue - BlueSteps[k]));
							for (int l =1; l< 16 && mindist >0; l++)
							{
								uint d = (uint)(Math.Abs(palette[l].Red - RedSteps[i])*
									Math.Abs(palette[l].Red - RedSteps[i])+
									Math.Abs(palette[l].Green - GreenSteps[j])*
									Math.Abs(palette[l].Green - GreenSteps[j])+
									Math.Abs(palette[l].Blue - BlueSteps[k])*
									Math.Abs(palette[l].Blue - BlueSteps[k]));
								if (d < mindist)
								{
									mindist = d;
									index = l;
								}
							}
							// counter runs in the same red, green, blue nesting order as the cell
							// formula, so each cell is written at its own index.
							LookupMap[counter++] = (byte) (index);
						}
					}
				}
			}
		}

		/// <summary>
		/// Shared state for the histogram quantizers. Histogram first counts pixels per 15-bit
		/// color, with five bits per channel; SortedColors lists the colors that occur; Palette
		/// receives up to 256 chosen entries. After BuildPalette, each Histogram cell holds the
		/// palette index for its color, and the second pixel pass reads that index directly.
		/// </summary>
		internal class ColorQuantizerBase
		{
			protected const int PaletteCapacity = 256;
			protected const int HistogramSize = 32768;

			public uint[] Histogram;
			public ushort[] SortedColors;
			public ImGearRGBQuad[] Palette;
			public int MaxColors;
			public bool FastRemap;

			public ColorQuantizerBase(int maxcolors, bool fastremap)
			{
				Histogram = new uint[HistogramSize];
				SortedColors = new ushort[HistogramSize];
				Palette = new ImGearRGBQuad[PaletteCapacity];
				// A request below 16 is raised to 16, so 8 becomes 16.
				MaxColors = maxcolors < 16 ? 16 : maxcolors;
				FastRemap = fastremap;
			}

			/// <summary>
			/// Colors are packed with red in bits 0-4, green in bits 5-9 and blue in bits 10-14,
			/// matching the index the reducers build. Each extractor moves its five bits up by 3,
			/// so 31 becomes 248.
			/// </summary>
			public static byte ExtractRed(ushort color)
			{
				return (byte)((color & 31) << 3);
			}

			public static byte ExtractGreen(ushort color)
			{
				// The byte cast keeps only the low eight bits of the shifted value, so bits above
				// the five green bits drop out. Example: color 6553 gives 6553 >> 5 = 204, whose
				// low five bits are 12, and 12 << 3 = 96.
				return (byte)((color >> 5 & 255) << 3);
			}

			public static byte ExtractBlue(ushort color)
			{
				return (byte)((color >> 10 & 255) << 3);
			}

			/// <summary>
			/// Weighs the absolute channel differences by 77, 151 and 28 and divides by 256, so the
			/// distance lies in 0-255 and entry 0 always beats the starting 512. A distance of 0
			/// stops the search. Because of the division, near matches also stop it: red 3 apart
			/// with green and blue equal gives 231 / 256 = 0. Ties keep the earlier index.
			/// </summary>
			public static uint FindClosestPaletteIndex(ushort color, ImGearRGBQuad[] palette, int count)
			{
				int dr, dg, db, distance, minDistance;
				uint index = 0;
				byte red = ExtractRed(color);
				byte green = ExtractGreen(color);
				byte blue = ExtractBlue(color);
				minDistance = 512;
				for (int i = 0; i < count; i++)
				{
					dr = 77 * Math.Abs(palette[i].Red - red);
					dg = 151 * Math.Abs(palette[i].Green - green);
					db = 28 * Math.Abs(palette[i].Blue - blue);
					distance = (dr + dg + db) / 256;
					if (distance == 0)
					{
						index = (uint)i;
						break;
					}
					if (distance < minDistance)
					{
						minDistance = distance;
						index = (uint)i;
					}
				}
				return index;
			}
		}

		/// <summary>
		/// Ordered dithering: each pixel's gray level or channels are compared with a
		/// position-dependent threshold from bt or bq. No state passes between pixels except the
		/// position in the matrix.
		/// </summary>
		private static class BayerDither
		{
			public static void ValidateBayer(ImGearDIB src, ImGearColorSpace ColorSpace, int[] Depths, 
			  ImGearBayerReductionOptions options)
			{
				// Indexed sources are allowed here. The depth check below then requires an output
				// depth smaller than the source's bits per channel, so 1 and 4 pass for 8-bit
				// sources.
				ValidateSource(src, ColorSpace, true, true);
				
				if (((Depths[0] != 1) && (Depths[0] != 4)))
				{
					ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE,
						"output bit depth must be 1 or 4.", Depths[0] );
				}
				if (Depths[0] >= src.BitsPerChannel)
				{
					ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, 
							"image has unsupported bit depth.", src.BitsPerChannel, Depths[0]);
				}

			}
			/// <summary>
			/// Compares each pixel's gray level with a 16 × 16 window of bt. Column j cycles
			/// through 0-15, and the row offset trow steps by 16 each row and wraps after 16 rows,
			/// so trow + j stays within 0-255. A value at or above its threshold writes 1, which is
			/// white in the two-entry palette.
			/// </summary>
			public static ImGearDIB DitherTo1Bit(ImGearDIB src, int outBits, 
			  ImGearBayerReductionOptions options)
			{
				ImGearRGBQuad[] pal = src.Palette;
				uint[] rgb= new uint[3];

				int tindex, trow;

				int col, row, j, v;
				ImGearColorSpaceIDs dt = (src.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask);
				int			width = src.Width,
							height = src.Height;
				ImGearDIB dst = ColorReducer.Data2Index(src);

				var sit = RowAccessor.CreateRowAccessor( src );
				var dit = RowAccessor.CreateStreamingRowAccessor( dst );

				tindex = trow = 0;
				

				for (row = 0; row < height; ++row)
				{
					// Move iterators to the start of the current row.
					sit.MoveTo( row );
					dit.MoveTo( row );
					dit.RowBuffer.pf[0] = 0;

					col = j = 0;
					while (col < width)
					{
						sit.RowBuffer.Read();
						switch (dt)
						{
							case ImGearColorSpaceIDs.RGB:
								// RGB and palette colors are scaled from 0-255 to 0-256 to match
								// the range of bt. Example: gray 128 becomes 128 × 256 / 255 =
								// 128, which is at least bt[0] = 2, so the first pixel of the
								// image writes 1.
								v = ColorReducer.GetGrayscale(sit.RowBuffer.pf) * 256 / 255; // 0-255 to 0-256
								break;
							case ImGearColorSpaceIDs.Indexed:
								// With a palette, the index is converted to the gray level of its
								// entry; without one, the raw index is compared as the gray level.
								v = (int)sit.RowBuffer.pf[0];
								if (pal != null)
								{
									rgb[0] = pal[v].Red;
									rgb[1] = pal[v].Green;
									rgb[2] = pal[v].Blue;
									v = ColorReducer.GetGrayscale(rgb)*256/255; // 0-255 to 0-256
								}
								break;
							case ImGearColorSpaceIDs.Grayscale:
								// Grayscale values are compared unscaled, in 0-255.
								v = (int)sit.RowBuffer.pf[0];
								break;
							default:
								v = 0;
								break;
						}
						
						if (v >= bt[trow + j])
						{
							dit.RowBuffer.pf[0]=1;
						}
						else
						{
							dit.RowBuffer.pf[0]=0;
						}
						dit.RowBuffer.Write();

						col++;
						// & 15 wraps the matrix column every 16 pixels.
						j = (j + 1) & 15;
					}
					// After 16 rows the matrix restarts at its first row.
					if (tindex < 15)
					{
						tindex += 1;
						trow += 16;
					}
					else
					{
						tindex = trow = 0;
					}
					dit.FlushRow();
				}
				return dst;
			}
			/// <summary>
			/// Dithers each channel separately against the 8 × 8 window of bq. It then maps the
			/// result through a PaletteLookup built from the output palette, which is the given
			/// palette or the built-in 16 colors. k is the window's row offset, stepping by 8 per
			/// row and wrapping after 8 rows, and i is the column, so k + i stays within 0-63.
			/// </summary>
			public static ImGearDIB DitherTo4Bit(ImGearDIB src, int outBits, 
			  ImGearBayerReductionOptions options)
			{
				ImGearRGBQuad[] palette = options.Palette;
				uint red,A,green,blue,R,S,T,t,u,w,v,y,z,X;
				int trow,i,k,col,row;
				ImGearColorSpaceIDs dt = src.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask;
				int			width = src.Width,
							height = src.Height;
				ImGearRGBQuad[] SrcPal = src.Palette;
				ImGearDIB dst = ColorReducer.Data2Index(src, palette);
				var sit = RowAccessor.CreateRowAccessor( src );
				var dit = RowAccessor.CreateStreamingRowAccessor( dst );
				// The lookup is built from the output image's own palette, so every index it
				// returns names one of that image's 16 entries.
				var dater = new PaletteLookup(dst.Palette);
				int p = dater.GreenLevels*dater.BlueLevels;
				
				trow = 0;
				k = 0;

				for (row = 0; row < height; ++row)
				{
					// Move iterators to the start of the current row.
					sit.MoveTo( row );
					dit.MoveTo( row );

					i = 0;
					col = 0;
					while (col < width)
					{
						sit.RowBuffer.Read();

						switch (dt)
						{
							case ImGearColorSpaceIDs.RGB:
								red = sit.RowBuffer.pf[0];
								green = sit.RowBuffer.pf[1];
								blue = sit.RowBuffer.pf[2];
								break;
							case ImGearColorSpaceIDs.Indexed:
								T=sit.RowBuffer.pf[0];
								red = SrcPal[T].Red;
								green = SrcPal[T].Green;
								blue = SrcPal[T].Blue;
								break;
							case ImGearColorSpaceIDs.Grayscale:
								T = sit.RowBuffer.pf[0];
								red = green = blue = T;
								break;
							default:
								red = green = blue = 0;
								break;
						}
						// Splits each channel into its high and low nibbles; red 200 gives u = 12
						// and t = 8.
						u=red>>4;
						t=red & 0xf; //red - (u * 16);
						w=green>>4;
						v=green & 0xf; // green - (w * 16);
						z=blue>>4;
						y=blue & 0xf; // blue - (z * 16);

						// Both nibbles are scaled from 0-15 to 0-64 to match the range of bq, so
						// 12 becomes 51 and 8 becomes 34.
						S = u * 64 / 15;
						t = t * 64 / 15;
						R = w * 64 / 15;
						v = v * 64 / 15;
						A = z * 64 / 15;
						y = y * 64 / 15;
						X=bq[k+i];

						// red becomes 240 when the high part meets the threshold, and 15 is added
						// when the low part does. u = red / 16 is then 15 whenever the high part
						// met the threshold and 0 otherwise, so each channel ends at lookup level
						// 0 or 15. Example: S = 51 and X = 2 give red 255 and u = 15.
						red=0;
						if (S>=X)
							red=240;
						if (t>=X)
							red |=15;

						u=red/16;

						green=0;
						if (R>=X)
						    green=240;
						if (v >= X)
							green |= 15;
						w=green/16;

						blue=0;
						if (A >= X)
							blue = 240;
						if (y >= X)
							blue |= 15;
						z=blue/16;

					    // p is GreenLevels × BlueLevels = 256, so this is the same red × 256 +
					    // green × 16 + blue layout the lookup was filled in.
					    T = dater.LookupMap[u * p +
												w * dater.BlueLevels + 
												z];
						dit.RowBuffer.pf[0] = T;
						dit.RowBuffer.Write();

						col++;
						// % 8 wraps the matrix column every 8 pixels; the row offset k wraps after
						// 8 rows below.
						i = (i+1)%8;
					}
					if (trow<7)
					{
						trow++;
						k+=8;
					}
					else
					{
						trow=0;
						k=0;
					}
					dit.FlushRow();
				}
				return dst;
			}

		}

		/// <summary>
		/// Written from its caller (025's scanner, which brings a burned-in page back to 1 or 4 bits): each pixel
		/// takes the nearest entry of the fixed palette, with no dithering. 1 bit is black below a grey level of
		/// 128 and white from it; 4 bits use the default 16-colour palette.
		/// </summary>
		private static class FixedPaletteReducer
		{
			/// <summary>
			/// Allows indexed sources and accepts an output depth of 1 or 4 only. Unlike the Bayer
			/// and diffuse validators, it does not compare the depth with the source's bits per
			/// channel.
			/// </summary>
			public static void ValidateFixedPalette(ImGearDIB src, ImGearColorSpace ColorSpace, int[] Depths)
			{
				ValidateSource(src, ColorSpace, true, true);
				if ((Depths[0] != 1) && (Depths[0] != 4))
				{
					ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE,
						"output bit depth must be 1 or 4.", Depths[0]);
				}
			}

			/// <summary>
			/// Turns each pixel into a color, then picks the output index. At 1 bit it compares the
			/// GetGrayscale level with 128; at 4 bits it reads the PaletteLookup cell given by the
			/// color's high nibbles. lookup is built only for 4 bits and is null at 1 bit, and that
			/// null selects the branch below.
			/// </summary>
			public static ImGearDIB Reduce(ImGearDIB src, int outBits)
			{
				ImGearRGBQuad[] srcPal = src.Palette;
				ImGearColorSpaceIDs dt = src.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask;
				ImGearDIB dst = outBits == 1 ? ColorReducer.Data2Index(src) : ColorReducer.Data2Index(src, null);
				PaletteLookup lookup = outBits == 1 ? null : new PaletteLookup(dst.Palette);
				var sit = RowAccessor.CreateRowAccessor(src);
				var dit = RowAccessor.CreateStreamingRowAccessor(dst);
				uint[] rgb = new uint[3];
				for (int row = 0; row < src.Height; ++row)
				{
					sit.MoveTo(row);
					dit.MoveTo(row);
					for (int col = 0; col < src.Width; ++col)
					{
						sit.RowBuffer.Read();
						switch (dt)
						{
							case ImGearColorSpaceIDs.RGB:
								rgb[0] = sit.RowBuffer.pf[0];
								rgb[1] = sit.RowBuffer.pf[1];
								rgb[2] = sit.RowBuffer.pf[2];
								break;
							case ImGearColorSpaceIDs.Indexed:
								uint index = sit.RowBuffer.pf[0];
								if (srcPal != null)
								{
									rgb[0] = srcPal[index].Red;
									rgb[1] = srcPal[index].Green;
									rgb[2] = srcPal[index].Blue;
								}
								else
								{
									// Without a palette, the index value is used for all three
									// channels.
									rgb[0] = rgb[1] = rgb[2] = index;
								}
								break;
							case ImGearColorSpaceIDs.Grayscale:
								rgb[0] = rgb[1] = rgb[2] = sit.RowBuffer.pf[0];
								break;
							default:
								rgb[0] = rgb[1] = rgb[2] = 0;
								break;
						}
						if (lookup == null)
						{
							// Example: a gray level of 127 writes 0 (black), and 128 writes 1
							// (white).
							dit.RowBuffer.pf[0] = ColorReducer.GetGrayscale(rgb) >= 128 ? 1u : 0u;
						}
						else
						{
							// Each channel's top four bits choose its lookup level. Color (200,
							// 100, 50) gives levels 12, 6 and 3 and cell 12 × 256 + 6 × 16 + 3 =
							// 3171, which holds the palette entry nearest to (204, 102, 51).
							dit.RowBuffer.pf[0] = lookup.LookupMap[(rgb[0] >> 4) * lookup.GreenLevels * lookup.BlueLevels
								+ (rgb[1] >> 4) * lookup.BlueLevels + (rgb[2] >> 4)];
						}
						dit.RowBuffer.Write();
					}
					dit.FlushRow();
				}
				return dst;
			}
		}

		/// <summary>
		/// Single-threshold 1-bit reduction: each pixel is turned into one gray value by one of
		/// three formulas and compared with options.Threshold.
		/// </summary>
		private static class BitonalReducer
		{

			public static void ValidateBitonal(ImGearDIB src, ImGearColorSpace ColorSpace, int[] Depths, 
			  ImGearBitonalReductionOptions options)
			{
				// Only the color spaces are checked; the threshold and weights are used as given.
				ValidateSource(src, ColorSpace, true, true);
			}
			public static ImGearDIB ReduceBitonal(ImGearDIB src, ImGearBitonalReductionOptions options)
			{
				ImGearBitonalReductionModes  method = options.Mode;
				int threshold = options.Threshold;
				int FactorRed = options.Weight1, 
					FactorGreen = options.Weight2, 
					FactorBlue = options.Weight3;
				ImGearRGBQuad[] palette = src.Palette;

				int col, row;
				int v = 0;
				// d is reused for every pixel and is overwritten only by the case that reads the
				// current pixel.
				ImGearRGBQuad	d = new ImGearRGBQuad(0, 0, 0); 
				ImGearColorSpaceIDs cs = (src.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask);
				int width = src.Width,
							height = src.Height;
				ImGearDIB		dst = ColorReducer.Data2Index(src);
				var sit = RowAccessor.CreateRowAccessor( src );
				var dit = RowAccessor.CreateStreamingRowAccessor( dst );

				for (row = 0; row < height; ++row)
				{
					// Move iterators to the start of the current row.
					sit.MoveTo( row );
					dit.MoveTo( row );

					for (col = 0; col < width; col++)
					{
						sit.RowBuffer.Read();

						switch (cs)
						{
							case ImGearColorSpaceIDs.RGB:
								d.Red = (byte)sit.RowBuffer.pf[0];
								d.Green = (byte)sit.RowBuffer.pf[1];
								d.Blue = (byte)sit.RowBuffer.pf[2];
								break;
							case ImGearColorSpaceIDs.Indexed:
								v = (int)sit.RowBuffer.pf[0];
								if (palette != null)
								{
									d.Red = palette[v].Red;
									d.Green = palette[v].Green;
									d.Blue = palette[v].Blue;
								}
								break;
							case ImGearColorSpaceIDs.Grayscale:
								d.Red = d.Green = d.Blue = (byte)sit.RowBuffer.pf[0];
								break;
							default:
								v = 0;
								break;
						}
						// GRAYSCALE uses the 77/151/28 weights over 256. AVERAGE divides the
						// channel sum by 3, so (30, 60, 90) gives 60. WEIGHTED divides by the sum
						// of the three option weights, so weights 1, 2, 1 with (100, 200, 0) give
						// 500 / 4 = 125.
						switch (method)
						{
							case ImGearBitonalReductionModes.GRAYSCALE:
								v = (byte)((d.Red * 77 + d.Green * 151 + d.Blue * 28) / 256);
								break;
							case ImGearBitonalReductionModes.AVERAGE:
								v = (byte)((d.Red + d.Green + d.Blue) / 3);
								break;
							case ImGearBitonalReductionModes.WEIGHTED:
								v = (byte)((d.Red * FactorRed + d.Green * FactorGreen + d.Blue * FactorBlue) /
									(FactorRed + FactorGreen + FactorBlue));
								break;
						}
						// A value at or above the threshold writes 1, which is white in the
						// two-entry palette; with threshold 128, the value 125 writes 0.
						if (v >= threshold)
						{
							dit.RowBuffer.pf[0] = 1;
						}
						else
						{
							dit.RowBuffer.pf[0] = 0;
						}
						dit.RowBuffer.Write();
					}
					dit.FlushRow();
				}
				return dst;
			}
		}

		/// <summary>
		/// Error diffusion: each pixel's quantization error is spread to the pixel on its right and
		/// to pixels in the next row. The shares are kept in two row buffers that swap roles every
		/// row.
		/// </summary>
		private static class DiffuseReducer
		{
			public static void ValidateDiffuse(ImGearDIB src, ImGearColorSpace ColorSpace, int[] Depths, 
			  ImGearDiffuseReductionOptions options)
			{
				ValidateSource(src, ColorSpace, true, true);

				// Threshold must lie in 0-255 because DiffuseTo1Bit derives its error scale from
				// the threshold's distances to 0 and to 255.
				CheckParameterInRange(options.Threshold, "Threshold", 0, 255);

				if ((Depths[0] != 1) && (Depths[0] != 4))
				{
					ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, 
						"output bit depth must be 4 or 8.", Depths[0]);
				}
				// The output depth must be below the source's bits per channel, so 1 and 4 pass
				// for 8-bit sources.
				if (Depths[0] >= src.BitsPerChannel)
				{
					ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, 
						"image has unsupported bit depth.", src.BitsPerChannel, Depths[0]);
				}

			}
			/// <summary>
			/// Single-channel error diffusion. The error is scaled by range / 128, where range is
			/// the smaller distance from the threshold to 0 or to 255. It is shared 7/16 to the
			/// right neighbour and 3/16, 5/16 and 1/16 to the pixels below-left, below and
			/// below-right. Buffers hold width + 2 cells, and pixel x reads its incoming error at
			/// cell x + 1, leaving a margin cell at each end.
			/// </summary>
			public static ImGearDIB DiffuseTo1Bit(ImGearDIB src, int outBits, 
			  ImGearDiffuseReductionOptions options)
			{
				int threshold = options.Threshold;
				ImGearRGBQuad[] pal = src.Palette;
				uint[] rgb = new uint[3];
				// Example: threshold 128 gives range 127; threshold 200 gives range 55.
				int range = Math.Min(255 - threshold, threshold);
				int x, y;
				int v = 0;

                ImGearColorSpaceIDs cs = (src.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask);

				int width = src.Width, height = src.Height;

			    ImGearDIB dst = ColorReducer.Data2Index(src);

				var sit = RowAccessor.CreateRowAccessor( src );
				var dit = RowAccessor.CreateStreamingRowAccessor( dst );

				int[] cerr =new int[width+2],
					nerr = new int[width + 2];

				int	ni=0,
					ci=0,
					pci = 1;	// first pixel will fit nicely in this (see below)

				int[] tmp, pvn;
				int tmpi;

				for (y = 0; y < height; y++)
				{
					// Move iterators to the start of the current row.
					sit.MoveTo( y );
					dit.MoveTo( y );

					// Swaps the buffers: the one holding this row's incoming error becomes pvn,
					// and the other, reused as tmp, collects the next row's error. Only its first
					// two cells are cleared here. The rest are cleared as the row proceeds,
					// because each pixel's rightmost write assigns rather than adds.
					tmp = cerr;
					tmpi = ci;
					cerr = nerr;
					ci = ni;
					nerr = tmp;
					ni = tmpi;
					nerr[ni] = nerr[ni+1] = 0;

					pvn = cerr;
					pci = ci + 1;


					dit.RowBuffer.pf[0] = 0;
                    for (x = 0; x < width; x++)
                    {
                        sit.RowBuffer.Read();

                        switch (cs)
                        {
                            case ImGearColorSpaceIDs.RGB:
                                v = ColorReducer.GetGrayscale(sit.RowBuffer.pf);
                                break;
                            case ImGearColorSpaceIDs.Indexed:
                                v = (int)sit.RowBuffer.pf[0];
                                if (pal != null)
                                {
                                    rgb[0] = pal[v].Red;
                                    rgb[1] = pal[v].Green;
                                    rgb[2] = pal[v].Blue;
                                    v = ColorReducer.GetGrayscale(rgb);
                                }
                                break;
                            case ImGearColorSpaceIDs.Grayscale:
                                v = (int)sit.RowBuffer.pf[0];
                                break;
                            default:
                                v = 0;
                                break;
                        }

                        // pci is left pointing at the next pixel's cell, which receives the 7/16
                        // share below.
                        v += pvn[pci++]; // add error from neighbor pixel

                        int ntmp;
                        if (v >= threshold)
                        {
                            // A white pixel carries the negative error v − 255 and a black one
                            // carries v, both scaled by range / 128. Example: with threshold 128,
                            // v = 200 gives (−55 × 127) / 128 = −54.
                            ntmp = ((v - 255) * range) / 128;
                            dit.RowBuffer.pf[0] = 1;
                        }
                        else
                        {
                            ntmp = (v * range) / 128;
                            dit.RowBuffer.pf[0] = 0;
                        }
                        dit.RowBuffer.Write();

                        // The shifts are applied to the magnitude and the sign is restored
                        // afterwards, so positive and negative errors both round toward zero.
                        // Continuing v = 200: 54 × 7 >> 4 = 23 is taken from the right neighbour,
                        // and 10, 16 and 3 from below-left, below and below-right.
                        if (ntmp >= 0)
                        {
                            pvn[pci] += ntmp * 7 >> 4;
                            // tmpi advances by one per pixel, so tmp cells x, x + 1 and x + 2
                            // receive the shares for next-row pixels x − 1, x and x + 1, since
                            // next-row pixels read one cell to the right of their column.
                            tmp[tmpi++] += ntmp * 3 >> 4;
                            tmp[tmpi] += ntmp * 5 >> 4;
                            tmp[tmpi + 1] = ntmp >> 4;
                        }
                        else
                        {
                            ntmp = -ntmp;
                            pvn[pci] -= ntmp * 7 >> 4;
                            tmp[tmpi++] -= ntmp * 3 >> 4;
                            tmp[tmpi] -= ntmp * 5 >> 4;
                            tmp[tmpi + 1] = -(ntmp >> 4);
                        }
                    }
					dit.FlushRow();
				}
				return dst;
			}
			/// <summary>
			/// Three-channel error diffusion into 16 palette colors. Each error-adjusted channel is
			/// clamped and divided by 16 to give a lookup level, and the output palette's
			/// PaletteLookup gives the index. The difference between the adjusted color and that
			/// palette entry is passed on: 7/16 to the right, 5/16 below and 1/16 below-right.
			/// Buffers hold three cells per pixel plus two pixels of margin, and pixel x reads
			/// cells 3x + 3 to 3x + 5.
			/// </summary>
			public static ImGearDIB DiffuseToPalette(ImGearDIB src, int outBits, 
			  ImGearDiffuseReductionOptions options)
			{
				ImGearRGBQuad[] palette = options.Palette;
				ImGearRGBQuad[] pal = src.Palette;
				int x,y,	
					z,
					v,
					w,
					u,s,t,
					redIndex,greenIndex,blueIndex;
				byte T;
				uint[] pixel;
				ImGearColorSpaceIDs cs = (src.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask);
				int width = src.Width, height = src.Height;
				ImGearDIB dst = ColorReducer.Data2Index(src,palette);

				var sit = RowAccessor.CreateRowAccessor( src );
				var dit = RowAccessor.CreateStreamingRowAccessor( dst );

				var dater = new PaletteLookup(dst.Palette);
				int p = dater.GreenLevels * dater.BlueLevels;

				int[] cerr = new int[3*(width+2)],
					nerr = new int[3*(width+2)];

				int ni=0,ci=0,pci=1;	// first pixel will fit nicely in this
				int[] tmp, pvn;
				int tmpi;

				for (y = 0; y < height; y++)
				{
					// Move iterators to the start of the current row.
					sit.MoveTo( y );
					dit.MoveTo( y );

					tmp = cerr;
					tmpi = ci;
					cerr = nerr;
					ci = ni;
					nerr = tmp;
					ni = tmpi;
					// Clears the first two pixels of the next-row buffer. Later cells are assigned
					// by the 1/16 write before the next pixel adds to them.
					for (z=tmpi;z<tmpi + 6; z++)
						tmp[z]=0;

					pvn = cerr;
					pci = ci + 3;

					for (x = 0; x < width; x++)
					{
						sit.RowBuffer.Read();
						pixel = sit.RowBuffer.pf;

						z = w = v = 0;
						switch (cs)
						{
							case ImGearColorSpaceIDs.RGB:
								z = (int)pixel[0] + pvn[pci++];
								w = (int)pixel[1] + pvn[pci++];
								v = (int)pixel[2] + pvn[pci++];
								break;
							case ImGearColorSpaceIDs.Indexed:
								if (pal != null)
								{
									z = pal[pixel[0]].Red + pvn[pci++];
									w = pal[pixel[0]].Green + pvn[pci++];
									v = pal[pixel[0]].Blue + pvn[pci++];
								}
								break;
							case ImGearColorSpaceIDs.Grayscale:
								z = (int)pixel[0] + pvn[pci++];
								w = (int)pixel[0] + pvn[pci++];
								v = (int)pixel[0] + pvn[pci++];
								break;
							default:
								z = w = v = 0;
								break;
						}

						// Values pushed above 255 or below 0 by added error are clamped to level
						// 15 or 0. Example: z = 200 gives level 12, and z = 270 gives 15.
						if (z > 255)
							redIndex = 15;
						else if (z < 0)
							redIndex = 0;
						else
							redIndex = z / 16;
						if (w > 255)
							greenIndex = 15;
						else if (w < 0)
							greenIndex = 0;
						else
							greenIndex = w / 16;
						if (v > 255)
							blueIndex = 15;
						else if (v < 0)
							blueIndex = 0;
						else
							blueIndex = v / 16;

					    T = dater.LookupMap[redIndex * p +
												greenIndex * dater.BlueLevels +
												blueIndex];

						dit.RowBuffer.pf[0] = T;
						dit.RowBuffer.Write();
							
						// The error uses the unclamped adjusted value, so z = 270 against a
						// palette red of 255 passes on 15.
						s = z - dst.Palette[T].Red;
						t = w - dst.Palette[T].Green;
						u = v - dst.Palette[T].Blue;
						
						// Integer division truncates toward zero for either sign; an error of 20
						// gives 8 to the right, 6 below and 1 below-right.
						pvn[pci] += s * 7 / 16;
						pvn[pci + 1] += t * 7 / 16;
						pvn[pci + 2] += u * 7 / 16;
							
						// tmpi moves three cells per pixel before the writes, so pixel x writes
						// from cell 3x + 3 onward, the cells next-row pixel x reads.
						tmpi += 3;
						tmp[tmpi] += s * 5 / 16;
						tmp[tmpi + 1] += t * 5 / 16;
						tmp[tmpi + 2] += u * 5 / 16;
							
						tmp[tmpi + 3] = s / 16;
						tmp[tmpi + 4] = t / 16;
						tmp[tmpi + 5] = u / 16;
					}
					dit.FlushRow();
				}
				return dst;
			}

		}
      
		/// <summary>
		/// Clustered-dot halftone: gray levels scaled to 0-32 are compared with 4 × 4 threshold
		/// tiles, taken from th2 and th2i in a checkerboard.
		/// </summary>
		private static class HalftoneReducer
		{
			public static void ValidateHalftone(ImGearDIB src, ImGearColorSpace ColorSpace, int[] Depths, 
			  ImGearHalftoneReductionOptions options)
			{
				ValidateSource(src, ColorSpace, true, true);
			}
			/// <summary>
			/// col runs 0-3 within a tile, and S = R × 4 selects the tile row, with R counting 0-3
			/// down the rows. ModeFor0 picks th2 (true) or th2i for the current tile. ModeFor2
			/// flips at each tile edge so tiles alternate along a row, and ModeFor1 flips every
			/// four rows so the next band of tiles starts with the other grid.
			/// </summary>
			public static ImGearDIB ReduceHalftone(ImGearDIB src, ImGearHalftoneReductionOptions options)
			{
				ImGearRGBQuad[] pal = src.Palette;
				int col, row;
				uint[] rgb = new uint[3];
				int v, R;
				int S = 0;
				bool ModeFor0 = true, ModeFor1 = true, ModeFor2;
				ImGearColorSpaceIDs cs = (src.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask);
				int	 width = src.Width,
							height = src.Height;
		
				ImGearDIB dst = ColorReducer.Data2Index(src);
				var sit = RowAccessor.CreateRowAccessor( src );
				var dit = RowAccessor.CreateStreamingRowAccessor( dst );

				R = 0;
				ModeFor1 = true;
				S = 0;
				ModeFor0 = true;

				for (row = 0; row < height; row++)
				{
					// Move iterators to the start of the current row.
					sit.MoveTo( row );
					dit.MoveTo( row );

					dit.RowBuffer.pf[0] = 0;
					col = 0;
					ModeFor2 = ModeFor1;
					for (int x = 0; x < width; x++)
					{
						sit.RowBuffer.Read();

						switch (cs)
						{
							case ImGearColorSpaceIDs.RGB:
								// Scaling by 32 / 255 maps 255 to 32, which meets every threshold
								// in both grids. It maps 128 to 16, which passes th2[0] = 14 but
								// not th2i[0] = 19.
								v = ColorReducer.GetGrayscale(sit.RowBuffer.pf) * 32 / 255; //0-255 to 0-31
								break;
							case ImGearColorSpaceIDs.Indexed:
								v = (int)sit.RowBuffer.pf[0];
								if (pal != null)
								{
									rgb[0] = pal[v].Red;
									rgb[1] = pal[v].Green;
									rgb[2] = pal[v].Blue;
									v = ColorReducer.GetGrayscale(rgb) * 32 / 255; //0-255 to 0-31
								}
								break;
							case ImGearColorSpaceIDs.Grayscale:
								v = (int)(sit.RowBuffer.pf[0] * 32 / 255); //0-255 to 0-31
								break;
							default:
								v = 0;
								break;
						}

						int TONE;
						if (ModeFor0== true)
						{
							TONE = th2[S + col];
						}
						else
						{
							TONE = th2i[S + col];
						}
						if (v >= TONE)
						{
							dit.RowBuffer.pf[0] = 1;
						}
						else
						{
							dit.RowBuffer.pf[0] = 0;
						}
						dit.RowBuffer.Write();
						// At a tile edge the grid choice flips and col restarts at 0; S is set to
						// the same row offset it already had.
						if (col == 3)
						{
							ModeFor0 = !ModeFor2;
							S = R * 4;
							ModeFor2 = !ModeFor2;
							col = 0;
						}
						else
						{
							col++;
						}
					}
					// After four rows R wraps and ModeFor1 flips, and each row starts with
					// ModeFor0 equal to ModeFor1.
					if (R == 3)
					{
						ModeFor1 = !ModeFor1;
						R = 0;
					}
					else
					{
						R++;
					}
					ModeFor0 = ModeFor1;
					S = R * 4;
					dit.FlushRow();
				}
				return dst;
			}
		}	
		private static class MedianCutReducer
		{
			/// <summary>
			/// Median cut: starts with one box holding every color present and splits a box at the
			/// pixel-weighted median of its widest channel. It stops when MaxColors boxes exist or
			/// no box can be split. Each box's weighted mean color becomes a palette entry.
			/// </summary>
			private class MedianCutQuantizer: ColorQuantizerBase
			{
				private ColorBox[] boxes;

				public MedianCutQuantizer(int maxcolors, bool fastremap) : base(maxcolors, fastremap)
				{
					boxes = new ColorBox[256];
				}
				/// <summary>
				/// Returns the number of palette entries made. SortedColors is sorted in place one
				/// box at a time, so each box stays a contiguous slice LowIndex..HighIndex of it.
				/// </summary>
				public ushort BuildPalette()
				{
					byte distRed, distGreen, distBlue;
					ushort j, i, split, colr;
					ushort boxcount=0;
					uint sum;
					int curlevel, selected, lastToProcess;
					ColorBox src, b1, b2;
					uint red, green, blue;
					var redComparer = new RedComparer();
					var greenComparer = new GreenComparer();
					var blueComparer = new BlueComparer();

					src = new ColorBox();
					src.Population = 0;

					i=0;
					// Gathers every color with a nonzero count in ascending color order. The first
					// box spans all of them and holds the total pixel count.
					for (j=0;j <=32767; j++)
					{
						if (Histogram[j] !=0)
						{
							SortedColors[i++] = j;
							src.Population += Histogram[j];
						}
					}
					src.LowIndex = 0;
					src.HighIndex = (ushort)(i-1);
					src.SplitDepth = 0;

					src.ComputeBounds(SortedColors);
					boxes[boxcount++] = src;
					while (boxcount < MaxColors)
					{
						curlevel = 255;
						selected = -1;
						// Picks the first box with more than one color and the smallest split
						// depth. Every splittable box at one depth is therefore split before any
						// deeper box.
						for (i =0; i <= boxcount-1; i ++)
						{
							if ((boxes[i].LowIndex != boxes[i].HighIndex) && (boxes[i].SplitDepth < curlevel))
							{
								curlevel = boxes[i].SplitDepth;
								selected = i;
							}
						}
						if (selected == -1) break;
						src = boxes[selected];

						// The box is sorted along the channel with the largest range, with ties
						// going to red and then green. The ranges come from 5-bit values shifted
						// by 3, so they are multiples of 8.
						distRed = (byte)(src.MaxRed-src.MinRed);
						distGreen = (byte)(src.MaxGreen-src.MinGreen);
						distBlue = (byte)(src.MaxBlue-src.MinBlue);
						lastToProcess = src.HighIndex-src.LowIndex+1;
						if ((distRed >= distGreen) && (distRed >= distBlue))
							Array.Sort(SortedColors, (int)src.LowIndex, lastToProcess, redComparer);
						else if ((distGreen >= distRed) && (distGreen >= distBlue))
							Array.Sort(SortedColors, (int)src.LowIndex, lastToProcess, greenComparer);
						else Array.Sort(SortedColors, (int)src.LowIndex, lastToProcess, blueComparer);

					
						// Walks the sorted slice until the pixels taken reach half the box's
						// count. Example: counts 5, 3 and 2 give a total of 10 and a half of 5;
						// the first color reaches 5, so the split falls at the second color. A box
						// has at least two colors, so its half is at least 1 and the first color
						// is always taken. The loop stops before HighIndex, so both halves get at
						// least one color.
						sum = 0;
						for (j = src.LowIndex;j<src.HighIndex;j++)
						{
							if (sum >= src.Population/2) break;
							colr = SortedColors[j];
							sum += Histogram[colr];
						}
						split = j;
						// The lower half replaces the split box in place and the upper half is
						// appended; their counts are the pixels taken and the rest.
						b2 = src.Clone();
						b2.HighIndex = (ushort)(split-1);
						b2.Population = sum;
						b2.SplitDepth = src.SplitDepth + 1;
						b2.ComputeBounds(SortedColors);
						boxes[selected] = b2;

						b1 = src.Clone();
						b1.LowIndex = split;
						b1.Population = src.Population - sum;
						b1.SplitDepth = src.SplitDepth + 1;
						b1.ComputeBounds(SortedColors);
                        boxes[boxcount++] = b1;
					}
					// Each entry is the count-weighted mean of its box's colors: 2 pixels of red
					// 96 and 1 of red 120 give 312 / 3 = 104.
					for (i = 0; i < boxcount; i ++)
					{
						b1 = boxes[i];
						red = green = blue = 0;
						for (j = b1.LowIndex; j<=b1.HighIndex;j++)
						{	// Update color using box contents 
							colr = SortedColors[j];
							red += ExtractRed(colr)*Histogram[colr];
							green += ExtractGreen(colr)*Histogram[colr];
							blue += ExtractBlue(colr)*Histogram[colr];
						}
						Palette[i].Red = (byte) (red/b1.Population);
						Palette[i].Green = (byte)(green/b1.Population);
						Palette[i].Blue = (byte)(blue/b1.Population);
					}
					// Remap the histogram to palette indices
					if (FastRemap)
					{
						// FastRemap maps each color to its own box's entry. Otherwise each color
						// goes to the nearest entry by FindClosestPaletteIndex, which may belong
						// to another box. Either way, Histogram now holds palette indices, not
						// counts.
						for (i = 0; i < boxcount; i++)
						{
							b1 = boxes[i];
							for (j = b1.LowIndex; j <=b1.HighIndex; j++)
							{
								Histogram[SortedColors[j]] = i;
							}
						}
					}
					else
					{
						for (i= 0; i < boxcount; i++)
						{
							b1 = boxes[i];
							for (j = b1.LowIndex; j <=b1.HighIndex; j++)
							{
								Histogram[SortedColors[j]] = FindClosestPaletteIndex(SortedColors[j], Palette, boxcount);
							}
						}
					}
					return boxcount;
				}

				/// <summary>
				/// A box is the slice LowIndex..HighIndex of SortedColors, with its pixel count,
				/// its split depth and the per-channel bounds of its colors.
				/// </summary>
				private class ColorBox
				{
					public ushort LowIndex;
					public ushort HighIndex;
					public uint Population;
					public int SplitDepth;
					public byte MinRed;
					public byte MaxRed;
					public byte MinGreen;
					public byte MaxGreen;
					public byte MinBlue;
					public byte MaxBlue;

					/// <summary>
					/// A field-by-field copy; every field is a value, so the copy shares no state
					/// with the original.
					/// </summary>
					public ColorBox Clone()
					{
						return (ColorBox)MemberwiseClone();
					}

					/// <summary>
					/// Bounds start inverted (min 255, max 0) so the first color sets both. They
					/// must be recomputed after LowIndex or HighIndex change.
					/// </summary>
					public void ComputeBounds(ushort[] colors)
					{
						MinRed = 255; MaxRed = 0;
						MinGreen = 255; MaxGreen = 0;
						MinBlue = 255; MaxBlue = 0;
						byte R, G, B;
						for (ushort j = LowIndex; j <= HighIndex; j++)
						{
							ushort colr = colors[j];
							R = ColorQuantizerBase.ExtractRed(colr);
							if (R > MaxRed) MaxRed = R;
							if (R < MinRed) MinRed = R;
							G = ColorQuantizerBase.ExtractGreen(colr);
							if (G > MaxGreen) MaxGreen = G;
							if (G < MinGreen) MinGreen = G;
							B = ColorQuantizerBase.ExtractBlue(colr);
							if (B > MaxBlue) MaxBlue = B;
							if (B < MinBlue) MinBlue = B;
						}
					}
				}

				/// <summary>
				/// Orders packed colors by their red component for Array.Sort, which passes the
				/// ushort values of SortedColors as boxed objects.
				/// </summary>
				private class RedComparer: IComparer
				{
					public int Compare(object x, object y)
					{
						return ColorQuantizerBase.ExtractRed((ushort)x) - ColorQuantizerBase.ExtractRed((ushort)y);
					}
				}

				private class GreenComparer: IComparer
				{
					public int Compare(object x, object y)
					{
						return ColorQuantizerBase.ExtractGreen((ushort)x) - ColorQuantizerBase.ExtractGreen((ushort)y);
					}
				}

				private class BlueComparer: IComparer
				{
					public int Compare(object x, object y)
					{
						return ColorQuantizerBase.ExtractBlue((ushort)x) - ColorQuantizerBase.ExtractBlue((ushort)y);
					}
				}
			}
			
			/// <summary>
			/// Rejects indexed sources and any MaxColors outside 16-256.
			/// </summary>
			public static void ValidateMedianCut(ImGearDIB src,
				ImGearColorSpace ColorSpace, int[] Depths,
				ImGearMedianCutReductionOptions options)
			{
				ValidateSource(src, ColorSpace, false, true);
				CheckParameterInRange(options.MaxColors, "MaxColors", 16, 256);
			}
      /// <summary>Performs median cut reduction on a TrueColor or grayscale image dib.</summary>
      public static ImGearDIB
      ReduceMedianCut( ImGearDIB src, ImGearMedianCutReductionOptions options )
      {
         // Makes two passes over the source. The first counts pixels per 15-bit color, and
         // BuildPalette then turns the counts into a palette and a color-to-index table. The
         // second pass writes each pixel's table entry into an 8-bit image whose palette is the
         // quantizer's 256-entry array.
         var dither = new MedianCutQuantizer( options.MaxColors, options.FastRemap );

         int width = src.Width, height = src.Height;
         int col, row;
         byte red, green, blue;
         ImGearColorSpaceIDs cs = ( src.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask );

               // 1/2 Evaluate Distribution.

         var sit = RowAccessor.CreateRowAccessor( src );

         for ( row = 0; row < height; ++row )
         {
            sit.MoveTo( row );
            switch ( cs )
            {
               case ImGearColorSpaceIDs.RGB:
                  for ( col = 0; col < width; ++col )
                  {
                     sit.RowBuffer.Read();
                     red = (byte)sit.RowBuffer.pf[0];
                     green = (byte)sit.RowBuffer.pf[1];
                     blue = (byte)sit.RowBuffer.pf[2];
                     // Each channel keeps its top five bits. Example: pixel (200, 100, 50) falls
                     // in cell 6 << 10 | 12 << 5 | 25 = 6553.
                     dither.Histogram[( blue & 0xf8 ) << 7 | ( green & 0xf8 ) << 2 | ( red >> 3 )]++;
                  }
                  break;

               case ImGearColorSpaceIDs.Grayscale:
                  for ( col = 0; col < width; ++col )
                  {
                     sit.RowBuffer.Read();
                     // A gray value fills all three channels, so grayscale images use only the 32
                     // gray cells of the histogram.
                     red = green = blue =(byte)( sit.RowBuffer.pf[0] );
                     dither.Histogram[( blue & 0xf8 ) << 7 | ( green & 0xf8 ) << 2 | ( red >> 3 )]++;
                  }
                  break;
            }
         }

               // 2/2 Apply Distribution to convert to a color index image.

         dither.BuildPalette();

         ImGearDIB dst = ColorReducer.Data2Index8( src, dither.Palette );

         var dit = RowAccessor.CreateStreamingRowAccessor( dst );

         for ( row = 0; row < height; ++row )
         {
            sit.MoveTo( row );
            dit.MoveTo( row );
            switch ( cs )
            {
               case ImGearColorSpaceIDs.RGB:
                  for ( col =0; col < width; ++col )
                  {
                     sit.RowBuffer.Read();
                     red = (byte)sit.RowBuffer.pf[0];
                     green = (byte)sit.RowBuffer.pf[1];
                     blue = (byte)sit.RowBuffer.pf[2];
                     // The cell now holds a palette index rather than a count, so this pass must
                     // follow BuildPalette.
                     dit.RowBuffer.pf[0] = dither.Histogram[( blue & 0xf8 ) << 7 | ( green & 0xf8 ) << 2 | ( red >> 3 )]; 
                     dit.RowBuffer.Write();
                  }
                  break;

               case ImGearColorSpaceIDs.Grayscale:
                  for ( col =0; col <width; ++col )
                  {
                     sit.RowBuffer.Read();
                     red = green = blue =(byte)( sit.RowBuffer.pf[0] );
                     dit.RowBuffer.pf[0] = dither.Histogram[( blue & 0xf8 ) << 7 | ( green & 0xf8 ) << 2 | ( red >> 3 )]; 
                     dit.RowBuffer.Write();
                  }
                  break;
            }
            dit.FlushRow();
         }

         return dst;
      }
   }
   
   /// <summary>
   /// Octree quantization: colors are inserted into a tree that splits on one bit of each channel
   /// per level. While the leaf count exceeds the requested number, the least-populated node at the
   /// deepest open level is merged into a leaf. Leaves become palette entries with their mean
   /// color, and pixels are mapped by walking the tree.
   /// </summary>
   private class OctreeReducer
   {
      protected const int OctreeLevelCount = 8;
      protected const int ErrorBufferWidth = 6;
      protected const int ClusterSpread = 20;
      protected const int DitherRadius = 5;
      protected const int SearchWeight = 10;
      protected const int ChannelCount = 3;

      /// <summary>
      /// bits[k] is the mask for bit k, that is 1 &lt;&lt; k.
      /// </summary>
      private static byte[] bits = { 1, 2, 4, 8, 16, 32, 64, 128 };

      public static void ValidateOctree(ImGearDIB src,
         ImGearColorSpace ColorSpace, int[] Depths,
         ImGearOctreeReductionOptions options)
      {
         // Rejects indexed sources and any MaxColors outside 16-256.
         ValidateSource(src, ColorSpace, false, true);
         CheckParameterInRange(options.MaxColors, "MaxColors", 16, 256);
      }
		
      /// <summary>Gets the given bit of a color component.</summary>
      /// <param name="c"> component value</param>
      /// <param name="bitLevel">  bit to be retrieved</param>
      /// <returns>One if the bit is set, zero if not.</returns>
      private static int GetBits( byte c, int bitLevel ) 
      {
         // Example: c = 200 at bitLevel 7 gives (200 & 128) >> 7 = 1.
         return ( ( c & bits[bitLevel] ) >> bitLevel );
      }

      /// <summary>Shortcut for inline pixel indexing. Gets the bits of a pixel for the 8-way tree.</summary>
      /// <param name="p"> the pixel</param>
      /// <param name="bitLevel"> the requested bit level</param>
      /// <returns>The child index made of the red, green and blue bits.</returns>
      private static int GetBits( ImGearRGBQuad p, int bitLevel ) 
      {
         // Red supplies the top bit of the child index, then green, then blue; (200, 100, 50) at
         // bit 7 gives bits 1, 0 and 0, which is child 4.
         return ( ( GetBits( p.Red, bitLevel ) << 2 ) |
                  ( GetBits( p.Green, bitLevel ) << 1 ) |
                    GetBits( p.Blue, bitLevel ) );
      }

      /// <summary>Compares two pixels.</summary>
      /// <returns>Zero if the pixels are identical, one if not.</returns>
      private static int Pixelcmp( ImGearRGBQuad p0, ImGearRGBQuad p1 ) 
      {
         if ( ( p0.Blue == p1.Blue) &&
              ( p0.Green == p1.Green ) &&
              ( p0.Red == p1.Red ) )
         {
            return 0;
         }
         return 1;
      }
		
      /// <summary>Get the closest color out of the palette.</summary>
      /// <param name="p"> a TrueColor value</param>
      /// <param name="palette"> array of TrueColor RGBQUADs</param>
      /// <param name="n"> palette size</param>
      /// <returns>The index of the palette entry closest to the passed pixel color.</returns>
      private static int GetClosestIndex( ImGearRGBQuad p, ImGearRGBQuad[] palette, int n ) 
      {
         // Uses squared Euclidean distance. Only a strictly smaller distance replaces the best, so
         // ties keep the lower index, and an exact match ends the search.
         int closestc, i, dr, dg, db, distance;
         closestc = 0;
         distance = 65535;

         for ( i = 0; i < n; i++ ) 
         {
            dr = palette[i].Red - p.Red; 
            dg = palette[i].Green - p.Green; 
            db = palette[i].Blue - p.Blue; 
            if ( distance > dr * dr + dg * dg + db * db ) 
            {
               distance = dr * dr + dg * dg + db * db;
               closestc = i;
               if ( distance == 0 ) 
               {
                  break;
               }
            }
         }
         return closestc;
      }

      /// <summary>Perform octree reduction to an indexed image.</summary>
      public static ImGearDIB
      ReduceOctree( ImGearDIB src, ImGearOctreeReductionOptions options )
      {
         // With no user palette, the tree is built from every pixel. With one, it is built from
         // the first PaletteSize palette entries, and each leaf is then tied to its nearest user
         // entry. MaxColors sets both the leaf limit and the output depth: above 16 gives an 8-bit
         // image, otherwise 4-bit. The same accessor sit is moved back to row 0 for the second
         // pass.
         bool FastRemap = options.FastRemap;
         bool ErrorDiffusionEnabled = options.ErrorDiffusion;
         int colors = options.MaxColors;
         int sizeOfPalette = options.PaletteSize;
         ImGearRGBQuad[] palette = options.Palette;

         int j, remap;
         int width = src.Width, height = src.Height;
         int col, row;
         var p = new ImGearRGBQuad();
         byte[] matchUserPalette = new byte[256];
         var tree = new OctreeBuilder();
         ImGearDIB dest;

         int howmany = colors;

         ImGearColorSpaceIDs cs = ( src.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask );

         // if the input image is not TrueColor and has a palette, its own palette supplies the colors

         ImGearRGBQuad[] pal = ( cs != ImGearColorSpaceIDs.RGB && src.Palette != null ) ? src.Palette : null;

         var sit = RowAccessor.CreateRowAccessor( src );

         // 1/2 Evaluate Distribution.

         if (palette == null)
         {
            for ( row = 0; row < height; ++row )
            {
               sit.MoveTo( row );
               for ( col = 0; col < width; ++col )
               {
                  sit.RowBuffer.Read();
                  switch ( cs )
                  {
                     case ImGearColorSpaceIDs.RGB:
                        p.Red = (byte)sit.RowBuffer.pf[0];
                        p.Green = (byte)sit.RowBuffer.pf[1];
                        p.Blue = (byte)sit.RowBuffer.pf[2];
                        // RGB and grayscale pixels insert their own color; indexed pixels insert
                        // their palette color and need a palette.
                        tree.InsertColor( ref tree.RootNode, p, 0, true );
                        break;

                     case ImGearColorSpaceIDs.Grayscale:
                        p.Red = p.Green = p.Blue = (byte)( sit.RowBuffer.pf[0] );
                        tree.InsertColor( ref tree.RootNode, p, 0, true );
                        break;

                     case ImGearColorSpaceIDs.Indexed:
                        tree.InsertColor( ref tree.RootNode, pal[sit.RowBuffer.pf[0]], 0, true );
                        break;
                  }
                  // The tree is trimmed after every insertion, so the leaf count is back to at
                  // most MaxColors before the next pixel is inserted.
                  tree.ReduceToLeafCount( howmany );
               }
            }
         }
         else // palette != NULL
         {
            for ( j = 0; j < sizeOfPalette; ++j )
            {
               tree.InsertColor( ref tree.RootNode, palette[j], 0, true );
               tree.ReduceToLeafCount( howmany );
            }
         }

         // Numbers the leaves in depth-first child order and fills tree.Palette with their mean
         // colors; PaletteCount becomes the number of leaves.
         tree.RootNode.CollectLeaves( tree );

         int tempErrR=0, tempErrG =0, tempErrB=0, tempErrR1, tempErrG1, tempErrB1;
         int[] currErrorScan=null;
         int[] nextErrorScan=null;
         int[] tempErrorScan=null;
         int nextIndex = 0, currIndex =0, tempIndex = 0, scanIndex = 0;
         int index;
         if (ErrorDiffusionEnabled) { // neccessary initialization for the error array
            // 3 values for every pixel, +
            // 3 additional pixels to avoid memory access fault in error propagation procedure.
            currErrorScan = new int[3 *(width + 3)];
            nextErrorScan = new int[3 *(width + 3)];
            currIndex = 0;
            nextIndex = 0;
         }
         if (palette != null)
         {
            // the colors inserted getting indicies
            for ( j = 0; j < tree.PaletteCount; j++)
            {
               // matchUserPalette[j] is the user entry nearest to leaf j, searching only the first
               // min(MaxColors, palette length) entries.
               remap = GetClosestIndex(tree.Palette[ j], palette, Math.Min(colors, palette.Length));
               if  (remap >= 0)
               {
                  matchUserPalette[j] = (byte)remap;
               }
               else
               {
                  ImGearException.ThrowError( ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE,
                     "Image has inappropriate bit depth." );
               }
            }
            // The output palette is the user palette: all of it at 8 bits, or its first 16 entries
            // at 4 bits, with the built-in 16 colors used when it has fewer. Without a user
            // palette, it is the tree palette.
            if (colors > 16) dest = ColorReducer.Data2Index8( src, palette );
            else dest = ColorReducer.Data2Index( src, palette );
         }
         else
         {
            if (colors > 16) dest = ColorReducer.Data2Index8( src, tree.Palette );
            else dest = ColorReducer.Data2Index( src, tree.Palette );
         }

         var dit = RowAccessor.CreateStreamingRowAccessor( dest );

         for ( row = 0; row < height; ++row )
         {
            // Move iterators to the start of the current row.
            sit.MoveTo( row );
            dit.MoveTo( row );

            if (ErrorDiffusionEnabled)
            {
               // error buffer switching
               tempErrorScan = currErrorScan;
               tempIndex = currIndex;
               currErrorScan = nextErrorScan;
               currIndex = nextIndex;
               nextErrorScan = tempErrorScan;
               nextIndex = tempIndex;

               // Pixel x of this row reads its error at cells 3x + 3 to 3x + 5; each pixel stores
               // blue, green and red in that order.
               scanIndex = currIndex + 3;

               // array zeroing for the lines that are not processed yet
               for ( index = 0; index < 6; index++)
               {
                  tempErrorScan[tempIndex + index] = 0;
               }
            }

            for (col = 0; col < width; col++)
            {
               sit.RowBuffer.Read();
               switch (cs)
               {
                  case ImGearColorSpaceIDs.RGB:
                     tempErrR = (int)sit.RowBuffer.pf[0];
                     tempErrG = (int)sit.RowBuffer.pf[1];
                     tempErrB = (int)sit.RowBuffer.pf[2];
                     break;

                  case ImGearColorSpaceIDs.Indexed:
                  {
                     byte v = (byte)sit.RowBuffer.pf[0];
                     tempErrR = pal[v].Red;
                     tempErrG = pal[v].Green;
                     tempErrB = pal[v].Blue;
                  }
                  break;

                  case ImGearColorSpaceIDs.Grayscale:
                  {
                     uint tmp = sit.RowBuffer.pf[0];
                     tempErrB = (int)tmp;
                     tempErrG = (int)tmp;
                     tempErrR = (int)tmp;
                  }
                  break;

                  default:
                     tempErrB = tempErrG = tempErrR = 0;
                     break;
               }
               if (ErrorDiffusionEnabled) 
               {
                  // propagate error from error arrays
                  tempErrB+= currErrorScan[scanIndex++];
                  tempErrG+= currErrorScan[scanIndex++];
                  tempErrR+= currErrorScan[scanIndex++];
               }
               // The adjusted channels are clamped to 0-255 for the lookup, but the error below
               // uses the unclamped values, so 270 looks up as 255.
               if ((tempErrR >= 0) && (tempErrR <256)) p.Red = (byte)tempErrR;
               else p.Red = (byte)((tempErrR < 0)?0:255);

               if ((tempErrG >= 0) && (tempErrG <256)) p.Green = (byte)tempErrG;
               else p.Green = (byte)((tempErrG < 0)?0:255);

               if ((tempErrB >= 0) && (tempErrB <256)) p.Blue = (byte)tempErrB;
               else p.Blue = (byte)((tempErrB < 0)?0:255);

               // FastRemap, or more than 16 colors, uses a plain tree walk. Otherwise
               // FindDitheredIndex tries five shifted copies of the color (ClusterSpread 20,
               // DitherRadius 5) and keeps the closest leaf.
               if (FastRemap)
               {
                  remap = tree.RootNode.FindLeafIndex( p, tree );
               }
               else if (howmany > 16)
               {
                  remap = tree.RootNode.FindLeafIndex( p, tree );
               }
               else
               {
                  remap = tree.RootNode.FindDitheredIndex( p, tree, ClusterSpread, DitherRadius );
               }

               // With a user palette, the leaf index is translated through matchUserPalette into
               // that palette.
               if (palette != null)
               {
                  dit.RowBuffer.pf[0] = matchUserPalette[remap];
               }
               else
               {
                  dit.RowBuffer.pf[0] = (byte)remap;
               }
               dit.RowBuffer.Write();
					

               if (ErrorDiffusionEnabled) { // compute errors for the next pixels
                  // The error is measured against the leaf's tree palette entry, whichever palette
                  // the output uses.
                  tempErrR1 = tempErrR - tree.Palette[remap].Red;
                  tempErrG1 = tempErrG - tree.Palette[remap].Green;
                  tempErrB1 = tempErrB - tree.Palette[remap].Blue;
                  // Multiplying every error component 2/16
                  currErrorScan[scanIndex] += tempErrB1 * 2 / 16;
                  currErrorScan[scanIndex + 1] += tempErrG1 * 2 / 16;
                  currErrorScan[scanIndex + 2] += tempErrR1 * 2 / 16;
                  currErrorScan[scanIndex + 3] += tempErrB1 * 2 / 16;
                  currErrorScan[scanIndex + 4] += tempErrG1 * 2 / 16;
                  currErrorScan[scanIndex + 5] += tempErrR1 * 2 / 16;
                  // Multiplying every error component 4/16
                  tempErrorScan[tempIndex]+= tempErrB1 * 4 /16;
                  tempErrorScan[tempIndex+1] +=tempErrG1 * 4 /16;
                  tempErrorScan[tempIndex+2] +=tempErrR1 * 4 /16;

                  tempIndex +=3;
                  index = tempIndex;
                  tempErrorScan[index]+= tempErrB1 * 4 /16;
                  tempErrorScan[index+1] +=tempErrG1 * 4 /16;
                  tempErrorScan[index+2] +=tempErrR1 * 4 /16;
                  tempErrorScan[index+3] = tempErrB1 * 2/16;
                  tempErrorScan[index+4] = tempErrG1 * 2/16;
                  tempErrorScan[index+5] = tempErrR1 * 2/16;
                  tempErrorScan[index+6] = tempErrB1 * 2/16;
                  tempErrorScan[index+7] = tempErrG1 * 2/16;
                  tempErrorScan[index+8] = tempErrR1 * 2/16;
               }
            }
            dit.FlushRow();
         }
         return dest;
      }

      /// <summary>
      /// A tree node. A leaf's sums add up the channels of every color that stopped at it;
      /// PixelCount counts every color that reached or passed through the node. Children is indexed
      /// by GetBits at bit 7 − Level.
      /// </summary>
      private class OctreeNode
      {
         public bool IsLeaf;
         public byte PaletteIndex;
         public byte Level;
         public uint PixelCount;
         public long RedSum;
         public long GreenSum;
         public long BlueSum;
         public OctreeNode[] Children;

         public OctreeNode()
         {
            Children = new OctreeNode[8];
         }

         /// <summary>
         /// Visits children 0-7 in order, depth first; the first leaf reached becomes entry 0.
         /// Example: a leaf with RedSum 210 over 2 pixels gets red 105.
         /// </summary>
         public void CollectLeaves(OctreeBuilder tree)
         {
            if (IsLeaf)
            {
               tree.Palette[tree.PaletteCount].Red = (byte)(RedSum / PixelCount);
               tree.Palette[tree.PaletteCount].Green = (byte)(GreenSum / PixelCount);
               tree.Palette[tree.PaletteCount].Blue = (byte)(BlueSum / PixelCount);
               PaletteIndex = (byte)tree.PaletteCount++;
               return;
            }
            for (int k = 0; k < 8; k++)
            {
               if (Children[k] != null)
               {
                  Children[k].CollectLeaves(tree);
               }
            }
         }

         /// <summary>
         /// Walks the child chosen by each level's bit until it reaches a leaf. If the child is
         /// missing, the color is inserted as a new path without registering its nodes for merging.
         /// The new leaf gets the palette entry with the smallest mean absolute channel difference,
         /// so later colors on that path reuse it without another search. The tree can therefore
         /// grow during the mapping pass.
         /// </summary>
         public int FindLeafIndex(ImGearRGBQuad p, OctreeBuilder tree)
         {
            OctreeNode nn = this;
            int v, j;
            byte v2;
            int minDifBox, tempDifBox;
            ImGearRGBQuad[] boxes;

            while (!nn.IsLeaf)
            {
               v = GetBits(p, 7 - nn.Level);
               if (nn.Children[v] == null)
               {
                  tree.InsertColor(ref nn.Children[v], p, (byte)(nn.Level + 1), false);
                  boxes = tree.Palette;
                  minDifBox = (Math.Abs(p.Red-boxes[0].Red)+Math.Abs(p.Green-boxes[0].Green)
                     +Math.Abs(p.Blue-boxes[0].Blue))/3;
                  v2=0;
                  for (j=1;j<=tree.PaletteCount-1;j++)
                  {
                     tempDifBox = (Math.Abs(p.Red-boxes[j].Red)+Math.Abs(p.Green-boxes[j].Green)
                        +Math.Abs(p.Blue-boxes[j].Blue))/3;
                     if (tempDifBox < minDifBox)
                     {
                        minDifBox = tempDifBox;
                        v2 = (byte)j;
                     }
                  }
                  // InsertColor leaves LastLeaf at the leaf where it stopped, which is the one
                  // just created.
                  nn = tree.LastLeaf;
                  nn.PaletteIndex = v2;
               }
               else
               {
                  nn = nn.Children[v];
               }
            }
            return nn.PaletteIndex;
         }

         /// <summary>
         /// Tries the color shifted by step × spread on all channels, for steps from −radius/2 to
         /// radius/2; with 20 and 5 the shifts are −40, −20, 0, 20 and 40, clamped to 0-255. Each
         /// shifted color's leaf is scored by its mean absolute difference from the unshifted
         /// color, and the first lowest score wins.
         /// </summary>
         public int FindDitheredIndex(ImGearRGBQuad p, OctreeBuilder tree, int spread, int radius)
         {
            int step, candidate, error, minError;
            byte newCode = 0;
            ImGearRGBQuad[] boxes = tree.Palette;
            var shifted = new ImGearRGBQuad();
            minError = 768;
            for (step = -radius / 2; step <= radius / 2; step++)
            {
               shifted.Red = (byte)Math.Min(Math.Max(p.Red + step * spread, 0), 255);
               shifted.Green = (byte)Math.Min(Math.Max(p.Green + step * spread, 0), 255);
               shifted.Blue = (byte)Math.Min(Math.Max(p.Blue + step * spread, 0), 255);
               candidate = FindLeafIndex(shifted, tree);
               error = (Math.Abs(p.Red - boxes[candidate].Red) +
                  Math.Abs(p.Green - boxes[candidate].Green) +
                  Math.Abs(p.Blue - boxes[candidate].Blue)) / 3;
               if (error < minError)
               {
                  minError = error;
                  newCode = (byte)candidate;
               }
            }
            return newCode;
         }
      }

      /// <summary>
      /// Interior nodes at one depth that may still be merged, kept unordered in
      /// Nodes[0..NodeCount).
      /// </summary>
      private class OctreeLevel
      {
         public int NodeCount;
         public OctreeNode[] Nodes;

         public OctreeLevel()
         {
            Nodes = new OctreeNode[258];
         }
      }

      /// <summary>
      /// ActiveLevel is the depth at which new nodes become leaves and starts at 6. Levels holds
      /// the interior nodes at depths 0-5 that may still be merged, and the root is registered at
      /// depth 0.
      /// </summary>
      private class OctreeBuilder
      {
         public byte ActiveLevel;
         public ushort LeafCount;
         public ImGearRGBQuad[] Palette;
         public OctreeLevel[] Levels;
         public int PaletteCount;
         public OctreeNode LastLeaf;
         public OctreeNode RootNode;

         public OctreeBuilder()
         {
            Palette = new ImGearRGBQuad[256];
            Levels = new OctreeLevel[6];
            for (int j = 0; j < 6; j++)
            {
               Levels[j] = new OctreeLevel();
            }
            LeafCount = 0;
            ActiveLevel = 6;
            PaletteCount = 0;
            RootNode = new OctreeNode();
            RootNode.Level = 0;
            RootNode.IsLeaf = false;
            Levels[0].Nodes[Levels[0].NodeCount++] = RootNode;
            RootNode.PaletteIndex = 0;
            RootNode.PixelCount = 0;
            RootNode.RedSum = RootNode.GreenSum = RootNode.BlueSum = 0;
         }

         /// <summary>
         /// Merges one node at a time until at most maxLeaves leaves remain. The merged node takes
         /// its children's summed channels and becomes a leaf; its children stay attached, but no
         /// walk continues past a leaf. A node with 3 children lowers the count by 2, for example
         /// from 17 to 15.
         /// </summary>
         public void ReduceToLeafCount(int maxLeaves)
         {
            while (LeafCount > maxLeaves)
            {
               ushort childCount = 0;
               long red = 0, green = 0, blue = 0;
               OctreeNode node = TakeSmallestNode();
               for (int k = 0; k < 8; k++)
               {
                  if (node.Children[k] != null)
                  {
                     childCount++;
                     red += node.Children[k].RedSum;
                     green += node.Children[k].GreenSum;
                     blue += node.Children[k].BlueSum;
                  }
               }
               node.IsLeaf = true;
               node.RedSum = red;
               node.GreenSum = green;
               node.BlueSum = blue;
               LeafCount = (ushort)(LeafCount - (childCount - 1));
            }
         }

         /// <summary>
         /// Lowers ActiveLevel past empty levels until Levels[ActiveLevel − 1] holds candidates. It
         /// then removes and returns that level's node with the fewest pixels, the first on ties,
         /// and moves the level's last node into the gap. Once ActiveLevel drops, new nodes at that
         /// shallower depth are created as leaves.
         /// </summary>
         private OctreeNode TakeSmallestNode()
         {
            while (Levels[ActiveLevel - 1].NodeCount == 0)
            {
               ActiveLevel--;
            }
            OctreeLevel level = Levels[ActiveLevel - 1];
            int smallest = 0;
            uint count = level.Nodes[0].PixelCount;
            for (int m = 1; m < level.NodeCount; m++)
            {
               if (level.Nodes[m].PixelCount < count)
               {
                  count = level.Nodes[m].PixelCount;
                  smallest = m;
               }
            }
            OctreeNode node = level.Nodes[smallest];
            level.NodeCount--;
            if (smallest != level.NodeCount)
            {
               level.Nodes[smallest] = level.Nodes[level.NodeCount];
            }
            return node;
         }

         /// <summary>
         /// Walks down from node, creating any missing nodes. A node created at depth ActiveLevel
         /// is a leaf and raises LeafCount; other new nodes are listed in Levels for merging only
         /// when register is true. Every node on the path counts the color, and the leaf where the
         /// walk stops adds the color's channels to its sums and becomes LastLeaf. node is passed
         /// by reference so a missing start node is created in its slot.
         /// </summary>
         public void InsertColor(ref OctreeNode node, ImGearRGBQuad color, byte level, bool register)
         {
            OctreeNode current = node;
            OctreeNode parent = null;
            int childIndex = -1;
            do
            {
               if (parent != null)
               {
                  current = parent.Children[childIndex];
               }
               if (current == null)
               {
                  current = new OctreeNode();
                  current.Level = level;
                  current.IsLeaf = level == ActiveLevel;
                  if (current.IsLeaf)
                  {
                     LeafCount++;
                  }
                  else if (register)
                  {
                     Levels[level].Nodes[Levels[level].NodeCount++] = current;
                  }
                  if (parent != null)
                  {
                     parent.Children[childIndex] = current;
                  }
                  else
                  {
                     node = current;
                  }
               }
               current.PixelCount++;
               if (current.IsLeaf)
               {
                  LastLeaf = current;
                  current.RedSum += color.Red;
                  current.GreenSum += color.Green;
                  current.BlueSum += color.Blue;
               }
               else
               {
                  childIndex = GetBits(color, 7 - level);
                  parent = current;
                  level++;
               }
            } while (!current.IsLeaf);
         }
      }
   }
   
   /// <summary>
   /// Popularity: the most frequent 15-bit colors become the palette, and every other color maps to
   /// its nearest chosen entry.
   /// </summary>
   private static class PopularityReducer
   {
      private class PopularityQuantizer: ColorQuantizerBase
      {
         public PopularityQuantizer( int maxcolors, bool fastremap ) : base( maxcolors, fastremap ) { }

         /// <summary>
         /// A partial selection sort by count. After pass i, sorted[i] holds the most frequent of
         /// the colors from position i on, so the first numToSort slots end in descending count
         /// order; the rest hold the remaining colors in no particular order.
         /// </summary>
         private void SortHistogram(uint[] hits, ushort[] sorted, int total, int numToSort)
         {
            for (int i = 0; i < numToSort; i++)
            {
               for (int j = i+1; j < total; j++)
               {
                  if (hits[sorted[j]] > hits[sorted[i]])
                  {
                     ushort t = sorted[j];
                     sorted[j] = sorted[i];
                     sorted[i] = t;
                  }
               }
            }
         }

         /// <summary>
         /// Returns MaxColors whatever the number of entries filled; ReducePopularity ignores the
         /// result.
         /// </summary>
         public int BuildPalette()
         {
            int j = 0, total, maxEntries;
            int i = 0;

            // Step 1: Collecting the occuring colors
            for (j = 0; j <= 32767; j++)
            {
               if (Histogram[j] != 0)
               {
                  SortedColors[i++] = (ushort)j;
               }
            }


            // Step 2: Determing the actual number of colors to quantize
            total = i;
            // When no more colors occur than MaxColors, each color gets its own entry and no sort
            // is needed. For example, 40 colors with MaxColors 64 give 40 entries, and the rest of
            // Palette stays zero.
            if (total <= MaxColors)
            {
               maxEntries = total;
            }
            else
            {
               maxEntries = MaxColors;
               SortHistogram(Histogram, SortedColors, total, maxEntries);
            }

            // Step 3: Getting the Actual Color Values and updating hit Color Table
            for (j = 0; j < maxEntries; j++)
            {
               Palette[j].Red   = ExtractRed(SortedColors[j]);
               Palette[j].Green = ExtractGreen(SortedColors[j]);
               Palette[j].Blue  = ExtractBlue(SortedColors[j]);
               // Each chosen color's Histogram cell is overwritten with its palette index; the
               // counts are no longer needed because the sort has already run.
               Histogram[SortedColors[j]] = (uint)j;
            }

            // Step 4: Finding the replacement color for the rest of the colors
            for (; j < total; j++)
            {
               // The remaining colors map by FindClosestPaletteIndex to the nearest of the
               // maxEntries chosen entries.
               Histogram[SortedColors[j]] = FindClosestPaletteIndex( SortedColors[j], Palette, maxEntries );
            }
            return MaxColors;
         }
      }

      public static void ValidatePopularity(ImGearDIB src, 
         ImGearColorSpace ColorSpace, int[] Depths,
         ImGearPopularityReductionOptions options)
      {
         ValidateSource(src, ColorSpace, false, true);
         // MaxColors from 8 to 256 passes here, but the quantizer raises values below 16 to 16.
         CheckParameterInRange(options.MaxColors, "MaxColors", 8, 256);
      }
		
      /// <summary>
      /// Makes the same two passes as ReduceMedianCut: it counts colors, builds the palette and
      /// color-to-index table, then writes each pixel's index into an 8-bit image with the
      /// 256-entry quantizer palette. fastremap is passed as false.
      /// </summary>
      public static ImGearDIB
      ReducePopularity( ImGearDIB src, ImGearPopularityReductionOptions options)
      {
         int colors = options.MaxColors;

         int width = src.Width, height = src.Height;
         int col, row;

         byte red, green, blue;
         var dither = new PopularityQuantizer( colors, false );
         ImGearColorSpaceIDs cs = ( src.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask );

         var sit = RowAccessor.CreateRowAccessor( src );

         // first pass, inserting into histogram
         for ( row = 0; row < height; ++row )
         {
            sit.MoveTo( row );
            switch (cs)
            {
               case ImGearColorSpaceIDs.RGB:
                  for ( col =0; col < width; ++col )
                  {
                     sit.RowBuffer.Read();
                     red = (byte)sit.RowBuffer.pf[0];
                     green = (byte)sit.RowBuffer.pf[1];
                     blue = (byte)sit.RowBuffer.pf[2];
                     dither.Histogram[( blue & 0xf8 ) << 7 | ( green & 0xf8 ) << 2 | ( red >> 3 )]++;
                  }
                  break;

               case ImGearColorSpaceIDs.Grayscale:
                  for ( col =0; col < width; ++col )
                  {
                     sit.RowBuffer.Read();
                     red = green = blue =(byte)( sit.RowBuffer.pf[0] );
                     dither.Histogram[( blue & 0xf8 ) << 7 | ( green & 0xf8 ) << 2 | ( red >> 3 )]++;
                  }
                  break;
            }
         }

         dither.BuildPalette();

         // second pass, remapping the entries
         ImGearDIB dst = ColorReducer.Data2Index8( src, dither.Palette );

         var dit = RowAccessor.CreateStreamingRowAccessor( dst );

         for ( row = 0; row < height; ++row )
         {
            sit.MoveTo( row );
            dit.MoveTo( row );

            switch ( cs )
            {
               case ImGearColorSpaceIDs.RGB:
                  for (col =0; col < width; ++col)
                  {
                     sit.RowBuffer.Read();
                     red = (byte)sit.RowBuffer.pf[0];
                     green = (byte)sit.RowBuffer.pf[1];
                     blue = (byte)sit.RowBuffer.pf[2];

                     // Must follow BuildPalette, which replaced the counts with palette indices.
                     dit.RowBuffer.pf[0] = dither.Histogram[( blue & 0xf8 ) << 7 | ( green & 0xf8 ) << 2 | ( red >> 3 )]; 
                     dit.RowBuffer.Write();
                  }
                  break;

               case ImGearColorSpaceIDs.Grayscale:
                  for (col =0; col < width; ++col)
                  {
                     sit.RowBuffer.Read();
                     red = green = blue =(byte)( sit.RowBuffer.pf[0] );
                     dit.RowBuffer.pf[0] = dither.Histogram[( blue & 0xf8 ) << 7 | ( green & 0xf8 ) << 2 | ( red >> 3 )]; 
                     dit.RowBuffer.Write();
                  }
                  break;
            }

            dit.FlushRow();
         }

         return dst;
      }
   }
		
}
}
