/*
 * Picks, for a page about to be saved, the pixel format from a codec's supported list that loses
 * the least, then builds the state used to read the page's rows in that format. The PrepareForSave
 * methods may filter the list, then call ResolveConversion. ResolveConversion first looks for a
 * direct or bit-promoting match, then for one after expanding an indexed source to RGB, and
 * finally ranks every candidate by GetConversionMode's outcome, color loss type and bit deltas.
 * The chosen ConversionResult is completed with features, depths, a pass-through flag, a color
 * transform, buffers and RowFetcher/RangeFetcher delegates pointing at the Fetch methods.
 * Converting fetchers return a shared ConvertedBuffer that the next call overwrites.
 */
using System;
using System.Collections;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Processing;
using ColorConversion;
using App.Metadata;

namespace Codecs
{
	internal class RasterConversion
	{
		/// <summary>
		/// Candidate comparisons are logged only when this is set and the caller also passes trace
		/// as true.
		/// </summary>
		internal static bool DebugLogging;
		/// <summary>
		/// Alpha and extra each add at most one, so a space with several extra channels still
		/// counts as its color channels plus one.
		/// </summary>
		public static int CountChannels(ImGearColorSpace colorSpace)
		{
			int channelCount = colorSpace.ColorChannelCount;

			if(colorSpace.ContainsAlpha)
				channelCount++;

			if(colorSpace.ContainsExtra)
				channelCount++;
			
			return channelCount;
		}

		/// <summary>
		/// Declaration order is a ranking: ResolveConversion scores a candidate as (int)mode and
		/// CurrentIsBetter prefers the smaller score, so DIRECT_MATCH is best and
		/// COLOR_ALPHA_BITS_DISCARDED worst. The NO_QUALITY_LOSS check accepts only the first two
		/// members, and LogCandidate casts scores back to this enum, so reordering members changes
		/// both ranking and logs.
		/// </summary>
		public enum IGRasterConversionModes { DIRECT_MATCH, 
			                                  BITS_PROMOTED, 
											  EXTRA_BITS_DISCARDED,
											  EXTRA_CHANNELS_REMOVED,
											  ALPHA_CHANGED, 
											  ALPHA_BLENDED, 
											  COLORS_CONVERTED,
											  COLOR_ALPHA_BITS_DISCARDED };

		/// <summary>
		/// GetConversionMode uses this count as the index where extra channel depths begin.
		/// </summary>
		public static int CountColorAndAlphaChannels(ImGearColorSpace colorSpace)
		{
			int channelCount = colorSpace.ColorChannelCount;

			if(colorSpace.ContainsAlpha)
				channelCount++;

			return channelCount;
		}

		/// <summary>
		/// channelDepths must hold at least the color plus alpha count; extra depths after them are
		/// not summed.
		/// </summary>
		private static int GetColorAlphaChannelSize(ImGearColorSpace colorSpace, int[] channelDepths)
		{
			int size = 0;
			int count = colorSpace.ColorChannelCount;
			if(colorSpace.ContainsAlpha)
				count++;

			for(int i=0; i<count; i++)
				size += channelDepths[i];

			return size;
		}

		private static int GetModSize(int[] depths)
		{
			int sum = 0;
			for(int i=0; i<depths.Length; i++)
				sum += depths[i];

			return sum;
		}

		/// <summary>
		/// Reports what fitting the source depths into a candidate does, the depths to use (null
		/// when nothing changes) and a bit count whose meaning depends on the mode: bits gained for
		/// BITS_PROMOTED, bits dropped otherwise. Color and alpha channels are compared one to one;
		/// extra channels are kept while the running total stays within destinationDepth and
		/// dropped beyond it. colorSpace decides how many leading entries are color and alpha.
		/// </summary>
		private static IGRasterConversionModes GetConversionMode(ImGearColorSpace colorSpace,     int[] sourceChannelDepths, 
																												int[] destinationChannelDepths,
																												int destinationDepth,
																										out	int[] newChannelDepths,
																										out	int lostBits)
		{
			newChannelDepths = null;
			lostBits = 0;

			// Without per-channel targets only the total destinationDepth limits the result.
			if(destinationChannelDepths == null)
			{

				int srcTotalDepth = GetModSize(sourceChannelDepths);

				// Example: {8,8,8} against 32 sums to 24, which fits, so nothing changes.
				if(srcTotalDepth <= destinationDepth)
					return IGRasterConversionModes.DIRECT_MATCH;
				
				int srcModSize = GetColorAlphaChannelSize(colorSpace, sourceChannelDepths);
				int colorAlphaChannelCount = CountColorAndAlphaChannels(colorSpace);
				// Color and alpha fit, so extras are kept in order until one overflows. Example:
				// RGB plus two extras {8,8,8,8,8} into 32: 24 fits, the first extra reaches 32 and
				// stays, the second would make 40 and breaks, giving {8,8,8,8} and lostBits 8.
				if(srcModSize <= destinationDepth)
				{
					for(; colorAlphaChannelCount < sourceChannelDepths.Length; ++colorAlphaChannelCount)
					{
						srcModSize += sourceChannelDepths[colorAlphaChannelCount];
						if(srcModSize > destinationDepth)
							break;
					}
					// The break happens before the increment, so colorAlphaChannelCount now counts
					// exactly the kept channels.
					newChannelDepths = new int[colorAlphaChannelCount];
					Array.Copy(sourceChannelDepths, 0, newChannelDepths, 0, colorAlphaChannelCount);
					for(; colorAlphaChannelCount<sourceChannelDepths.Length; ++colorAlphaChannelCount)
						lostBits += sourceChannelDepths[colorAlphaChannelCount];
					return IGRasterConversionModes.EXTRA_BITS_DISCARDED;
				}
	
				// Even color and alpha do not fit, so the budget is split evenly over them and
				// every extra is dropped. Example: RGB {16,16,16} into 24 gives {8,8,8} and
				// lostBits 24. Integer division leaves any remainder unused, and extra depths
				// dropped here are not added to lostBits.
				int newChannelDepth = destinationDepth / colorAlphaChannelCount;
				newChannelDepths = new int[colorAlphaChannelCount];
				for(int i=0; i<colorAlphaChannelCount; i++)
				{
					newChannelDepths[i] = newChannelDepth;

					int cDelta = sourceChannelDepths[i] - newChannelDepth;
					if(cDelta > 0)
						lostBits += cDelta;
				}
				return IGRasterConversionModes.COLOR_ALPHA_BITS_DISCARDED;
			}
			
			// totalDepthModification gathers the bits the destination adds per channel;
			// totalDepthIncrease gathers the bits it removes.
			int totalDepthModification = 0;
			int totalDepthIncrease = 0;

			int i1 = 0;
			int colorChannelCount = CountColorAndAlphaChannels(colorSpace);
			for(; i1<colorChannelCount; i1++)
			{
				// Example: {5,6,5} against {8,8,8} gives +3, +2, +3, so totalDepthModification is
				// 8 and totalDepthIncrease stays 0.
				int cDelta = destinationChannelDepths[i1] - sourceChannelDepths[i1];
				if(cDelta >= 0 )
					totalDepthModification += cDelta;
				else
				{
					totalDepthIncrease -= cDelta;
				}
			}

			// i == colorAlphaChannelCount
			int newExtraDepth = 0;
			// Every source extra channel is given the depth of the destination's first extra
			// entry, which must exist whenever the source has extras.
			if(i1 < sourceChannelDepths.Length)
				newExtraDepth = destinationChannelDepths[i1];
			int colorAlphaModSize = GetColorAlphaChannelSize(colorSpace, destinationChannelDepths);
			// Starting from the color/alpha bits removed means any such loss also keeps the result
			// from being BITS_PROMOTED.
			int extraDiscarded = totalDepthIncrease;
			// Each source extra is kept while the destination color/alpha depths plus the kept
			// extras stay within destinationDepth.
			while(i1 < sourceChannelDepths.Length)
			{
				colorAlphaModSize += newExtraDepth;
				if(colorAlphaModSize > destinationDepth)
					break;
				int cDelta = newExtraDepth - sourceChannelDepths[i1];
				if(cDelta >= 0 )
					totalDepthModification += cDelta;
				else
				{
					extraDiscarded -= cDelta;
				}
				i1++;
			}

			// Extras that did not fit are dropped whole.
			for(; i1<sourceChannelDepths.Length; i1++)
				extraDiscarded += sourceChannelDepths[i1];

			// Returns with newChannelDepths null and lostBits 0; the callers then keep the source
			// depths.
			if(extraDiscarded == 0 && totalDepthModification == 0)
				return IGRasterConversionModes.DIRECT_MATCH;


			// i1 is the number of channels kept; destination entries are copied first and any
			// further kept extras get newExtraDepth.
			newChannelDepths = new int[i1];
			Array.Copy(destinationChannelDepths, 0, newChannelDepths, 0, destinationChannelDepths.Length);
			for(int i=destinationChannelDepths.Length; i<i1; i++)
				newChannelDepths[i] = newExtraDepth;

			// Nothing lost, so lostBits reports bits gained: 8 in the {5,6,5} to {8,8,8} example.
			if(extraDiscarded == 0)
			{
				lostBits = totalDepthModification;
				return IGRasterConversionModes.BITS_PROMOTED;
			}
			if(totalDepthIncrease == 0)
			{
				lostBits = extraDiscarded;
				return IGRasterConversionModes.EXTRA_BITS_DISCARDED;
			}
			// Color or alpha bits were lost; lostBits counts only those, not extras also dropped.
			lostBits = totalDepthIncrease;
			return IGRasterConversionModes.COLOR_ALPHA_BITS_DISCARDED;
		}

