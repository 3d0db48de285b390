/*
 * Fills a TIFF image descriptor's fields from its tag metadata when loading, and picks TIFF
 * compression, photo interpretation and planar values when writing. UP either takes the fields
 * from an embedded JPEG header through YP when OP() is true, or parses the tags through VP. VP
 * reads the tags in a fixed order, because later steps depend on RG, YH, JE and ZH set by earlier
 * ones. For JPEG data VP may call TP to change the compression, and callers fall back to YP when E
 * or F is still zero. WP and XP decode length-prefixed string lists, and ZP, AQ and BQ choose
 * output values.
 */
using System;

namespace A
{
	internal partial class XQB : BAB
	{
		public partial class NQB : YZ
		{
			/// <summary>
			/// Returns tag 273's values as an int array. It returns a one-element array holding
			/// defaultOffset when the tag is absent, is not an array, or LAB gives null; e.g. no
			/// tag with defaultOffset 512 gives {512}.
			/// </summary>
			private int[] SP(int defaultOffset)
			{
				int[] offsets = null;
				ImageGear.Core.ImGearMetadataLeaf imGearMetadataLeaf = this.KP((ImageGear.Formats.ImGearTIFTagIDs)273);
				if (imGearMetadataLeaf != null && imGearMetadataLeaf.Data is Array)
				{
					offsets = XQB.LAB(imGearMetadataLeaf.Data);
				}
				if (offsets == null)
				{
					offsets = new int[1];
					offsets[0] = defaultOffset;
				}
				return offsets;
			}

			/// <summary>
			/// Changes RG from JPEG to JPEG_2 only when tags 519, 520 and 521 are all absent and
			/// TAB accepts the stream at the first tag-273 value. The caller's FC value is saved
			/// and put back once TAB returns.
			/// </summary>
			private void TP(KF stream)
			{
				if (this.RG == ImageGear.Formats.TIF.ImGearTIFFCompression.JPEG && stream != null)
				{
					UL savedByteOrder = stream.FC;
					ImageGear.Core.ImGearMetadataLeaf imGearMetadataLeaf = this.KP((ImageGear.Formats.ImGearTIFTagIDs)273);
					if (imGearMetadataLeaf != null)
					{
						int[] stripOffsets = XQB.LAB(imGearMetadataLeaf.Data);
						// TAB is called with FC set to 1.
						stream.FC = (UL)1;
						if (this.KP((ImageGear.Formats.ImGearTIFTagIDs)519) == null && this.KP((ImageGear.Formats.ImGearTIFTagIDs)521) == null && this.KP((ImageGear.Formats.ImGearTIFTagIDs)520) == null && XQB.TAB(stream, stripOffsets[0]))
						{
							this.RG = ImageGear.Formats.TIF.ImGearTIFFCompression.JPEG_2;
						}
						stream.FC = savedByteOrder;
					}
				}
			}

			public void UP(KF stream, XQB.QQB options)
			{
				if (this.OP())
				{
					this.YP(stream, 0);
					this.ZG = this.SP(this.CI);
					this.I = XQB.LBB(this.WL);
				}
				else
				{
					this.VP(options, stream);
				}
				if (this.E == 0 || this.F == 0)
				{
					if (this.RG == ImageGear.Formats.TIF.ImGearTIFFCompression.JPEG || this.RG == ImageGear.Formats.TIF.ImGearTIFFCompression.JPEG_2)
					{
						this.YP(stream, 0);
					}
				}
			}

			/// <summary>
			/// RP runs with the load options before UP derives the fields, so anything RP sets is
			/// already in place for UP.
			/// </summary>
			public void AM(KF stream, XQB.QQB options, ImageGear.Formats.ImGearLoadOptions loadOptions)
			{
				this.RP(stream, options, loadOptions);
				this.UP(stream, options);
			}

			/// <summary>
			/// Replaces WL with the given tree and parses with YF instead of caller options. offset
			/// is added to CI if YP has to seek the JPEG header.
			/// </summary>
			public void AM(KF stream, TZ source, ImageGear.Core.ImGearMetadataTree metadata, int offset)
			{
				this.WL = metadata;
				this.VP(this.YF, stream);
				if (this.E == 0 || this.F == 0)
				{
					if (this.RG == ImageGear.Formats.TIF.ImGearTIFFCompression.JPEG || this.RG == ImageGear.Formats.TIF.ImGearTIFFCompression.JPEG_2)
					{
						this.YP(stream, offset);
					}
				}
			}