		/// <summary>
		/// Returns a copy of the candidate's depths and its total size. When both spaces have
		/// extras and the layout has more, the copy is lengthened so each layout extra has a slot,
		/// each added slot repeating the candidate's last depth, and the size is re-summed.
		/// Example: layout with three extras, candidate {8,8,8,8} with one: length 4+3-1=6, all 8,
		/// size 48.
		/// </summary>
		public static void AdjustExtraChannels(PixelLayout layout, PixelFormat candidate,
													  out int[] channelDepths, out int size)
		{
			channelDepths = (int[])candidate.ChannelDepths.Clone();
			size   		  = candidate.TotalBitDepth;
			if(layout.ColorSpace.ContainsExtra && candidate.ColorSpace.ContainsExtra)
			{
				int pExtraCount  = layout.ColorSpace.GetExtraChannelCount(layout.ChannelDepths.Length);
				int candidateExtraCount = candidate.ColorSpace.GetExtraChannelCount(candidate.ChannelDepths.Length);
				if(pExtraCount>candidateExtraCount)
				{
					int originalLength = channelDepths.Length;
					channelDepths = (int[])ArrayResizer.Resize(channelDepths, candidate.ChannelDepths.Length + pExtraCount - candidateExtraCount);
					for(int i=originalLength; i<channelDepths.Length; i++)
						channelDepths[i] = channelDepths[originalLength-1];
					size = 0;
					for(int i=0; i<channelDepths.Length; i++)
						size += channelDepths[i];
				}
			}
			return;
		}

		/// <summary>
		/// With no palette the gray-palette preferences below never apply.
		/// </summary>
		public static bool FindBestCandidate(PixelLayout layout, ConversionResult result, ArrayList list)
		{
			return FindBestCandidateWithPalette(layout, result, list, null);
		}

		/// <summary>
		/// Looks for a candidate needing only a direct copy or bit promotion; every other outcome
		/// is ignored. Grayscale layouts up to 8 bits may also match indexed formats, and indexed
		/// layouts with a linear gray palette may match grayscale formats. On success result gets
		/// the format data, features, depths (null when unchanged) and, for such swaps, the
		/// candidate's color space value; on failure result is not written.
		/// </summary>
		public static bool FindBestCandidateWithPalette(PixelLayout layout, ConversionResult result, ArrayList list, ImGearRGBQuad[] palette)
		{
			// False whenever the palette is null or the layout is not indexed.
			bool isPaletteGray = layout.ColorSpace.Color == ImGearColorSpaceIDs.Indexed && palette != null && PaletteHelper.IsLinearGrayRamp(palette);
			bool found = false;

			// bestPixelFormatSize holds the best candidate's lostBits and bestPixelFormatInGood
			// its new depths; the two flags record whether that best is a grayscale-to-indexed or
			// indexed-to-grayscale swap.
			int			 bestPixelFormatIndex = -1;
            int[]        bestPixelFormatInGood = null;
			int          bestPixelFormatSize  = -1;
			
			bool isMatchGrayToIndexed = false;				
			bool isMatchIndexedToGray = false;
            // found ends the loop; a continue inside the switch moves on to the next candidate.
            for (int i = 0; i < list.Count && !found; i++)
            {
				PixelFormat anotherPixelFormat = (PixelFormat)list[i];

                if (anotherPixelFormat.ColorSpace.Value == layout.ColorSpace.Value)
                {
					int[] compareChannelDepths = (int[])anotherPixelFormat.ChannelDepths.Clone();
					int     compareSize          = anotherPixelFormat.TotalBitDepth;
					// Lets a candidate with fewer extra slots still be scored against all of the
					// layout's extras.
					if(layout.ColorSpace.ContainsExtra && anotherPixelFormat.ColorSpace.ContainsExtra)
					{
						AdjustExtraChannels(layout, anotherPixelFormat, out compareChannelDepths, out compareSize);
					}

					// Get the conversion mode and the dimensions of the pixel format we could use
                    int[] newChannelDepths;
                    int   lostBits;
                    IGRasterConversionModes mode = GetConversionMode(anotherPixelFormat.ColorSpace, layout.ChannelDepths, compareChannelDepths, compareSize, out newChannelDepths, out lostBits);
					switch(mode)
					{
					case IGRasterConversionModes.DIRECT_MATCH:
						// An indexed direct match under a gray palette does not displace an
						// earlier indexed-to-grayscale match.
						if(anotherPixelFormat.ColorSpace.Color == ImGearColorSpaceIDs.Indexed && isPaletteGray && 0 == lostBits)
						{
							if(isMatchIndexedToGray)
								continue;
						}
						// A same-space direct match replaces any earlier best, promoted ones
						// included.
						isMatchGrayToIndexed = false;
						isMatchIndexedToGray = false;

						bestPixelFormatSize = lostBits;
                        bestPixelFormatIndex = i;
                        bestPixelFormatInGood = null;

						// The search goes on so a later grayscale format can take over through the
						// swap branch below.
						if(anotherPixelFormat.ColorSpace.Color == ImGearColorSpaceIDs.Indexed && isPaletteGray)
						{

							continue;
						}

						// Any other same-space direct match ends the search.
						found =  true;
						
						break;
					
                    case RasterConversion.IGRasterConversionModes.BITS_PROMOTED:
						// Keeps the current best unless this one gains fewer bits, or gains as
						// many while the current best is a grayscale-to-indexed swap. Example: an
						// existing best gaining 16 bits loses to one gaining 8.
						if (bestPixelFormatIndex != -1 && lostBits >= bestPixelFormatSize && (lostBits != bestPixelFormatSize || !isMatchGrayToIndexed))
                            break;

						bestPixelFormatSize = lostBits;
						bestPixelFormatIndex = i;
						bestPixelFormatInGood = newChannelDepths;

						isMatchGrayToIndexed = false;
						isMatchIndexedToGray = false;
                        break;
				
                    default:
                        break;
                }

				}
				else if(anotherPixelFormat.ColorSpace.Value	== ImGearColorSpaceIDs.Indexed && layout.ColorSpace.Value == ImGearColorSpaceIDs.Grayscale && 
					    layout.ChannelDepths[0] <= 8 || anotherPixelFormat.ColorSpace.Value == ImGearColorSpaceIDs.Grayscale && 
					    layout.ColorSpace.Value == ImGearColorSpaceIDs.Indexed &&  isPaletteGray != false)
				{
					// Get the conversion mode and the dimensions of the pixel format we could use
					int[] newChannelDepths;
                    int   lostBits;
					// Depths are scored against the layout's own color space with no extra channel
					// adjustment.
					IGRasterConversionModes mode = GetConversionMode(layout.ColorSpace, layout.ChannelDepths, anotherPixelFormat.ChannelDepths, anotherPixelFormat.TotalBitDepth, out newChannelDepths, out lostBits);
					switch(mode)
					{
						case IGRasterConversionModes.DIRECT_MATCH:
							// A swap direct match replaces any earlier best but does not set
							// found, so later candidates are still examined.
							bestPixelFormatSize = 0;
							bestPixelFormatIndex = i;
							bestPixelFormatInGood = null;

							isMatchGrayToIndexed = anotherPixelFormat.ColorSpace.Value  == ImGearColorSpaceIDs.Indexed;
							isMatchIndexedToGray = anotherPixelFormat.ColorSpace.Value  == ImGearColorSpaceIDs.Grayscale;
							break;
					
						case IGRasterConversionModes.BITS_PROMOTED:
						{
							// Only strictly fewer bits gained replaces the best; ties keep the
							// earlier candidate.
							if(bestPixelFormatIndex == -1 || lostBits < bestPixelFormatSize)
							{
								bestPixelFormatSize = lostBits;
								bestPixelFormatIndex = i;
								bestPixelFormatInGood = newChannelDepths;

								isMatchGrayToIndexed = anotherPixelFormat.ColorSpace.Value  == ImGearColorSpaceIDs.Indexed;
								isMatchIndexedToGray = anotherPixelFormat.ColorSpace.Value  == ImGearColorSpaceIDs.Grayscale;
							}
							break;
						}
						default:
							break;
					}
				}
            }

			if(bestPixelFormatIndex >= 0)
            {
				result.FormatData = ((PixelFormat) list[bestPixelFormatIndex]).FormatData;
                result.Features = ((PixelFormat) list[bestPixelFormatIndex]).Features;
				result.ChannelDepths = bestPixelFormatInGood;
				// Only swaps change the color space; same-space matches leave result.ColorSpace as
				// it was.
				if(isMatchGrayToIndexed || isMatchIndexedToGray)
					result.ColorSpace.Value = ((PixelFormat) list[bestPixelFormatIndex]).ColorSpace.Value;
                return true;
            }
            else
                return false;
        }

		/// <summary>
		/// True when dstColorSpace has alpha, srcColorSpace has none and both values agree in their
		/// low byte.
		/// </summary>
		private static bool IsColorSpaceBlendedAlpha(ImGearColorSpace srcColorSpace, ImGearColorSpace dstColorSpace)
		{
			return dstColorSpace.ContainsAlpha && !srcColorSpace.ContainsAlpha &&
				((ushort)dstColorSpace.Value & 0x00FF) == ((ushort)srcColorSpace.Value & 0x00FF);
		}

		/// <summary>
		/// Same low-byte test, with alpha present in both.
		/// </summary>
		private static bool IsColorSpaceChangedAlpha(ImGearColorSpace srcColorSpace, ImGearColorSpace dstColorSpace)
		{
			return dstColorSpace.ContainsAlpha && srcColorSpace.ContainsAlpha &&
				   ((ushort)dstColorSpace.Value & 0x00FF) == ((ushort)srcColorSpace.Value & 0x00FF);
		}

		