			public void VP(XQB.QQB options, KF stream)
			{
				// Tag 259 takes precedence. Only when it is absent is the compression derived from
				// options.FB.
				ImageGear.Core.ImGearMetadataLeaf imGearMetadataLeaf = this.KP((ImageGear.Formats.ImGearTIFTagIDs)259);
				if (imGearMetadataLeaf == null)
				{
					// The nested conditional maps option codes to TIFF values: 1→1, 2→2, 3→3, 4→4,
					// 9→5, 7→6, 6→32773, 10→8. Any other code passes through as its ushort value,
					// so 5 stays 5.
					this.RG = (ImageGear.Formats.TIF.ImGearTIFFCompression)((options.FB != (ImageGear.Formats.ImGearCompressions)1) ? ((options.FB != (ImageGear.Formats.ImGearCompressions)2) ? ((options.FB != (ImageGear.Formats.ImGearCompressions)3) ? ((options.FB != (ImageGear.Formats.ImGearCompressions)4) ? ((options.FB != (ImageGear.Formats.ImGearCompressions)9) ? ((options.FB != (ImageGear.Formats.ImGearCompressions)7) ? ((options.FB != (ImageGear.Formats.ImGearCompressions)6) ? ((options.FB != (ImageGear.Formats.ImGearCompressions)10) ? ((ushort)options.FB) : 8) : 32773) : 6) : 5) : 4) : 3) : 2) : 1);
				}
				else
				{
					this.RG = (ImageGear.Formats.TIF.ImGearTIFFCompression)XQB.KAB(imGearMetadataLeaf.Data);
				}
				// Only plain JPEG is probed here. TP may turn RG into JPEG_2, which changes the
				// fallback choices further down.
				if (this.RG == ImageGear.Formats.TIF.ImGearTIFFCompression.JPEG)
				{
					this.TP(stream);
				}
				// With no tag 292, the value stays 0, which GROUP_3 maps to JQB.B.
				int faxOptions = 0;
				imGearMetadataLeaf = this.KP((ImageGear.Formats.ImGearTIFTagIDs)292);
				if (imGearMetadataLeaf != null)
				{
					faxOptions = XQB.JAB(imGearMetadataLeaf.Data);
				}
				// MI is set only for the three fax compressions. Other compressions leave MI as it
				// was.
				switch (this.RG)
				{
				case ImageGear.Formats.TIF.ImGearTIFFCompression.CCITT_1D:
					this.MI = XQB.JQB.A;
					break;
				case ImageGear.Formats.TIF.ImGearTIFFCompression.GROUP_3:
					// Only the values 0, 1, 4 and 5 are told apart. Any other value falls back to
					// JQB.B, the same as 0.
					switch (faxOptions)
					{
					case 0:
						this.MI = XQB.JQB.B;
						break;
					case 1:
						this.MI = XQB.JQB.D;
						break;
					case 4:
						this.MI = XQB.JQB.C;
						break;
					case 5:
						this.MI = XQB.JQB.E;
						break;
					default:
						this.MI = XQB.JQB.B;
						break;
					}
					break;
				case ImageGear.Formats.TIF.ImGearTIFFCompression.GROUP_4:
					this.MI = XQB.JQB.F;
					break;
				}
				// E and F are reset, so a missing tag 256 or 257 leaves zero instead of an earlier
				// value.
				this.E = 0;
				this.F = 0;
				imGearMetadataLeaf = this.KP((ImageGear.Formats.ImGearTIFTagIDs)256);
				if (imGearMetadataLeaf != null)
				{
					this.E = (int)XQB.KAB(imGearMetadataLeaf.Data);
				}
				imGearMetadataLeaf = this.KP((ImageGear.Formats.ImGearTIFTagIDs)257);
				if (imGearMetadataLeaf != null)
				{
					this.F = (int)XQB.KAB(imGearMetadataLeaf.Data);
				}
				// A zero E or F is fatal except for JPEG and JPEG_2, where UP and AM later fill
				// them from the JPEG header through YP.
				if (this.E == 0 || this.F == 0)
				{
					if (this.RG != ImageGear.Formats.TIF.ImGearTIFFCompression.JPEG && this.RG != ImageGear.Formats.TIF.ImGearTIFFCompression.JPEG_2)
					{
						ImageGear.Core.ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)19, "", this.E, this.F);
					}
				}
				// Tags 322 and 323 count only when both are present. GI is then set, and a zero II
				// or JI throws error 20, reported with E and F.
				if (this.KP((ImageGear.Formats.ImGearTIFTagIDs)322) != null && this.KP((ImageGear.Formats.ImGearTIFTagIDs)323) != null)
				{
					this.GI = true;
					imGearMetadataLeaf = this.KP((ImageGear.Formats.ImGearTIFTagIDs)322);
					this.II = (int)XQB.KAB(imGearMetadataLeaf.Data);
					imGearMetadataLeaf = this.KP((ImageGear.Formats.ImGearTIFTagIDs)323);
					this.JI = (int)XQB.KAB(imGearMetadataLeaf.Data);
					if (this.II == 0 || this.JI == 0)
					{
						ImageGear.Core.ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)20, "", this.E, this.F);
					}
				}
				// YH keeps its prior value when tag 277 is absent. Zero becomes 1, and anything
				// outside 0 to 65535 throws error 10.
				imGearMetadataLeaf = this.KP((ImageGear.Formats.ImGearTIFTagIDs)277);
				if (imGearMetadataLeaf != null)
				{
					this.YH = XQB.JAB(imGearMetadataLeaf.Data);
				}
				if (this.YH == 0)
				{
					this.YH = 1;
				}
				if (this.YH < 0 || this.YH > ushort.MaxValue)
				{
					ImageGear.Core.ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)10, "", this.YH, 0);
				}
				// JE comes from tag 258. If there is no tag and no earlier array, a YH-long array
				// is made with only the first entry set: 8 for JPEG, 1 otherwise. The zero entries
				// are filled from the first entry further down.
				imGearMetadataLeaf = this.KP((ImageGear.Formats.ImGearTIFTagIDs)258);
				if (imGearMetadataLeaf != null)
				{
					this.JE = XQB.LAB(imGearMetadataLeaf.Data);
				}
				if (this.JE == null)
				{
					this.JE = new int[this.YH];
					if (this.RG == ImageGear.Formats.TIF.ImGearTIFFCompression.JPEG)
					{
						this.JE[0] = 8;
					}
					else
					{
						this.JE[0] = 1;
					}
				}
				// Resizes JE to exactly YH entries, keeping the leading values and padding with
				// zeros. For example, {8} with YH 3 becomes {8,0,0}, and then {8,8,8} after the
				// loop below.
				if (this.JE.GetLength(0) != this.YH)
				{
					int[] resized = new int[this.YH];
					int keptCount = Math.Min(this.JE.GetLength(0), resized.GetLength(0));
					for (int i = 0; i < keptCount; i++)
					{
						resized[i] = this.JE[i];
					}
					for (int j = keptCount; j < resized.GetLength(0); j++)
					{
						resized[j] = 0;
					}
					this.JE = resized;
				}
				// A zero first entry becomes 1, and later entries that are 0 or above 256 copy the
				// first; e.g. {0,16,300} becomes {1,16,1}.
				if (this.JE[0] == 0)
				{
					this.JE[0] = 1;
				}
				for (int k = 1; k < this.YH; k++)
				{
					if (this.JE[k] == 0 || this.JE[k] > 256)
					{
						this.JE[k] = this.JE[0];
					}
				}
				// Tag 317 matters only for Deflate, DeflateObsolete and LZW. Value 2 selects IQB.B
				// and any other value selects IQB.A; with no tag, NI is unchanged.
				if (this.RG == ImageGear.Formats.TIF.ImGearTIFFCompression.Deflate || this.RG == ImageGear.Formats.TIF.ImGearTIFFCompression.DeflateObsolete || this.RG == ImageGear.Formats.TIF.ImGearTIFFCompression.LZW)
				{
					imGearMetadataLeaf = this.KP((ImageGear.Formats.ImGearTIFTagIDs)317);
					if (imGearMetadataLeaf != null)
					{
						if (XQB.JAB(imGearMetadataLeaf.Data) == 2)
						{
							this.NI = XQB.IQB.B;
						}
						else
						{
							this.NI = XQB.IQB.A;
						}
					}
				}
				// ZH comes from tag 262, truncated to short. If the result is not a defined enum
				// value, or there is no tag and the prior ZH is undefined, the guess below runs.
				imGearMetadataLeaf = this.KP((ImageGear.Formats.ImGearTIFTagIDs)262);
				if (imGearMetadataLeaf != null)
				{
					this.ZH = (ImageGear.Formats.TIF.ImGearPhotoInterpretations)(short)XQB.JAB(imGearMetadataLeaf.Data);
				}
				if (!Enum.IsDefined(typeof(ImageGear.Formats.TIF.ImGearPhotoInterpretations), this.ZH))
				{
					// The guess works as follows. Multi-sample Uncompressed, LZW or Packbits data
					// gets 2, and single-sample data gets 3. Fax compressions get 0, and JPEG gets
					// 2 or 1 by sample count. Other compressions, JPEG_2 included, keep the
					// undefined value.
					switch (this.RG)
					{
					case ImageGear.Formats.TIF.ImGearTIFFCompression.Uncompressed:
					case ImageGear.Formats.TIF.ImGearTIFFCompression.LZW:
					case ImageGear.Formats.TIF.ImGearTIFFCompression.Packbits:
						if (this.YH > 1)
						{
							this.ZH = (ImageGear.Formats.TIF.ImGearPhotoInterpretations)2;
						}
						else
						{
							this.ZH = (ImageGear.Formats.TIF.ImGearPhotoInterpretations)3;
						}
						break;
					case ImageGear.Formats.TIF.ImGearTIFFCompression.CCITT_1D:
					case ImageGear.Formats.TIF.ImGearTIFFCompression.GROUP_3:
					case ImageGear.Formats.TIF.ImGearTIFFCompression.GROUP_4:
						this.ZH = (ImageGear.Formats.TIF.ImGearPhotoInterpretations)0;
						break;
					case ImageGear.Formats.TIF.ImGearTIFFCompression.JPEG:
						if (this.YH > 1)
						{
							this.ZH = (ImageGear.Formats.TIF.ImGearPhotoInterpretations)2;
						}
						else
						{
							this.ZH = (ImageGear.Formats.TIF.ImGearPhotoInterpretations)1;
						}
						break;
					}
				}
				// Value 5 with exactly three samples is treated as 2.
				if (this.ZH == (ImageGear.Formats.TIF.ImGearPhotoInterpretations)5 && this.YH == 3)
				{
					this.ZH = (ImageGear.Formats.TIF.ImGearPhotoInterpretations)2;
				}
				// Extra samples are what YH leaves after the base channels: 4 for value 5; 3 for
				// values 2, 6 and 8; 1 for values 0, 1 and 3; none otherwise. For example, ZH 2
				// with YH 4 gives one extra sample, while ZH 2 with YH 1 gives -1, which throws
				// error 10.
				int extraSampleCount;
				switch (this.ZH)
				{
				case (ImageGear.Formats.TIF.ImGearPhotoInterpretations)5:
					extraSampleCount = this.YH - 4;
					break;
				case (ImageGear.Formats.TIF.ImGearPhotoInterpretations)2:
				case (ImageGear.Formats.TIF.ImGearPhotoInterpretations)6:
				case (ImageGear.Formats.TIF.ImGearPhotoInterpretations)8:
					extraSampleCount = this.YH - 3;
					break;
				case (ImageGear.Formats.TIF.ImGearPhotoInterpretations)0:
				case (ImageGear.Formats.TIF.ImGearPhotoInterpretations)1:
				case (ImageGear.Formats.TIF.ImGearPhotoInterpretations)3:
					extraSampleCount = this.YH - 1;
					break;
				default:
					extraSampleCount = 0;
					break;
				}
				if (extraSampleCount < 0)
				{
					ImageGear.Core.ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)10, QYB.B(4276), this.YH, (int)this.ZH);
				}
				// The first extra sample defaults to 1 when options.SB is set and to 0 otherwise,
				// and the rest default to 0. When tag 338 is present, it overwrites as many
				// leading entries as both arrays hold. With no extra samples, HI is left
				// untouched.
				if (extraSampleCount > 0)
				{
					this.HI = new short[extraSampleCount];
					this.HI[0] = (short)(options.SB ? 1 : 0);
					for (int l = 1; l < extraSampleCount; l++)
					{
						this.HI[l] = 0;
					}
					imGearMetadataLeaf = this.KP((ImageGear.Formats.ImGearTIFTagIDs)338);
					if (imGearMetadataLeaf != null)
					{
						short[] extraSamples = XQB.MAB(imGearMetadataLeaf.Data);
						Array.Copy(extraSamples, 0, this.HI, 0, Math.Min(extraSampleCount, extraSamples.Length));
					}
				}
				// Tag 34377 is used only when it is a metadata tree. Its entry 1007 supplies OI as
				// raw bytes and its entry 1006 supplies PI as strings decoded by WP, each taken
				// from child 4.
				ImageGear.Core.ImGearMetadataNode photoshopNode = this.LP((ImageGear.Formats.ImGearTIFTagIDs)34377);
				ImageGear.Core.ImGearMetadataTree photoshopTree = photoshopNode as ImageGear.Core.ImGearMetadataTree;
				if (photoshopTree != null)
				{
					ImageGear.Core.ImGearMetadataTree resourceTree = (ImageGear.Core.ImGearMetadataTree)photoshopTree.Children.LookUp((ImageGear.Formats.ImGearPHOTOSHOPTagIDs)1007);
					if (resourceTree != null)
					{
						imGearMetadataLeaf = resourceTree.Children.L((ImageGear.Formats.ImGearPHOTOSHOPTagIDs)4);
						if (imGearMetadataLeaf != null)
						{
							this.OI = (byte[])imGearMetadataLeaf.Data;
						}
					}
					resourceTree = (ImageGear.Core.ImGearMetadataTree)photoshopTree.Children.LookUp((ImageGear.Formats.ImGearPHOTOSHOPTagIDs)1006);
					if (resourceTree != null)
					{
						imGearMetadataLeaf = resourceTree.Children.L((ImageGear.Formats.ImGearPHOTOSHOPTagIDs)4);
						if (imGearMetadataLeaf != null)
						{
							this.PI = WP((byte[])imGearMetadataLeaf.Data);
						}
					}
				}
				// EI defaults to FQB.A. Tag 266 is accepted only as ushort or short, and any
				// result other than A or B is replaced: B for GROUP_3, A otherwise.
				this.EI = XQB.FQB.A;
				imGearMetadataLeaf = this.KP((ImageGear.Formats.ImGearTIFTagIDs)266);
				if (imGearMetadataLeaf != null)
				{
					if (imGearMetadataLeaf.Data != null)
					{
						if (imGearMetadataLeaf.Data is ushort)
						{
							this.EI = (XQB.FQB)((ushort)imGearMetadataLeaf.Data);
						}
						else if (imGearMetadataLeaf.Data is short)
						{
							this.EI = (XQB.FQB)((ushort)((short)imGearMetadataLeaf.Data));
						}
					}
				}
				if (this.EI != XQB.FQB.A && this.EI != XQB.FQB.B)
				{
					if (this.RG == ImageGear.Formats.TIF.ImGearTIFFCompression.GROUP_3)
					{
						this.EI = XQB.FQB.B;
					}
					else
					{
						this.EI = XQB.FQB.A;
					}
				}
				// DI defaults to CQB.B. Tag 284 overrides it only when there is more than one
				// sample.
				this.DI = XQB.CQB.B;
				imGearMetadataLeaf = this.KP((ImageGear.Formats.ImGearTIFTagIDs)284);
				if (this.YH > 1 && imGearMetadataLeaf != null)
				{
					this.DI = (XQB.CQB)XQB.JAB(imGearMetadataLeaf.Data);
				}
				// Palettes are built only when the first sample is at most 8 bits. ZH 0 or 1 gets
				// NN.J for that depth. Other interpretations read tag 320 into a palette sized by
				// NN.C, but only when that tag exists.
				if (this.JE[0] <= 8)
				{
					if (this.ZH == (ImageGear.Formats.TIF.ImGearPhotoInterpretations)0 || this.ZH == (ImageGear.Formats.TIF.ImGearPhotoInterpretations)1)
					{
						this.YL = global::A.NN.J(this.JE[0]);
					}
					else
					{
						imGearMetadataLeaf = this.KP((ImageGear.Formats.ImGearTIFTagIDs)320);
						if (imGearMetadataLeaf != null)
						{
							int paletteSize = global::A.NN.C(this.JE[0]);
							this.YL = new ImageGear.Core.ImGearRGBQuad[paletteSize];
							if (paletteSize > 0 && imGearMetadataLeaf.Data is short[])
							{
								short[] colorMap = (short[])imGearMetadataLeaf.Data;
								int colorMapLength = colorMap.GetLength(0);
								// Tag 320 holds three equal runs: all reds, then greens, then
								// blues. entryCount is the length of one run. A map longer than
								// the palette raises a warning and is cut to fit; e.g. 768 values
								// against a 16-entry palette keep 48.
								int entryCount = colorMapLength / 3;
								if (entryCount > paletteSize)
								{
									ImageGear.Core.ImGearWarning.D((ImageGear.Core.ImGearErrorCodes)10, QYB.B(4391));
									entryCount = paletteSize;
									colorMapLength = entryCount * 3;
								}
								// If any value, read as unsigned, is above 255, the map is treated
								// as 16-bit and each component keeps its high byte, so 0xFF00
								// becomes 255. Otherwise the low byte is used as it is.
								bool isSixteenBit = false;
								for (int m = 0; m < colorMapLength; m++)
								{
									if ((ushort)colorMap[m] > 255)
									{
										isSixteenBit = true;
										break;
									}
								}
								int redIndex = 0;
								// Green and blue start one and two runs in, so entry n reads
								// positions n, n+entryCount and n+2*entryCount.
								int greenIndex = entryCount;
								int blueIndex = entryCount * 2;
								if (isSixteenBit)
								{
									for (int n = 0; n < entryCount; n++)
									{
										this.YL[n].Red = (byte)(colorMap[redIndex++] >> 8);
										this.YL[n].Green = (byte)(colorMap[greenIndex++] >> 8);
										this.YL[n].Blue = (byte)(colorMap[blueIndex++] >> 8);
									}
								}
								else
								{
									for (int index = 0; index < entryCount; index++)
									{
										this.YL[index].Red = (byte)colorMap[redIndex++];
										this.YL[index].Green = (byte)colorMap[greenIndex++];
										this.YL[index].Blue = (byte)colorMap[blueIndex++];
									}
								}
							}
						}
					}
				}
				// For 1-bit data with ZH 3, the palette is adjusted according to options.TB.
				if (this.JE[0] == 1 && this.ZH == (ImageGear.Formats.TIF.ImGearPhotoInterpretations)3)
				{
					ImageGear.Formats.TIF.ImGearTIFFBitonalPaletteMode paletteMode = options.TB;
					switch (paletteMode)
					{
					// In FIX mode, a missing palette comes from NN.K. Otherwise the two entries
					// are forced to pure black and white, keeping the order shown by the sums of
					// their components. For example, sums of 30 and 600 become black then white,
					// while equal sums give white then black.
					case ImageGear.Formats.TIF.ImGearTIFFBitonalPaletteMode.FIX:
					{
						if (this.YL == null)
						{
							this.YL = global::A.NN.K(this.JE[0]);
						}
						else if (this.YL[0].Red + this.YL[0].Green + this.YL[0].Blue < this.YL[1].Red + this.YL[1].Green + this.YL[1].Blue)
						{
							this.YL[0].Green = (this.YL[0].Red = 0);
							this.YL[0].Blue = 0;
							this.YL[1].Green = (this.YL[1].Red = byte.MaxValue);
							this.YL[1].Blue = byte.MaxValue;
						}
						else
						{
							this.YL[0].Green = (this.YL[0].Red = byte.MaxValue);
							this.YL[0].Blue = byte.MaxValue;
							this.YL[1].Green = (this.YL[1].Red = 0);
							this.YL[1].Blue = 0;
						}
						break;
					}
					// In KEEP_AS_IS mode, only a missing palette is filled in, from NN.I, with
					// every component of every entry set to 0.
					case ImageGear.Formats.TIF.ImGearTIFFBitonalPaletteMode.KEEP_AS_IS:
					{
						if (this.YL == null)
						{
							this.YL = global::A.NN.I(this.JE[0]);
							for (int entry = 0; entry < this.YL.Length; entry++)
							{
								this.YL[entry].Green = (this.YL[entry].Red = 0);
								this.YL[entry].Blue = 0;
							}
						}
						break;
					}
					// In LEGACY mode, a missing palette comes from NN.J.
					case ImageGear.Formats.TIF.ImGearTIFFBitonalPaletteMode.LEGACY:
					{
						if (this.YL == null)
						{
							this.YL = global::A.NN.J(this.JE[0]);
						}
						break;
					}
					}
				}
				this.I = XQB.LBB(this.WL);
				// CI comes from tag 513 when present. It serves both as a fallback for ZG and as
				// the JPEG header position YP seeks to.
				imGearMetadataLeaf = this.KP((ImageGear.Formats.ImGearTIFTagIDs)513);
				if (imGearMetadataLeaf != null)
				{
					this.CI = XQB.JAB(imGearMetadataLeaf.Data);
				}
				// ZG prefers tag 324 over tag 273. With neither, it is a single entry holding CI,
				// or KI when CI is 0.
				imGearMetadataLeaf = this.KP((ImageGear.Formats.ImGearTIFTagIDs)324);
				if (imGearMetadataLeaf == null)
				{
					imGearMetadataLeaf = this.KP((ImageGear.Formats.ImGearTIFTagIDs)273);
				}
				if (imGearMetadataLeaf != null)
				{
					this.ZG = XQB.LAB(imGearMetadataLeaf.Data);
				}
				else
				{
					this.ZG = new int[1];
					if (this.CI != 0)
					{
						this.ZG[0] = this.CI;
					}
					else
					{
						this.ZG[0] = this.KI;
					}
				}
				// BI comes from tag 514 only when ZG has a single entry. Otherwise it comes from
				// tag 279, then tag 325, and an array whose count does not match ZG is dropped to
				// null.
				imGearMetadataLeaf = this.KP((ImageGear.Formats.ImGearTIFTagIDs)514);
				if (this.ZG.Length == 1 && imGearMetadataLeaf != null)
				{
					this.BI = new int[1];
					this.BI[0] = XQB.JAB(imGearMetadataLeaf.Data);
				}
				else
				{
					imGearMetadataLeaf = this.KP((ImageGear.Formats.ImGearTIFTagIDs)279);
					if (imGearMetadataLeaf == null)
					{
						imGearMetadataLeaf = this.KP((ImageGear.Formats.ImGearTIFTagIDs)325);
					}
					if (imGearMetadataLeaf != null)
					{
						this.BI = XQB.LAB(imGearMetadataLeaf.Data);
						if (this.BI.GetLength(0) != this.ZG.GetLength(0))
						{
							this.BI = null;
						}
					}
				}
				// When GI is unset, AI comes from tag 278 with 0 treated as 1, then clamped
				// between F divided by the ZG count and F. For example, F 100, 4 ZG entries and a
				// tag value of 10 give max(10, 25) = 25. Without the tag AI is F, and with GI set
				// AI is JI.
				if (!this.GI)
				{
					imGearMetadataLeaf = this.KP((ImageGear.Formats.ImGearTIFTagIDs)278);
					if (imGearMetadataLeaf != null)
					{
						this.AI = XQB.JAB(imGearMetadataLeaf.Data);
						if (this.AI == 0)
						{
							this.AI = 1;
						}
						this.AI = Math.Max(this.AI, this.F / this.ZG.GetLength(0));
						this.AI = Math.Min(this.AI, this.F);
					}
					else
					{
						this.AI = this.F;
					}
				}
				else
				{
					this.AI = this.JI;
				}
				// With no tag 274, YE keeps its earlier value.
				imGearMetadataLeaf = this.KP((ImageGear.Formats.ImGearTIFTagIDs)274);
				if (imGearMetadataLeaf != null)
				{
					this.YE = (ImageGear.Core.ImGearOrientationModes)XQB.KAB(imGearMetadataLeaf.Data);
				}
				// FI is set when the tag 305 text begins with RI or SI. It is never cleared here.
				imGearMetadataLeaf = this.KP((ImageGear.Formats.ImGearTIFTagIDs)305);
				if (imGearMetadataLeaf != null && imGearMetadataLeaf.Data is string)
				{
					string software = imGearMetadataLeaf.Data as string;
					if (string.Compare(software, 0, RI, 0, RI.Length) == 0 || string.Compare(software, 0, SI, 0, SI.Length) == 0)
					{
						this.FI = true;
					}
				}
				// CQB.A with several samples but only one ZG entry is changed to CQB.B.
				if (this.DI == XQB.CQB.A && this.YH > 1)
				{
					if (this.ZG.GetLength(0) == 1)
					{
						this.DI = XQB.CQB.B;
					}
				}
			}

			/// <summary>
			/// Decodes a run of strings, each prefixed by a one-byte length, turning each byte into
			/// one char. A zero length, or a length that runs past the end, adds no string, and the
			/// next byte is then read as a new prefix. For example, {2,'a','b',0,1,'c'} gives
			/// {"ab","c"}.
			/// </summary>
			public static string[] WP(byte[] data)
			{
				string[] strings = new string[0];
				int position = 0;
				while (position < data.Length)
				{
					string value = string.Empty;
					int length = (int)data[position];
					position++;
					if (length != 0 && position + length <= data.Length)
					{
						for (int i = 0; i < length; i++)
						{
							value += (char)data[position++];
						}
						strings = (string[])global::A.DAB.K(strings, strings.Length + 1);
						strings[strings.Length - 1] = value;
					}
				}
				return strings;
			}

			/// <summary>
			/// Decodes strings, each prefixed by a four-byte count read by WL.G with byte order 1
			/// and followed by that many two-byte units read by WL.C. A count of 2 uses 4 + 2*2 = 8
			/// bytes. Unlike WP, a zero count still adds an empty string.
			/// </summary>
			public static string[] XP(byte[] data)
			{
				string[] strings = new string[0];
				int position = 0;
				while (position < data.Length)
				{
					string value = string.Empty;
					int length = global::A.WL.G(data, position, (UL)1);
					position += 4;
					int index = 0;
					while (index < length)
					{
						value += global::A.WL.C(data, position, (UL)1);
						index++;
						position += 2;
					}
					strings = (string[])global::A.DAB.K(strings, strings.Length + 1);
					strings[strings.Length - 1] = value;
				}
				return strings;
			}

			/// <summary>
			/// Takes E, F, ZH, YH and JE from the JPEG header, but only when CI is nonzero. It
			/// seeks to CI plus offset and reads a marker. If the marker is QTB.A, it steps back
			/// two bytes so FVB.V reads from the marker. Otherwise the header is read at the first
			/// tag-273 value, and error 10 is thrown when that tag is missing. Whatever the
			/// compression, a zero E or F afterwards is fatal.
			/// </summary>
			internal void YP(KF stream, int offset)
			{
				if (this.CI != 0)
				{
					FVB reader = new FVB();
					FVB.XUB header = null;
					stream.SB((long)(this.CI + offset), (DZ)0);
					FVB.RTB settings = new FVB.RTB();
					// HC reads the marker with FC set to 1.
					stream.FC = (UL)1;
					QTB marker = (QTB)stream.HC();
					if (marker == QTB.A)
					{
						stream.SB(-2L, (DZ)1);
						header = reader.V(stream, settings);
					}
					else
					{
						int stripOffset = 0;
						ImageGear.Core.ImGearMetadataLeaf imGearMetadataLeaf = this.KP((ImageGear.Formats.ImGearTIFTagIDs)273);
						if (imGearMetadataLeaf != null)
						{
							// Tag 273 may be an array, in which case its first entry is used, or a
							// single value.
							if (imGearMetadataLeaf.Data is Array)
							{
								stripOffset = XQB.LAB(imGearMetadataLeaf.Data)[0];
							}
							else
							{
								stripOffset = XQB.JAB(imGearMetadataLeaf.Data);
							}
							stream.SB((long)stripOffset, (DZ)0);
							header = reader.V(stream, settings);
						}
						else
						{
							ImageGear.Core.ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)10, QYB.B(4537));
						}
					}
					if (header != null && header.A != null)
					{
						// The frame's F goes to E and its E goes to F. AI defaults to F only if it
						// is still zero.
						FVB.XTB frame = header.A;
						this.E = frame.F;
						this.F = frame.E;
						if (this.AI == 0)
						{
							this.AI = this.F;
						}
						frame.XC(header);
						switch (frame.I)
						{
						case FVB.TTB.H:
							this.ZH = (ImageGear.Formats.TIF.ImGearPhotoInterpretations)1;
							break;
						case FVB.TTB.D:
						case FVB.TTB.E:
							this.ZH = (ImageGear.Formats.TIF.ImGearPhotoInterpretations)2;
							break;
						case FVB.TTB.F:
							this.ZH = (ImageGear.Formats.TIF.ImGearPhotoInterpretations)5;
							break;
						case FVB.TTB.C:
							this.ZH = (ImageGear.Formats.TIF.ImGearPhotoInterpretations)6;
							break;
						}
						// YH becomes the frame's G, and every JE entry becomes the frame's D,
						// replacing the values taken from the tags.
						this.YH = frame.G;
						this.JE = new int[this.YH];
						for (int i = 0; i < frame.G; i++)
						{
							this.JE[i] = frame.D;
						}
					}
				}
				if (this.E == 0 || this.F == 0)
				{
					ImageGear.Core.ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)19, "", this.E, this.F);
				}
			}

			/// <summary>
			/// Maps a generic compression code to its TIFF value for writing. Codes 0 and 1 give
			/// Uncompressed, codes 3 and 5 both give GROUP_3, and codes not listed throw error 15.
			/// </summary>
			public ImageGear.Formats.TIF.ImGearTIFFCompression ZP(ImageGear.Formats.ImGearCompressions compression, XQB.QQB options)
			{
				ImageGear.Formats.TIF.ImGearTIFFCompression result = ImageGear.Formats.TIF.ImGearTIFFCompression.Uncompressed;
				switch (compression)
				{
				case (ImageGear.Formats.ImGearCompressions)0:
				case (ImageGear.Formats.ImGearCompressions)1:
					result = ImageGear.Formats.TIF.ImGearTIFFCompression.Uncompressed;
					break;
				case (ImageGear.Formats.ImGearCompressions)2:
					result = ImageGear.Formats.TIF.ImGearTIFFCompression.CCITT_1D;
					break;
				case (ImageGear.Formats.ImGearCompressions)3:
					result = ImageGear.Formats.TIF.ImGearTIFFCompression.GROUP_3;
					break;
				case (ImageGear.Formats.ImGearCompressions)5:
					result = ImageGear.Formats.TIF.ImGearTIFFCompression.GROUP_3;
					break;
				case (ImageGear.Formats.ImGearCompressions)4:
					result = ImageGear.Formats.TIF.ImGearTIFFCompression.GROUP_4;
					break;
				case (ImageGear.Formats.ImGearCompressions)9:
					result = ImageGear.Formats.TIF.ImGearTIFFCompression.LZW;
					break;
				case (ImageGear.Formats.ImGearCompressions)7:
					// Code 7 becomes JPEG_2 when options.KB is set or CB is strip mode 16 or 17,
					// and JPEG otherwise.
					if (options.KB || options.CB == (ImageGear.Formats.TIF.ImGearStripModes)16 || options.CB == (ImageGear.Formats.TIF.ImGearStripModes)17)
					{
						result = ImageGear.Formats.TIF.ImGearTIFFCompression.JPEG_2;
					}
					else
					{
						result = ImageGear.Formats.TIF.ImGearTIFFCompression.JPEG;
					}
					break;
				case (ImageGear.Formats.ImGearCompressions)6:
					result = ImageGear.Formats.TIF.ImGearTIFFCompression.Packbits;
					break;
				case (ImageGear.Formats.ImGearCompressions)10:
					result = ImageGear.Formats.TIF.ImGearTIFFCompression.Deflate;
					break;
				default:
					ImageGear.Core.ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)15);
					break;
				}
				return result;
			}

			/// <summary>
			/// Chooses the photo interpretation to write from the color space, returning 0 for
			/// color spaces not listed. invert is only ever set to true here, so a true value
			/// passed in stays true.
			/// </summary>
			public static ImageGear.Formats.TIF.ImGearPhotoInterpretations AQ(RM colorInfo, XQB.QQB options, ImageGear.Formats.ImGearCompressions compression, ref bool invert)
			{
				ImageGear.Formats.TIF.ImGearPhotoInterpretations result = (ImageGear.Formats.TIF.ImGearPhotoInterpretations)0;
				ImageGear.Core.ImGearRGBQuad[] palette = colorInfo.B.B;
				switch (colorInfo.A.Value)
				{
				case (ImageGear.Core.ImGearColorSpaceIDs)3:
					// Space 3 is handled as follows when NN.G or NN.H accepts the palette. 1-bit
					// data gets 0 unless options.AB is 1, and wider data gets 1. invert is set
					// when an NN.G palette is paired with 0 or an NN.H palette with 1. Other
					// palettes get 3.
					if (global::A.NN.G(palette) || global::A.NN.H(palette))
					{
						if (colorInfo.C[0] == 1 && options.AB != (ImageGear.Formats.TIF.ImGearPhotoInterpretations)1)
						{
							result = (ImageGear.Formats.TIF.ImGearPhotoInterpretations)0;
						}
						else
						{
							result = (ImageGear.Formats.TIF.ImGearPhotoInterpretations)1;
						}
						if ((global::A.NN.G(palette) && result == (ImageGear.Formats.TIF.ImGearPhotoInterpretations)0) || (global::A.NN.H(palette) && result == (ImageGear.Formats.TIF.ImGearPhotoInterpretations)1))
						{
							invert = true;
						}
					}
					else
					{
						result = (ImageGear.Formats.TIF.ImGearPhotoInterpretations)3;
					}
					break;
				case (ImageGear.Core.ImGearColorSpaceIDs)2:
				case (ImageGear.Core.ImGearColorSpaceIDs)514:
				case (ImageGear.Core.ImGearColorSpaceIDs)1026:
				case (ImageGear.Core.ImGearColorSpaceIDs)1538:
					result = (ImageGear.Formats.TIF.ImGearPhotoInterpretations)1;
					break;
				case (ImageGear.Core.ImGearColorSpaceIDs)1:
				case (ImageGear.Core.ImGearColorSpaceIDs)513:
				case (ImageGear.Core.ImGearColorSpaceIDs)1025:
				case (ImageGear.Core.ImGearColorSpaceIDs)1537:
					// Spaces 1, 513, 1025 and 1537 get 6 only when the code is 7 and the format-46
					// filter parameter named by QYB.B(239) is not 1, and 2 otherwise.
					if (compression == (ImageGear.Formats.ImGearCompressions)7 && (int)ImageGear.Formats.ImGearFileFormats.Filters.Get((ImageGear.Formats.ImGearFormats)46).Parameters.GetByName(QYB.B(239)).Value != 1)
					{
						result = (ImageGear.Formats.TIF.ImGearPhotoInterpretations)6;
					}
					else
					{
						result = (ImageGear.Formats.TIF.ImGearPhotoInterpretations)2;
					}
					break;
				case (ImageGear.Core.ImGearColorSpaceIDs)9:
				case (ImageGear.Core.ImGearColorSpaceIDs)1033:
					result = (ImageGear.Formats.TIF.ImGearPhotoInterpretations)5;
					break;
				case (ImageGear.Core.ImGearColorSpaceIDs)6:
				case (ImageGear.Core.ImGearColorSpaceIDs)1030:
					result = (ImageGear.Formats.TIF.ImGearPhotoInterpretations)8;
					break;
				}
				return result;
			}

			/// <summary>
			/// Returns CQB.A only when there is more than one channel, the compression is not JPEG
			/// and options.IB is set; otherwise it returns CQB.B. JPEG_2 is not excluded.
			/// </summary>
			public static XQB.CQB BQ(int channelCount, ImageGear.Formats.TIF.ImGearTIFFCompression compression, XQB.QQB options)
			{
				XQB.CQB result = XQB.CQB.B;
				if (channelCount > 1 && compression != ImageGear.Formats.TIF.ImGearTIFFCompression.JPEG && options.IB)
				{
					result = XQB.CQB.A;
				}
				return result;
			}
		}
	}
}