		/// <summary>
		/// Classifies what a color change loses: equal masked IDs give NONE, a zero ID gives
		/// UNKNOWN, and otherwise each ID is mapped to a group and the pair looked up in lossTypes.
		/// CurrentIsBetter prefers the smaller enum value.
		/// </summary>
		private static ImGearColorLossType GetColorLossType(ImGearDIB srcDIB, PixelFormat dstPF)
		{
			// Indexed by masked color ID; IDs past the last entry fall back to the UNKNOWN group
			// below.
			ImGearColorSpaceConvGroup[] convGroups =
			{
				ImGearColorSpaceConvGroup.UNKNOWN, // 0x0000
				ImGearColorSpaceConvGroup.RGB,     // 0x0001
				default(ImGearColorSpaceConvGroup), // 0x0002
				ImGearColorSpaceConvGroup.INDEXEDC,// 0x0003
				ImGearColorSpaceConvGroup.TRUECOLOR,// 0x0004
				ImGearColorSpaceConvGroup.TRUECOLOR,// 0x0005
				ImGearColorSpaceConvGroup.TRUECOLOR,// 0x0006
				ImGearColorSpaceConvGroup.TRUECOLOR,// 0x0007
				ImGearColorSpaceConvGroup.TRUECOLOR,// 0x0008
				ImGearColorSpaceConvGroup.TRUECOLOR,// 0x0009
				ImGearColorSpaceConvGroup.TRUECOLOR,// 0x000A
				ImGearColorSpaceConvGroup.TRUECOLOR // 0x000B
			};

			// Row is the source group and column the destination group, each group's enum value
			// used directly as the index.
			ImGearColorLossType[,] lossTypes = 
			{
				{    ImGearColorLossType.NONE,
					 ImGearColorLossType.NONE, 
					 ImGearColorLossType.UNKNOWN,
					 ImGearColorLossType.NONE,  
					 ImGearColorLossType.TO_TRUECOLOR, 
					 ImGearColorLossType.UNKNOWN},
				{    ImGearColorLossType.TO_GRAY,
					 ImGearColorLossType.NONE, 
					 ImGearColorLossType.UNKNOWN,
					 ImGearColorLossType.NONE,  
					 ImGearColorLossType.TO_TRUECOLOR, 
					 ImGearColorLossType.UNKNOWN},
				{    ImGearColorLossType.NONE,
					 ImGearColorLossType.NONE, 
					 ImGearColorLossType.UNKNOWN,
					 ImGearColorLossType.NONE,  
					 ImGearColorLossType.TO_TRUECOLOR, 
					 ImGearColorLossType.UNKNOWN},
				{    ImGearColorLossType.TO_GRAY,
					 ImGearColorLossType.TO_INDEXED, 
					 ImGearColorLossType.UNKNOWN,
					 ImGearColorLossType.NONE,  
					 ImGearColorLossType.TO_TRUECOLOR, 
					 ImGearColorLossType.UNKNOWN},
				{    ImGearColorLossType.TO_GRAY,
					 ImGearColorLossType.TO_INDEXED, 
					 ImGearColorLossType.UNKNOWN,
					 ImGearColorLossType.TO_TRUECOLOR,  
					 ImGearColorLossType.TO_TRUECOLOR, 
					 ImGearColorLossType.UNKNOWN },
				{	 ImGearColorLossType.UNKNOWN,
					 ImGearColorLossType.UNKNOWN, 
					 ImGearColorLossType.UNKNOWN,
					 ImGearColorLossType.UNKNOWN, 
					 ImGearColorLossType.UNKNOWN, 
					 ImGearColorLossType.UNKNOWN }
			};

			PixelLayout tmpLayout = new PixelLayout(srcDIB);
			ImGearColorSpaceIDs srcCS = tmpLayout.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask;

			ImGearColorSpaceIDs dstCS = dstPF.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask;

			if(srcCS==dstCS)
				return ImGearColorLossType.NONE;

			if(srcCS==0||dstCS==0)
				return ImGearColorLossType.UNKNOWN;


			ImGearColorSpaceConvGroup srcGR;
			// Out-of-range IDs map to UNKNOWN instead of indexing past the table.
			if(0 <= (int)srcCS && convGroups.Length - 1 >= (int)srcCS)
				srcGR = convGroups[(int)srcCS];
			else
				srcGR = ImGearColorSpaceConvGroup.UNKNOWN;
			ImGearColorSpaceConvGroup dstGR;
			if(0 <= (int)dstCS && convGroups.Length - 1 >= (int)dstCS)
				dstGR = convGroups[(int)dstCS];
			else
				dstGR = ImGearColorSpaceConvGroup.UNKNOWN;

			return lossTypes[(int)srcGR, (int)dstGR];
		}

		private static bool IsExtraDiscarded(ImGearDIB srcDIB, PixelFormat dstPF)
		{
			return srcDIB.ColorSpace.ContainsExtra && !dstPF.ColorSpace.ContainsExtra;
		}

		/// <summary>
		/// Compares in order: no best yet, lower color loss type, lower mode score, the delta
		/// tie-break, then keeping extra channels. When everything ties it returns false, so the
		/// earlier candidate in the list wins.
		/// </summary>
		private static bool CurrentIsBetter(int deltaSize, ImGearColorLossType colorLossType, int curDelta, 
											bool extraDiscarded, int dstAlphaDepth, BestCandidate bestMatchInfo)
		{
			if(bestMatchInfo.PIIndex==-1)
				return true;
			if(colorLossType>bestMatchInfo.ColorLossType)
				return false;
			if(colorLossType<bestMatchInfo.ColorLossType)
				return true;
			if(deltaSize<bestMatchInfo.DeltaSize)
				return true;
			if(deltaSize>bestMatchInfo.DeltaSize)
				return false;
			if(deltaSize==bestMatchInfo.DeltaSize)
			{
				// Adding the lost alpha depth penalizes dropping source alpha. Example: deltas 8
				// and 8 with alpha depths 0 and 8 give sums 8 and 16, so the first wins.
				if(curDelta>=0 && bestMatchInfo.Delta>=0)
				{
					int sumCurDelta = curDelta + dstAlphaDepth;
					int sumBestMatchDelta = bestMatchInfo.Delta + bestMatchInfo.DestinationAlphaDepth;

					if(sumCurDelta<sumBestMatchDelta)
						return true;
					if(sumCurDelta>sumBestMatchDelta)
						return false;
				}
				else if(curDelta<=0 && bestMatchInfo.Delta<=0)
				{
					// Both deltas are non-positive here, and the one closer to zero wins.
					if(curDelta>bestMatchInfo.Delta)
						return true;
					if(curDelta<bestMatchInfo.Delta)
						return false;
				}
				else if(curDelta*bestMatchInfo.Delta<0)
				{
					// Signs differ, and the negative delta wins.
					return curDelta<0;
				}
			}
			// A candidate keeping extra channels beats one that drops them.
			if(extraDiscarded==false&&bestMatchInfo.ExtraDiscarded == true)
				return true;
			return false;
		}

		/// <summary>
		/// Chooses srcDIB's destination format from dstPFs. With conversionMode 0, a direct or
		/// promoted match, or one found after expanding an indexed source to RGB, is returned at
		/// once. Otherwise every candidate is scored and the best kept; DIRECT_MATCH then requires
		/// score 0 and NO_QUALITY_LOSS score 0 or 1, else null is returned. null is also returned
		/// when no candidate is recorded. A null ChannelDepths in the result means the source
		/// depths are kept.
		/// </summary>
		public static ConversionResult ResolveConversion(ImGearDIB srcDIB, ArrayList dstPFs, ImGearRasterConversionModes conversionMode, bool trace)
		{
			// Build a temporary pixel layout based on the source DIB
			PixelLayout tmpPF = new PixelLayout(srcDIB);

			// Try to find an exact match.
			ConversionResult bestMatchInfo = new ConversionResult();
            // The search runs for any conversionMode, but its result is returned here only when
            // conversionMode is 0.
            if(FindBestCandidateWithPalette(tmpPF, bestMatchInfo, dstPFs, srcDIB.Palette) && conversionMode==0)
			{
				if (DebugLogging && trace) {CallbackStubs.Report("Direct match");}
				return bestMatchInfo;
			}

			// If the source color space is indexed, try to convert the palette to RGB.
			if((tmpPF.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask) == ImGearColorSpaceIDs.Indexed) 
			{
				// Keeps the source value's bits above the low byte and puts RGB in the low byte.
				ImGearColorSpace tmpCS = new ImGearColorSpace(ImGearColorSpaceIDs.RGB | (tmpPF.ColorSpace.Value & (ImGearColorSpaceIDs)(~0xff)));
				// Null means no RGB depths could be built, and this step is skipped.
				int[] tmpChannelDepths = ColorConversionFactory.BuildSuitableChannels3(tmpPF.ColorSpace, tmpPF.ChannelDepths, tmpCS);
				if(tmpChannelDepths!=null)
				{
					PixelLayout tmpPF2 = new PixelLayout(tmpCS, tmpChannelDepths);
					if(FindBestCandidate(tmpPF2, bestMatchInfo, dstPFs) && conversionMode==0)
					{
						bestMatchInfo.ColorSpace = tmpCS;
						if (DebugLogging && trace) {CallbackStubs.Report("Indexed to RGB");}
						return bestMatchInfo;
					}
				}
			}
			
            BestCandidate tmpPFItem =  new BestCandidate();
			for(int i = 0; i < dstPFs.Count; i++)
			{
				PixelFormat dstPF = (PixelFormat)dstPFs[i];
			
				int[] curModChannelDepths;
				// For another color space the source depths are first mapped into it; candidates
				// the mapping returns null for are skipped.
				if(dstPF.ColorSpace.Value != tmpPF.ColorSpace.Value)
				{
					curModChannelDepths = ColorConversionFactory.BuildSuitableChannels3(tmpPF.ColorSpace, tmpPF.ChannelDepths, dstPF.ColorSpace);
					if(curModChannelDepths == null)
						continue;
					// An indexed destination keeps the source's first channel depth.
					if((dstPF.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask) == ImGearColorSpaceIDs.Indexed)
						curModChannelDepths[0] = tmpPF.ChannelDepths[0];
				}
				else
					curModChannelDepths = tmpPF.ChannelDepths;

				// Candidates with extra channels are skipped when the source has none.
				if(dstPF.ColorSpace.ContainsExtra == false || tmpPF.ColorSpace.ContainsExtra == true)
				{
					int[] compareChannelDepths = (int[])dstPF.ChannelDepths.Clone();
					int	  compareSize		   = dstPF.TotalBitDepth;
					if(tmpPF.ColorSpace.ContainsExtra && dstPF.ColorSpace.ContainsExtra)
						AdjustExtraChannels(tmpPF, dstPF, out compareChannelDepths,  out compareSize);

					// Get the conversion mode and the dimensions of the pixel format we could use
					int[] newChannelDepths;
					int   lostBits;
					IGRasterConversionModes mode = GetConversionMode(dstPF.ColorSpace, curModChannelDepths, compareChannelDepths, compareSize, out newChannelDepths, out lostBits);

					// A color-space change relabels every outcome except
					// COLOR_ALPHA_BITS_DISCARDED. The helpers get the candidate's space first, so
					// ALPHA_CHANGED means both have alpha with matching low bytes, ALPHA_BLENDED
					// means the source has alpha and the candidate lacks it with matching low
					// bytes, and EXTRA_CHANNELS_REMOVED means the values agree once bit 0x0400 is
					// cleared from both.
					if(mode != IGRasterConversionModes.COLOR_ALPHA_BITS_DISCARDED && (dstPF.ColorSpace.Value != tmpPF.ColorSpace.Value))
					{
						if(IsColorSpaceChangedAlpha(dstPF.ColorSpace, tmpPF.ColorSpace))
							mode = IGRasterConversionModes.ALPHA_CHANGED;
						else if(IsColorSpaceBlendedAlpha(dstPF.ColorSpace, tmpPF.ColorSpace))
							mode = IGRasterConversionModes.ALPHA_BLENDED;
						else if(((int)dstPF.ColorSpace.Value & ~0x0400) == ((int)tmpPF.ColorSpace.Value & ~0x0400))
							mode = IGRasterConversionModes.EXTRA_CHANNELS_REMOVED;
						else
							mode = IGRasterConversionModes.COLORS_CONVERTED;
					}

					
					int curDelta;
					switch(mode)
					{
					case IGRasterConversionModes.COLORS_CONVERTED:
						// Example: RGB to a one-channel candidate gives 3 - 1 = 2, the reverse -2,
						// which outranks any positive delta at the same score.
						curDelta = tmpPF.ColorSpace.ColorChannelCount - dstPF.ColorSpace.ColorChannelCount;
						break;
					case IGRasterConversionModes.BITS_PROMOTED:
					case IGRasterConversionModes.EXTRA_BITS_DISCARDED:
					case IGRasterConversionModes.COLOR_ALPHA_BITS_DISCARDED:
						curDelta = lostBits;
						break;
					default:
						curDelta = 0;
						break;
					}

					int deltaSize = (int)mode;

					ImGearColorLossType colorLossType = GetColorLossType(srcDIB, dstPF);

					bool extraDiscarded = IsExtraDiscarded(srcDIB, dstPF);
					
					ImGearColorSpace srcColorSpace = srcDIB.ColorSpace;
					// The source's alpha depth counts against candidates that drop alpha;
					// otherwise it is 0.
					int dstAlphaDepth = srcColorSpace.ContainsAlpha && dstPF.ColorSpace.ContainsAlpha==false?
										srcDIB.ChannelDepths[srcDIB.ColorSpace.AlphaIndex]:0;

					if (DebugLogging)
					{
						if(trace && tmpPFItem.PIIndex >=0)
						{
							LogCandidate("Old    ", (PixelFormat)dstPFs[tmpPFItem.PIIndex], tmpPFItem.DeltaSize, tmpPFItem.ColorLossType,
								tmpPFItem.Delta, tmpPFItem.ExtraDiscarded);
							LogCandidate("Current", dstPF, deltaSize, colorLossType, curDelta, extraDiscarded);
						}
					}

					if(CurrentIsBetter(deltaSize, colorLossType, curDelta, extraDiscarded, dstAlphaDepth, tmpPFItem))
					{
						if (DebugLogging && trace && tmpPFItem.PIIndex >=0) {CallbackStubs.Report("Current wins");}
						tmpPFItem.PIIndex = i;
						tmpPFItem.DeltaSize = deltaSize;
						tmpPFItem.Delta = curDelta;
						tmpPFItem.ColorLossType = colorLossType;
						tmpPFItem.ExtraDiscarded = extraDiscarded;
						tmpPFItem.DestinationAlphaDepth = dstAlphaDepth;
						// Stores GetConversionMode's depths, else null when the source array
						// itself was used (a reference comparison), else the mapped depths.
						if (newChannelDepths!=null)
							tmpPFItem.TmpChannelDepths = newChannelDepths;
						else if(curModChannelDepths==tmpPF.ChannelDepths)
							tmpPFItem.TmpChannelDepths = null;
						else
							tmpPFItem.TmpChannelDepths = curModChannelDepths;
					}
					else
						if (DebugLogging && trace && tmpPFItem.PIIndex >=0) {CallbackStubs.Report("Old wins");}
				}
			}
			
			if (conversionMode != 0)
			{
				if (conversionMode == ImGearRasterConversionModes.DIRECT_MATCH)
				{
					if (tmpPFItem.DeltaSize != 0)
						return null;
				}
				else if (conversionMode == ImGearRasterConversionModes.NO_QUALITY_LOSS)
				{
					// Scores 0 and 1 are DIRECT_MATCH and BITS_PROMOTED.
					if (tmpPFItem.DeltaSize != 0 && tmpPFItem.DeltaSize != 1)
						return null;
				}
			}
			// -1 means no candidate was recorded.
			if(tmpPFItem.PIIndex==-1)
				return null;

			PixelFormat dstPF2 = (PixelFormat)dstPFs[tmpPFItem.PIIndex];

			if(dstPF2.ColorSpace.Value != tmpPF.ColorSpace.Value)
				bestMatchInfo.ColorSpace = dstPF2.ColorSpace;
			
			bestMatchInfo.ChannelDepths=tmpPFItem.TmpChannelDepths;

			bestMatchInfo.FormatData = ((PixelFormat)dstPFs[tmpPFItem.PIIndex]).FormatData;
			bestMatchInfo.Features   = ((PixelFormat)dstPFs[tmpPFItem.PIIndex]).Features;

			if(DebugLogging && tmpPFItem.PIIndex >=0)
			{
				if(trace)
					LogCandidate("Result", (PixelFormat)dstPFs[tmpPFItem.PIIndex], tmpPFItem.DeltaSize, tmpPFItem.ColorLossType,
						 tmpPFItem.Delta, tmpPFItem.ExtraDiscarded);
			}

			return bestMatchInfo;
		}
		
		/// <summary>
		/// Writes the format's color space and depths through Notify, then ends the line through
		/// Report with the score, its enum name, loss type, delta and extra flag.
		/// </summary>
		internal static void LogCandidate(string pfName, PixelFormat pf, int deltaSize, ImGearColorLossType colorLossType,
										int delta, bool extraDiscarded)
		{
			
			CallbackStubs.Notify($"{pfName} = {pf.ColorSpace.Value} ");
			for(int i=0; i<pf.ChannelDepths.Length; i++)
				CallbackStubs.Notify($"{pf.ChannelDepths[i]} ");
			CallbackStubs.Report($"factor = {deltaSize} ({(IGRasterConversionModes)deltaSize}), " + 
				$"colorLossType={colorLossType}, " + 
				$"curDelta={delta}, " + 
				$"extraDiscarded={extraDiscarded} ");
		}

		#region GetRaster

		/// <summary>
		/// Returns the DIB's own row unchanged; result is not used.
		/// </summary>
		public static ImGearArrayRef FetchRaster(ImGearDIB dib, int row, ConversionResult result)
		{
			ImGearArrayRef raster = dib.GetRaster(row);
			return raster;
		}

		/// <summary>
		/// srcSltop 0 with srcSrtop equal to the width means the whole row, returned as is;
		/// otherwise the row is shifted to start at srcSltop.
		/// </summary>
		public static ImGearArrayRef FetchRasterWindow(ImGearDIB dib, int row, int srcSltop, int srcSrtop, ConversionResult result)
		{
			ImGearArrayRef raster = dib.GetRaster(row);
	
			//Move the record to the start of the area the user requests
			if(srcSltop!=0 || srcSrtop!=dib.Width)
			{
				// Run-length rows are not shifted here; PlainHelperBuffers gives those DIBs
				// FetchConvertedWindow instead.
				if(dib is RunLengthDib) ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE);
				// One element per channel per skipped pixel: with four channels, srcSltop 10
				// advances the offset by 40.
				raster.Offset = raster.Offset + srcSltop*dib.ChannelDepths.Length;
			}

			return raster;
		}

		#endregion

		#region GetFilteredRaster

		/// <summary>
		/// Copies the requested window of a run-length row into ConvertedBuffer, which
		/// PlainHelperBuffers sizes to the tile width; ArrayDIB rows are rejected with
		/// INTERNAL_FAILURE. The same buffer object is returned each call.
		/// </summary>
		public static ImGearArrayRef FetchConvertedWindow(ImGearDIB dib, int row, int srcSltop, int srcSrtop, ConversionResult result)
		{
			if(dib is ArrayDIB) ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE);

			PixelStorage.CopyRange((int[])dib.GetRaster(row).Content, srcSltop, srcSrtop, (int[])result.ConvertedBuffer.Content);

			return result.ConvertedBuffer;
		}

		#endregion

		#region GetRaster and Filter

		/// <summary>
		/// The DICOM display LUT, when enabled, is applied first into its own buffer, then
		/// dib.Width pixels are converted into ConvertedBuffer.
		/// </summary>
		public static ImGearArrayRef FetchConvertedRaster(ImGearDIB dib, int row, ConversionResult result)
		{
			ImGearArrayRef srcRaster = dib.GetRaster(row);

			if(result.Features.SupportsDICOMDisplaySettings)
			{
				// This buffer comes from the FeatureBuffers that SetupFeatures creates for
				// non-default features.
				ImGearArrayRef dLut = result.FeatureBuffers.LUTTransformBuffer;

				ImGearRasterProcessing.ApplyDICOMDisplayLut(srcRaster, dLut, dib.Width, dib.ChannelCount, result.FeatureData.LUT);
				srcRaster = dLut;
			}

			result.Converter.Transform(srcRaster, result.ConvertedBuffer, dib.Width);
			return result.ConvertedBuffer;
		}

		/// <summary>
		/// Full-width requests go through FetchConvertedRaster; narrower ones take the window by
		/// copying a run-length row into TileBuffer or by shifting the row, then convert srcSrtop
		/// pixels into ConvertedBuffer.
		/// </summary>
		public static ImGearArrayRef FetchConvertedTile(ImGearDIB dib, int row, int srcSltop, int srcSrtop, 
															   ConversionResult result)
		{
			if(srcSltop==0 && srcSrtop==dib.Width)
				return FetchConvertedRaster(dib, row, result);

			ImGearArrayRef srcRaster = dib.GetRaster(row);
			ImGearArrayRef tRaster;
			if(dib is RunLengthDib)
			{
				PixelStorage.CopyRange((int[])srcRaster.Content, srcSltop, srcSrtop, (int[])result.TileBuffer.Content);
				tRaster = result.TileBuffer;
			}
			else
			{
				tRaster = srcRaster;
				// Same per-channel offset as in FetchRasterWindow.
				tRaster.Offset = tRaster.Offset + srcSltop * dib.ChannelDepths.Length;
			}

			result.Converter.Transform(tRaster, result.ConvertedBuffer, srcSrtop);
			return result.ConvertedBuffer;
		}

		public static ConversionResult PrepareForSave(ImGearPage page, ArrayList supportedPixelFormats, ImGearSaveOptions saveOptions, bool completeConstruction)
		{
			return PrepareForSaveWithBlending(page, supportedPixelFormats, saveOptions, completeConstruction, false);
		}

		/// <summary>
		/// StandardizeColorSpace is always set here, so during complete construction an
		/// ICC-friendly page is never passed through.
		/// </summary>
		public static ConversionResult PrepareForSaveWithBlending(ImGearPage page, ArrayList supportedPixelFormats, ImGearSaveOptions saveOptions, bool completeConstruction,
														  bool disableAlphaBlending)
		{
			ConversionResult.CreationOptions options = new ConversionResult.CreationOptions(saveOptions);
			options.CompleteConstruction = completeConstruction;
			options.SupportedPixelFormats = supportedPixelFormats;
		    options.StandardizeColorSpace = true;
			options.DisableAlphaBlending = disableAlphaBlending;
			return PrepareForSaveWithOptions(page, options);
		}

		/// <summary>
		/// With a nonzero ForceColorspace the list is replaced by one holding only formats whose
		/// color space value equals it.
		/// </summary>
		private static void AdjustCreationOptions(ref ConversionResult.CreationOptions o)
		{
			if(o.ForceColorspace == 0)
				return;
			ArrayList filteredPixelFormats = new ArrayList();
			for (int i=0; i<o.SupportedPixelFormats.Count; i++)
			{
				PixelFormat pf = o.SupportedPixelFormats[i] as PixelFormat;
				if (pf.ColorSpace.Value == o.ForceColorspace)
					filteredPixelFormats.Add(pf);
			}
			o.SupportedPixelFormats = filteredPixelFormats;
		}

		/// <summary>
		/// Resolves the target format, then fills in the result in order: pass-through flag, color
		/// space, sign, features, depths and, with CompleteConstruction, converter, buffers,
		/// fetchers, palette and profile. Returns null when no format is acceptable.
		/// </summary>
		public static ConversionResult PrepareForSaveWithOptions(ImGearPage page, ConversionResult.CreationOptions options)
		{
			AdjustCreationOptions(ref options);
			ConversionResult helpers = RasterConversion.ResolveConversion(
							page.DIB, 
							options.SupportedPixelFormats, 
							options.ConversionMode, 
							options.CompleteConstruction);

			if(helpers == null)
				return null;

			// converters and helpers name the same object.
			ConversionResult converters = helpers;
			// Pass-through means rows are written as stored: depths unchanged and either no color
			// space chosen (value 0) or a grayscale/indexed swap, grayscale only from a linear
			// gray palette.
			converters.PassThrough = helpers.ChannelDepths == null &&
				(helpers.ColorSpace.Value == 0
				|| (helpers.ColorSpace.Color == ImGearColorSpaceIDs.Indexed && page.DIB.ColorSpace.Color == ImGearColorSpaceIDs.Grayscale)
				|| (helpers.ColorSpace.Color == ImGearColorSpaceIDs.Grayscale && page.DIB.ColorSpace.Color == ImGearColorSpaceIDs.Indexed && PaletteHelper.IsLinearGrayRamp(page.DIB.Palette)));

			if(helpers.ColorSpace.Value == 0)
				helpers.ColorSpace = page.DIB.ColorSpace;

			helpers.Signed = page.DIB.Signed;

			// SetupFeatures can clear PassThrough, which ResolveChannelDepths reads, so the order
			// matters.
			SetupFeatures(converters, page, options);
			ResolveChannelDepths(converters, page);

			if(options.CompleteConstruction)
			{
				ImGearRasterPage p = (ImGearRasterPage)page;

				if(SourcePageICCFriendly(p))
					converters.PassThrough = converters.PassThrough && !options.StandardizeColorSpace;

				if(converters.PassThrough)
					PlainHelperBuffers(converters, p, options);
				else
				{
					// The Converter built here is used by the fetchers set next and read by
					// SetColorSpaceAttributes.
					StandardizedHelperBuffers(converters, p, options);
					ConversionHelperBuffers(converters, p, options);
				}

				SetColorSpaceAttributes(converters, p, options);
			}

			return converters;
		}

		/// <summary>
		/// Merges the page's features with the result's, first resetting the result's own to the
		/// defaults unless it is pass-through. Any non-default outcome forces conversion:
		/// PassThrough and Signed are cleared and feature data is built. Feature buffers, one tile
		/// or row wide, are made only during complete construction.
		/// </summary>
		private static void SetupFeatures(ConversionResult helpers, ImGearPage page, ConversionResult.CreationOptions options)
		{
			IGPixelFormatFeatures features = IGPixelFormatFeatures.MergeFeatures(page, helpers);
			if (!helpers.PassThrough)
				helpers.Features = PixelFormat.DefaultFeatures;

			features = IGPixelFormatFeatures.MergeFeatures(features, IGPixelFormatFeatures.MergeFeatures(helpers.Features));

			if(IGPixelFormatFeatures.DiffersFrom(features, PixelFormat.DefaultFeatures))
			{
				helpers.PassThrough = false;
				helpers.Features = features;
				helpers.FeatureData = IGPixelFormatFeatureData.BuildFeatureData(page, helpers);
				helpers.Signed = false;
			}

			if(options.CompleteConstruction && IGPixelFormatFeatures.DiffersFrom(features, PixelFormat.DefaultFeatures))
				helpers.FeatureBuffers = IGPixelFormatFeatureBuffers.CreateBuffers(features, page.DIB.ChannelDepths, 0<options.TileWidth?options.TileWidth:page.DIB.Width);
		}

		/// <summary>
		/// Acts only when the match left depths null: pass-through copies the DIB's depths,
		/// anything else builds depths for the target color space.
		/// </summary>
		private static void ResolveChannelDepths(ConversionResult helpers, ImGearPage page)
		{
			if(helpers.ChannelDepths == null)
			{
				if(helpers.PassThrough)
				{
					helpers.ChannelDepths = (int[])page.DIB.ChannelDepths.Clone();
					return;
				}
				helpers.ChannelDepths = ColorConversionFactory.BuildSuitableChannels3(page.DIB.ColorSpace, page.DIB.ChannelDepths, helpers.ColorSpace);
			}
		}

		/// <summary>
		/// Pass-through to an indexed target reuses the source palette, or for a grayscale source
		/// builds a gray palette with as many bits as the first channel. Converted output takes its
		/// palette from the converter. A profile is set only when not standardizing: the target
		/// space's for a color change, else the page's.
		/// </summary>
		private static void SetColorSpaceAttributes(ConversionResult helpers, ImGearRasterPage page, ConversionResult.CreationOptions options)
		{
			if(helpers.PassThrough)
			{
				if(ImGearColorSpaceIDs.Indexed == helpers.ColorSpace.Color)
				{
					int cSize = helpers.ChannelDepths[0];
					
					helpers.ColorSpaceAttribs.Palette = ImGearColorSpaceIDs.Indexed == page.DIB.ColorSpace.Color? page.DIB.Palette: PaletteHelper.CreateGrayPalette(cSize);
				}
			}
			else
				helpers.ColorSpaceAttribs.Palette = (ImGearRGBQuad[])helpers.Converter.DestinationSpaceAttribs;
		
			if(!options.StandardizeColorSpace)
				helpers.ColorSpaceAttribs.Profile = ((!helpers.PassThrough && helpers.ColorSpace.Color != page.DIB.ColorSpace.Color)? ImGearColorProfileManager.GetICCProfile(helpers.ColorSpace) : ImGearColorProfileManager.GetICCProfile(page));
		}

		/// <summary>
		/// True for a raster page with a profile whose color matches its DIB.
		/// </summary>
		private static bool SourcePageICCFriendly(ImGearPage page)
		{
			if(page is ImGearRasterPage)
			{
				ImGearRasterPage rasterPage = (ImGearRasterPage)page;
				return rasterPage.ColorProfile != null
					&& rasterPage.DIB.ColorSpace.Color == rasterPage.ColorProfile.ColorSpace;
			}
			return false;
		}

		/// <summary>
		/// Sets fetchers for unconverted output. A tile narrower than the page allows window access
		/// only: run-length pages copy windows into tile-sized buffers, others shift the row.
		/// Otherwise both row and window fetchers read the DIB directly.
		/// </summary>
		private static void PlainHelperBuffers(ConversionResult helpers, ImGearRasterPage page, ConversionResult.CreationOptions options)
		{
			if(0 < options.TileWidth && options.TileWidth != page.DIB.Width)
			{
				if(page.DIB is RunLengthDib)
				{
					helpers.RowFetcher = null;
					helpers.RangeFetcher = new RasterRangeFetcher(FetchConvertedWindow);
					helpers.TileBuffer = PixelStorage.CreateBuffer(page.DIB.ChannelDepths, options.TileWidth);
					helpers.ConvertedBuffer = PixelStorage.CreateBuffer(page.DIB.ChannelDepths, options.TileWidth);
				}
				else
				{
					helpers.RowFetcher = null;
					helpers.RangeFetcher = new RasterRangeFetcher(FetchRasterWindow);
				}
			}
			else
			{
				helpers.RowFetcher = new RasterFetcher(FetchRaster);
				helpers.RangeFetcher = new RasterRangeFetcher(FetchRasterWindow);
			}
		}

		/// <summary>
		/// Output buffer uses the target depths and is one tile wide, or the page width without a
		/// tile width; run-length pages with a narrower tile also get a source-depth TileBuffer for
		/// FetchConvertedTile.
		/// </summary>
		private static void ConversionHelperBuffers(ConversionResult helpers, ImGearPage page, ConversionResult.CreationOptions options)
		{
			int tileWidth = 0 < options.TileWidth? options.TileWidth: page.DIB.Width;

			helpers.RowFetcher = new RasterFetcher(FetchConvertedRaster);
			helpers.RangeFetcher = new RasterRangeFetcher(FetchConvertedTile);
			helpers.ConvertedBuffer = PixelStorage.CreateBuffer(helpers.ChannelDepths, tileWidth);

			if(page.DIB is RunLengthDib && tileWidth != page.DIB.Width)
				helpers.TileBuffer = PixelStorage.CreateBuffer(page.DIB.ChannelDepths, tileWidth);
		}

		/// <summary>
		/// Builds the page's transform to the target space and depths. For an ICC-friendly page
		/// with standardization and profiles enabled, the color step becomes a profile transform
		/// from the page's profile to the target's at ColorSpaceHelper.BitsPerChannel. A
		/// CANT_READ_PROFILE error rebuilds the plain transform; other ImGearExceptions are
		/// rethrown.
		/// </summary>
		private static void StandardizedHelperBuffers(ConversionResult helpers, ImGearPage page, ConversionResult.CreationOptions options)
		{
			ImGearRasterPage rasterPage = (ImGearRasterPage)page;
			ColorTransform.Options rasterConversionOptions;
			rasterConversionOptions = default(ColorTransform.Options);
			rasterConversionOptions.NullAlphaConverter = options.DisableAlphaBlending;

			if(SourcePageICCFriendly(page) && options.StandardizeColorSpace && ImGearColorProfileManager.EnableProfiles)
			{
				try
				{
					// A copy, so the catch path still builds with the original options.
					ColorTransform.Options rasterConversionOptions2 = rasterConversionOptions;
					rasterConversionOptions2.NullColorConverter = true;
					rasterConversionOptions2.OperatingColorDepth = ColorSpaceHelper.BitsPerChannel;
					helpers.Converter = ColorConversionFactory.CreatePageTransform(rasterPage, helpers.ColorSpace, helpers.ChannelDepths, ColorConversionFactory.Options.Default, rasterConversionOptions2);
					ImGearColorProfile transformProfile = ImGearColorProfileManager.GetICCProfile(helpers.ColorSpace);
					// Without a target profile a warning is raised and the page's own profile then
					// serves as the target.
					if (transformProfile == null)
					{
						ImGearWarning.Throw(ImGearErrorCodes.PROFILE_CONVERSION_FAILED,"Destination color profile is not available. Color profile conversion will not be applied during saving.");
						transformProfile = rasterPage.ColorProfile;
					}
					helpers.Converter.ColorConverter = ProfileTransform.Create8(helpers.Converter.OperatingRaster, rasterPage.ColorProfile, transformProfile, ImGearColorProfileManager.RenderingIntent);
				}
				catch (ImGearException ex)
				{
					if (ex.ErrorCode != ImGearErrorCodes.CANT_READ_PROFILE)
						throw;

					helpers.Converter = ColorConversionFactory.CreatePageTransform(rasterPage, helpers.ColorSpace, helpers.ChannelDepths, ColorConversionFactory.Options.Default, rasterConversionOptions);
				}
			}
			else 
				helpers.Converter = ColorConversionFactory.CreatePageTransform(rasterPage, helpers.ColorSpace, helpers.ChannelDepths, ColorConversionFactory.Options.Default, rasterConversionOptions);
		}

		#endregion

	}
}
