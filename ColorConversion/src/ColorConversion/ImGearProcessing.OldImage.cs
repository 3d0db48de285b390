/*
 * Estimates the skew angle of a run-length-encoded bitonal page and can rotate the page to undo
 * it. CollectSegments walks the rows from top to bottom and joins touching foreground runs of
 * adjacent rows into connected segments, building each segment's bounding box in one BlockBag.
 * FilterSegments turns each box into a center point plus a diagonal length and drops sizes far
 * from the most common one. PreciseRangeAngles runs a Hough vote over those centers, first in
 * 1-degree steps across 0 to 180 and then in 0.05-degree steps around the winner, and CalcSkew
 * turns the winning angle into a skew. Segments are addressed by array index, so entries are only
 * marked dead, never removed.
 */
using System;
using System.Security.Permissions;
using ImageGear.Core;
using ImageGear.Processing;
using App.Metadata;

namespace ColorConversion
{
	internal sealed class SkewDetector
	{
		private const double EPS = 1.0;
		private const double STEP = 0.05;
		/// <summary>
		/// Initial capacity of a segment bag, and the amount it grows by each time AddBagRun finds
		/// it full.
		/// </summary>
		private const int MAX_HOUGH_CELLS = 4024;
		/// <summary>
		/// Stored in xLeft to mark a segment that was merged into another or filtered out; the
		/// loops over the segment bag skip such entries.
		/// </summary>
		private const int INVALID_COORD = -1;
		/// <summary>
		/// BLACK and WHITE are the gray levels that palette entries 0 and 1 must have for the runs
		/// to be used as stored; WHITE also fills the area that rotation uncovers.
		/// </summary>
		private const int BLACK = 0;
		private const int WHITE = 255;
		/// <summary>
		/// Width in pixels of each bin of the segment-length histogram in FilterSegments.
		/// </summary>
		private const int MIN_DIST = 10;
		private const double DEG_TO_RAD = 0.017453292519943295;
		private const double RAD_TO_DEG = 57.29577951308232;
		/// <summary>
		/// Once more than this many live segments exist, CollectSegments stops reading rows.
		/// CalcSkew also skips its low-density reset when the pre-filter count is 6800 or more.
		/// </summary>
		private const int MAX_SEGMENTS = 6800;
		/// <summary>
		/// With fewer kept segments than this, CalcSkew prefers the column-sum angle over the
		/// single-peak angle, unless the two differ by 80 degrees or more.
		/// </summary>
		private const int MIN_SEGMENTS = 30;

		#region internal types
		/// <summary>
		/// The meaning of the fields depends on the stage. In a row bag, xLeft and yLeft are the
		/// first and last x of a run and xRight is the index of its segment. In the segment bag
		/// they are the box's left x, top y, right x and bottom y. After FilterSegments, xRight and
		/// yRight hold the box center and yLeft holds its diagonal length.
		/// </summary>
		private struct AT_BAGBLOCK {
			public int xLeft;
			public int yLeft;
			public int xRight;
			public int yRight;
		}

		/// <summary>
		/// dwCurrentSize counts used slots including dead ones, dwBagSize counts live segments, and
		/// dwMaxSize is the array capacity.
		/// </summary>
		private struct BlockBag {
			public int dwMaxSize;   // Maksymalny rozmar
			public int dwCurrentSize; // Aktualny rozmar
			public int dwBagSize; // Rozmiar
			public AT_BAGBLOCK[] lpData;
		}
		#endregion

		private SkewDetector()
		{
		}

		/// <summary>
		/// Returns 0 for any DIB that is not a RunLengthDib. When Palette is null, the runs are
		/// used as stored. When entries 0 and 1 are not gray 0 and gray 255, the runs are inverted
		/// first.
		/// </summary>
		public static double DetectSkewAngle(ImGearDIB dib)
		{
			double dfRes = 0.0;
		  
			if (dib is RunLengthDib)
			{
				RunLengthDib DIB = (RunLengthDib)dib;
			  
				DIB.GetRaster(0);

				bool bPalChange = false;
			  
				if (DIB.Palette != null)
				{
					if (!DIB.Palette[0].IsGray((byte)BLACK) ||
						!DIB.Palette[1].IsGray((byte)WHITE))
					{
						bPalChange = true;
					}
				}

				CalcSkew(DIB, bPalChange, out dfRes);

				// Angles beyond ±89 degrees are treated as no skew.
				if (Math.Abs(dfRes) > 89.0)
					dfRes = 0.0;
			}		  
			return dfRes;
		}

		/// <summary>
		/// Scans the whole page with no aspect limit and counts the live segments whose
		/// bounding-box diagonal is at least iMinLen; for example, a box 30 wide and 40 tall has a
		/// diagonal of 50. FilterSegments is not run here, so the four fields are still box
		/// corners.
		/// </summary>
		internal static bool CountLongBlocks(RunLengthDib dib, bool bPalChange, int iMinLen, out int piSegmentCount)
		{
			BlockBag	sLongRuns = default(BlockBag);
			piSegmentCount = 0;

			LongRunsInit(ref sLongRuns);

			if (!CollectSegments(dib, ref sLongRuns, bPalChange, false)) 
			{
				piSegmentCount = 0;
				return false;
			}

			for (int i = 0; i < sLongRuns.dwCurrentSize; i++)
			{
				AT_BAGBLOCK itemBuf = sLongRuns.lpData[i];
				if (itemBuf.xLeft != INVALID_COORD) {
					int iDiagonal = (int)Math.Sqrt((double)((itemBuf.xRight-itemBuf.xLeft)*(itemBuf.xRight-itemBuf.xLeft)+(itemBuf.yRight-itemBuf.yLeft)*(itemBuf.yRight-itemBuf.yLeft)));
					if(iDiagonal >= iMinLen) 
						piSegmentCount++;
				}
			}

			FreeBag(ref sLongRuns);

			return true;
		}

		internal static void DeskewPage(ImGearRasterPage src, double skewRange, ImGearRotationModes rotationMode,
			bool allow90)
		{
			// check skewRange
			double tmpAngle = DetectSkewAngle(src.DIB);
			// && binds tighter than ||, so rotation happens whenever allow90 is false, and
			// otherwise only when the angle's magnitude lies strictly between skewRange and 89.
			if (Math.Abs(tmpAngle) > skewRange && Math.Abs(tmpAngle) < 89.0 || allow90 == false)
			{
				// A one-channel 8-bit pixel set to 255 fills the corners that the rotation
				// uncovers.
				ImGearPixel background = new ImGearPixel(1, 8);
			    background[0] = (byte)WHITE;
				ImGearProcessing.Rotate(src, tmpAngle, rotationMode, background);
			}	
		}

		/// <summary>
		/// Returns 0 when segment collection fails. lLength keeps the live segment count before
		/// filtering, and iSize keeps the count after it.
		/// </summary>
		private static void CalcSkew(RunLengthDib dib, bool bPalChange, out double pdfResult)
		{
			BlockBag	sSegments = default(BlockBag);
			double		dfAngle_1 = 0.0, dfAngle_2 = 0.0, iAngle = 0.0;
			int			lLength, iSize, iSide;
			double		dfDiagonal, dfObr;
			int			iWidth = dib.Width;
			int			iHeight = dib.Height;

			pdfResult = 0.0;//default

			// allocate memory for Segments
			LongRunsInit(ref sSegments);

			if (!CollectSegments(dib, ref sSegments, bPalChange, true)) 
			{
				pdfResult = 0.0;
				return;
			}

			lLength = sSegments.dwBagSize;
			FilterSegments( ref sSegments );

			iSize = sSegments.dwBagSize;

			// calculating in 1.0 step first
			PreciseRangeAngles(ref sSegments, 0.0, 180.0, 1.0, ref dfAngle_1,
				ref dfAngle_2, iWidth, iHeight);

			// Chooses which Hough answer to refine. The strongest single cell (dfAngle_1) is used
			// unless the two answers are within 80 degrees of each other and fewer than
			// MIN_SEGMENTS segments survived filtering; in that case the angle with the most
			// shared-cell votes (dfAngle_2) is used.
			bool bUseFirst = false;
			if (Math.Abs(dfAngle_1 - dfAngle_2) >= 80.0)
				bUseFirst = true;
			else if (iSize < MIN_SEGMENTS)
				bUseFirst = false;
			else
				bUseFirst = true;

			iAngle = bUseFirst ? dfAngle_1 : dfAngle_2;

			// Refines in 0.05-degree steps within one degree on either side; PreciseRangeAngles
			// clamps this window to 0..180.
			PreciseRangeAngles(ref sSegments, iAngle-1.0, iAngle+1.0, 0.05, ref dfAngle_1,
				ref dfAngle_2, iWidth, iHeight);
			iAngle = bUseFirst ? dfAngle_1 : dfAngle_2;

			FreeBag(ref sSegments);

			// With rho = x cos + y sin, every point of a horizontal line gives the same rho at 90
			// degrees, so the skew is the distance from 90; for example, a best angle of 91.5
			// gives -1.5.
			pdfResult = 90.0- iAngle;

			//detect low rate of image angles and reset skew to reset
			dfDiagonal=(double)(iWidth*iHeight)/(double)iSize;
			iSide=(int)(Math.Sqrt(dfDiagonal)+.5);
			dfObr=Math.Atan(iSide/(double)(Math.Max(iWidth,iHeight)*2))*RAD_TO_DEG;
			if(dfObr>1.0 && Math.Abs(pdfResult)<dfObr/4 && lLength < MAX_SEGMENTS)
				pdfResult = 0;
	  
			// Skews of 0.1 degree or less are snapped to 0.
			if (Math.Abs(pdfResult) <= 0.1)
				pdfResult = 0.0;
		}

		/// <summary>
		/// Gives the bag a fresh array of MAX_HOUGH_CELLS entries and empties both counters,
		/// dropping any earlier contents.
		/// </summary>
		private static bool LongRunsInit(ref BlockBag sLongRuns)
		{
			sLongRuns.lpData = new AT_BAGBLOCK[MAX_HOUGH_CELLS];
			if (sLongRuns.lpData == null)
				return false;
			sLongRuns.dwMaxSize = MAX_HOUGH_CELLS;
			sLongRuns.dwCurrentSize = 0;
			sLongRuns.dwBagSize = 0;
			return true;
		}

		private static bool SegmentsInit(ref BlockBag sSegments)
		{
			sSegments.lpData = new AT_BAGBLOCK[MAX_HOUGH_CELLS];
			sSegments.dwMaxSize = MAX_HOUGH_CELLS;
			sSegments.dwCurrentSize = 0;
			sSegments.dwBagSize = 0;
			return true;
		}

		private static void FreeBag(ref BlockBag sData)
		{
			sData.dwCurrentSize = 0;
			sData.lpData = null;
		}	

		/// <summary>
		/// Appends one segment, using dwCurrentSize as its index, and raises both the slot count
		/// and the live count. When the bag is full, the array is first replaced by
		/// ArrayResizer.Resize's result, which is MAX_HOUGH_CELLS entries larger.
		/// </summary>
		private static int AddBagRun( ref BlockBag sSomeData, int x, int y, int xRight, int yRight)
		{

			if (sSomeData.dwCurrentSize >= sSomeData.dwMaxSize) 
			{
				AT_BAGBLOCK[] lpDataNew = (AT_BAGBLOCK[])ArrayResizer.Resize(
					sSomeData.lpData, sSomeData.dwMaxSize + MAX_HOUGH_CELLS);
				sSomeData.lpData = lpDataNew;
				sSomeData.dwMaxSize = sSomeData.dwMaxSize + MAX_HOUGH_CELLS;
			} // if
			sSomeData.lpData[sSomeData.dwCurrentSize].xLeft = x;
			sSomeData.lpData[sSomeData.dwCurrentSize].yLeft = y;
			sSomeData.lpData[sSomeData.dwCurrentSize].xRight = xRight;
			sSomeData.lpData[sSomeData.dwCurrentSize].yRight = yRight;
			sSomeData.dwCurrentSize++;
			sSomeData.dwBagSize++;

			return sSomeData.dwCurrentSize -1;
		}

		/// <summary>
		/// Labels connected foreground runs row by row. Two row bags swap roles on each row, so
		/// prevBAG holds the previous row's runs with their segment index in xRight. Returns false
		/// only when a bag can't be set up or UpdateBagRun fails; stopping at MAX_SEGMENTS still
		/// returns true.
		/// </summary>
		private static bool CollectSegments(RunLengthDib dib, ref BlockBag b, bool bPalChange, bool bEditVert)
		{
			BlockBag pasterBAG = default(BlockBag);
			BlockBag upLineBAG = default(BlockBag);

			int width, height, revLine, lastLine;

			bool bSegmentStarted = false;

			width = dib.Width; 
			height = dib.Height;


			if (!SegmentsInit(ref pasterBAG) || !SegmentsInit(ref upLineBAG))
				return false;

			// Each row bag is sized to the page width in entries.
			if (!BagAllocMem( ref pasterBAG, width) || !BagAllocMem( ref upLineBAG, width) )
				return false;

			BlockBag tempBAG;
			BlockBag curBAG = pasterBAG;
			BlockBag prevBAG = upLineBAG;


			lastLine = height;
			revLine = width - 1;

			// When bEditVert is set, scanning stops at twice the shorter side. A 1000 x 3000 tall
			// page reads only rows 0..1999, and a 3000 x 1000 wide page reads only runs starting
			// before x 2000.
			if (bEditVert)
			{
				if (height > width) 
				{
					if (height > 2*width)
						lastLine = Math.Min(height, 2*width);
				} 
				else if (width > height && width > 2*height)
				{
					revLine = Math.Min(width-1, 2*height);
				}
			}

			for (int y = 0; y < lastLine; y++) 
			{ 
				int posLineEnd;
				// BlockBag is a struct, so the swap copies the headers while both headers keep
				// pointing at the same two arrays; writes through curBlocks and prevBlocks land in
				// those arrays.
				tempBAG = curBAG;
				curBAG = prevBAG;
				prevBAG = tempBAG;
				AT_BAGBLOCK[] curBlocks = curBAG.lpData;
				AT_BAGBLOCK[] prevBlocks = prevBAG.lpData;

				BagLineFromFile( ref curBAG, dib, y, revLine);
				// Inversion turns the gaps between the stored runs into the runs to trace.
				if (bPalChange)
					InvertBagLine(ref curBAG, revLine);

				posLineEnd = 0;
				for (int i = 0; i < curBAG.dwCurrentSize; i++) 
				{
					int runsStart = curBlocks[i].xLeft;
					int runsEnd = curBlocks[i].yLeft;
					// first stays true until this run touches a run of the previous row; segment
					// then holds the index of the segment it joined.
					bool first = true;
					int segment = -1;
					int segmentMaxY = prevBAG.dwCurrentSize;

					bSegmentStarted = false;

					for (int j = posLineEnd; j < segmentMaxY; j++) 
					{
						int start = prevBlocks[j].xLeft;
						int end = prevBlocks[j].yLeft;
						int xRight = prevBlocks[j].xRight;
						// The overlap test is widened by one pixel on each side, so diagonally
						// touching runs connect: previous run 5..8 and current run 9..12 give 9 <=
						// 9.
						int intersectStart = Math.Max(start-1, runsStart);
						int intersectEnd = Math.Min(end+1, runsEnd);
						if (intersectStart <= intersectEnd) 
						{
							if (first) 
							{
								// The first touching run's segment absorbs this run: its box
								// widens and its bottom moves to y.
								if (!UpdateBagRun(ref b, xRight, runsStart, y, runsEnd))
									return false;
								segment = xRight;
								first = false;
								bSegmentStarted = true;
							} 
							else if (xRight != segment) 
							{
								// A second touching run with another label means two segments meet
								// here. The later segment is merged into the first, and every run
								// in both rows that already carries its label is relabelled so
								// later lookups find the surviving index.
								int prevSegment = xRight;
								UnionBagRun(ref b, segment, xRight);
								for (int k = j; k <= segmentMaxY; k++) 
								{
									if (prevBlocks[k].xRight == prevSegment) 
										prevBlocks[k].xRight = segment;
								}
								for (int k = 0; k < i; k++) 
								{
									if (curBlocks[k].xRight == prevSegment)
										curBlocks[k].xRight = segment;
								}
							}
						} 
						else 
						{
							// Runs are ordered left to right, so the first non-touching previous
							// run after a touching one ends the search. posLineEnd = j-1 makes the
							// next current run resume at the last touching run, which it may touch
							// as well.
							if (bSegmentStarted) 
							{
								posLineEnd = j-1;
								break;
							}
						}
					}
					// With no touching run above, this run starts a new segment with a one-row
					// box.
					if (first) 
					{
						segment = AddBagRun(ref b, runsStart, y, runsEnd, y);
					}		

					curBlocks[i].xRight = segment;

				} 
				// The limit is checked once per row, so the bag may end up to a row's worth of
				// segments past it.
				if (b.dwBagSize > MAX_SEGMENTS) 
				{
					break;
				}

			} 
			return true;
		}


		/// <summary>
		/// Hough transformation
		/// </summary>
		private static void PreciseRangeAngles(ref BlockBag b
			, double angle1, double angle2
			, double step, ref double hough_angle, ref double hough_distance
			, int width, int height)
		{
			long		cos_translate;
			long		sin_translate;
			double		angle;
			
			long	j, aa;
			
			long		distance, offset, hough_delta, main_limit, angle_count;
			
			long[]		accum_translate;
			long[]		cosma_translate;
			long		translate;
			
			long		max_diag = 0, max_angle = 0;
			long		max_accum2 = 0, max_hough_distance = 0;
			double		scale = 65536.0;

			// The window is clamped to 0..180, and angle_count is the truncated number of steps.
			// For example, 0..180 at 1.0 gives 180 angles, 0 through 179; the upper bound itself
			// is never tried.
			angle1 = Math.Max(0.0, angle1);
			angle2 = Math.Min(180.0, angle2);

			hough_angle = 0.0;

			angle_count = (long)(Math.Abs(angle2-angle1)/step);
			accum_translate = new long[angle_count];
			cosma_translate = new long[angle_count];
			
			j = 0;
			for (; j < angle_count; j++) 
			{	
				angle = (angle1 + j * step) * DEG_TO_RAD;
				
				// Sines and cosines are kept in 16.16 fixed point, that is, multiplied by 65536.
				sin_translate = (long)(Math.Sin(angle) * scale);
				accum_translate[j] = sin_translate;
				cos_translate = (long)(Math.Cos(angle) * scale);
				cosma_translate[j] = cos_translate;

			}
			// Adding width as offset keeps every rho at or above 0, so rho spans 0 to width plus
			// the diagonal. That span is split into hough_delta = diagonal/3 + 1 bins.
			distance = (long)Math.Sqrt((double)(width*width + height*height));
			offset = width;
			main_limit = offset+distance;
			
			const int COMPRESSED = 3;
			
			hough_delta = distance/COMPRESSED+1;
			
			long[] hough3 = new long[hough_delta * angle_count];

			long []accum=new long[hough_delta*2];
			long[] maxcol = new long[angle_count];

			j=0;
			for( ;j < hough_delta ;j++) 
			{			
				// Each distance row starts with a floor of 3 votes and angle index angle_count, so
				// only a cell with more than 3 centers can claim a row.
				accum[j*2] = 3;
				accum[j*2+1] = angle_count;
			}
			
			j=0;
			for(;j<angle_count*hough_delta ; j++) 
			{ 
				hough3[j] = 0;
			}
			
			j=0;
			for(;j<angle_count;j++)
			{
				maxcol[j]=0;
			}

			long yto;
			// yto maps a rho in 0..main_limit to a bin in 0..hough_delta-1, in 16.16 fixed point.
			// For example, a 300 x 400 page gives distance 500, main_limit 800, hough_delta 167
			// and yto of about 0.2075 * 65536.
			yto = (long)((double)(hough_delta-1)/(double)main_limit*scale);

			// offset is shifted into the same 16.16 scale as the products it is added to.
			offset <<= 16;

			for (j = 0; j < b.dwCurrentSize ; j++) 
			{
				if (b.lpData[j].xLeft != INVALID_COORD) 
				{
					long xx = b.lpData[j].xRight;
					long yy = b.lpData[j].yRight;
					for (aa = 0; aa < angle_count; aa++) 
					{
						// Computes rho = x cos + y sin + width from the segment center, truncates
						// it to whole pixels, then rounds it to a bin with +32768; each center
						// casts one vote per angle.
						long cosma = (xx * cosma_translate[aa] + yy * accum_translate[aa] + offset)
							>> 16 & 65535;

						translate = (cosma * yto + 32768) >> 16 & 65535;
						hough3[aa + angle_count * translate]++;
					}
				}
			}
			j=0;
			for (; j < hough_delta; j++)
			{ 
				long i = j * angle_count;
				for (aa = 0; aa < angle_count; aa++) 
				{
					// Within each distance row, the strict < comparison keeps the lowest angle
					// index on ties.
					if (accum[j*2] < hough3[i+aa]) 
					{
						accum[j*2] = hough3[i+aa];
						accum[j*2+1] = aa;
					}

					// maxcol sums, for each angle, the votes in cells that hold at least two
					// centers, which measures how well the centers line up at that angle.
					if(hough3[i+aa]>1)
						maxcol[aa] = maxcol[aa] + hough3[i+aa];
				}
			}

			j=0;
			for (;j< hough_delta; j++) 
			{
				// The cell with the most votes overall decides hough_angle. If no cell exceeds 3,
				// max_angle stays angle_count, and hough_angle ends one step past the last angle
				// tried.
				if (max_diag < accum[j*2]) 
				{
					max_diag = accum[j*2];
					max_angle = accum[j*2+1];
				}
			}

			j=0;
			for (;j<angle_count; j++) 
			{
				if(max_accum2 < maxcol[j])
				{
					max_accum2=maxcol[j];
					max_hough_distance=j;
				}
			}

			// Despite its name, hough_distance returns an angle: the one with the largest maxcol
			// sum, or angle1 when all sums are 0.
			hough_distance = angle1 + (max_hough_distance)*(step) ;
			hough_angle = angle1 + (max_angle)*(step) ;
		}

		/// <summary>
		/// Turns each live box into its center (xRight, yRight) and its diagonal length (yLeft);
		/// for example, box (10,20)-(30,35) becomes center (20,27) with length 25. xLeft is left as
		/// is and serves only as the live flag. The method then keeps only lengths near the
		/// commonest one and sets dwBagSize to the number of survivors.
		/// </summary>
		private static void FilterSegments(ref BlockBag b)
		{
			var lSumm = 0;
			
			int j = 0, k = 0, m = 0;
			var av = 0;
			for (j = 0; j < b.dwCurrentSize; j++) 
			{
				AT_BAGBLOCK itemBuf = b.lpData[j];

				if (itemBuf.xLeft != INVALID_COORD) 
				{
					b.lpData[j].xRight = (itemBuf.xRight + itemBuf.xLeft) >> 1;
					b.lpData[j].yRight = (itemBuf.yRight + itemBuf.yLeft) >> 1;
					b.lpData[j].yLeft = (int)Math.Sqrt(
						(double)((itemBuf.xRight-itemBuf.xLeft)*
						(itemBuf.xRight-itemBuf.xLeft) + 
						(itemBuf.yRight-itemBuf.yLeft)*
						(itemBuf.yRight-itemBuf.yLeft))   );

					lSumm = Math.Max(lSumm, b.lpData[j].yLeft);

					m++;
				}
			}

			double percentage = 0.95;

			b.dwBagSize = m;

			int no = (int)(percentage  * m); 
					// 95% of blocks are sure

			int max_len;        
			// Creates enough bins for the longest length; a longest length of 95 gives 10 bins,
			// the last covering 90..99.
			max_len = lSumm / MIN_DIST + 1; 
					// creating the histogram 
					// for seaking its highest peak
			int[] aiHyst = new int[max_len];
			for (j = 0; j < max_len; j++)
				aiHyst[j] = 0;
			for (j = 0; j < b.dwCurrentSize; j++) 
			{
				AT_BAGBLOCK itemBuf = b.lpData[j];
				if (itemBuf.xLeft != INVALID_COORD) 
					aiHyst[itemBuf.yLeft / MIN_DIST]++;
			}
			
			// The peak search starts at bin 1 and stops before the last bin, so neither bin 0
			// (lengths under 10) nor the top bin can win.
			int px = 0, ppk = 1 ;
			for (j = 1; j < max_len - 1; j++) 
			{ 
				px += aiHyst[j];
				if (px >= no) 
					av = j;
				if (aiHyst[j] > aiHyst[ppk])
					ppk = j; 
			} // for
			if (av == 0) 
				av = j;

			// k is the upper edge of the peak bin. Survivors have lengths from k/2 to 2k that are
			// also above 7; for example, peak bin 2 (lengths 20..29) gives k = 30 and keeps
			// lengths 15..60.
			k = (ppk + 1) * MIN_DIST; 
			m = 0;

			for (j = 0; j < b.dwCurrentSize; j++) 
			{
				AT_BAGBLOCK itemBuf = b.lpData[j];
				if (itemBuf.xLeft != INVALID_COORD) 
				{ 
					if (itemBuf.yLeft > k << 1 || 
						itemBuf.yLeft < k >> 1 || 
						itemBuf.yLeft <= 7)
					{ 

						b.lpData[j].xLeft = INVALID_COORD;
					} 
					else 
					{	
						m++;
					}
				}
			} 
			b.dwBagSize = m;
		}

		/// <summary>
		/// Widens segment xi's box to cover run x..xRight and moves its bottom to row y, leaving
		/// the top unchanged. Returns false when xi is past the used slots or names a dead segment,
		/// which makes CollectSegments fail.
		/// </summary>
		private static bool UpdateBagRun(ref BlockBag b, int xi, int x, int y, int xRight)
		{
			if (xi >= b.dwCurrentSize)
				return false;
			if(b.lpData[xi].xLeft == INVALID_COORD)
                return false;
			b.lpData[xi].xRight = Math.Max(xRight,b.lpData[xi].xRight);
			b.lpData[xi].xLeft = Math.Min(x, b.lpData[xi].xLeft);
			b.lpData[xi].yRight= y;
			return true;
		}

		/// <summary>
		/// Grows dstSegment's box to cover srcSegment's box, marks src dead and lowers the live
		/// count. An index past the used slots returns false with nothing changed.
		/// </summary>
		private static bool UnionBagRun(ref BlockBag b, int dstSegment, int srcSegment)
		{
			if (dstSegment >= b.dwCurrentSize || srcSegment >= b.dwCurrentSize)
				return false;

			b.lpData[dstSegment].xLeft = Math.Min(b.lpData[dstSegment].xLeft, b.lpData[srcSegment].xLeft);
			b.lpData[dstSegment].yLeft = Math.Min(b.lpData[dstSegment].yLeft, b.lpData[srcSegment].yLeft);
			b.lpData[dstSegment].xRight = Math.Max(b.lpData[dstSegment].xRight, b.lpData[srcSegment].xRight);
			b.lpData[dstSegment].yRight = Math.Max(b.lpData[dstSegment].yRight, b.lpData[srcSegment].yRight);

			b.dwBagSize -=1;

			b.lpData[srcSegment].xLeft = INVALID_COORD;

			return true;
		}

		/// <summary>
		/// Replaces a row's runs with the gaps between them within 0..rightedge-1; for example,
		/// runs 2..4 and 7..9 with rightedge 12 become 0..1, 5..6 and 10..11. The runs are copied
		/// first because the output overwrites the same array.
		/// </summary>
		private static void InvertBagLine(ref BlockBag b, int rightedge)
		{
			int count = b.dwCurrentSize;
			AT_BAGBLOCK[] runs = new AT_BAGBLOCK[count];
			Array.Copy(b.lpData, runs, count);
			int pos = 0, n = 0;
			for (int i = 0; i < count; i++)
			{
				if (runs[i].xLeft > pos)
				{
					b.lpData[n].xLeft = pos;
					b.lpData[n].yLeft = runs[i].xLeft - 1;
					n++;
				}
				pos = runs[i].yLeft + 1;
			}
			if (pos < rightedge)
			{
				b.lpData[n].xLeft = pos;
				b.lpData[n].yLeft = rightedge - 1;
				n++;
			}
			b.dwCurrentSize = n;
		}

		private static bool BagAllocMem(ref BlockBag b, int maxsize)
		{
			b.lpData = (AT_BAGBLOCK[])ArrayResizer.Resize(b.lpData, (maxsize));
			b.dwMaxSize = (maxsize);
			return true;
		}

		/// <summary>
		/// Reads row line from RowRuns as value pairs starting at index 1, where the second value
		/// of each pair is one past the run's last x. Reading stops at the first run starting at or
		/// past rightedge, or once the index passes pLine[0] - 4.
		/// </summary>
		private static bool BagLineFromFile(ref BlockBag b, RunLengthDib dib,
			int line, int rightedge)
		{
			int vert;
			int count = 0; // counter
			int length; // segment length
			int transfer; 
			int height;

			height = dib.Height;


			if (line > height) 
				return false;
			
			int rightedg = rightedge;


			int[] pLine = dib.RowRuns[line];
			vert = 1;
			transfer = pLine[0] - 4; 
			length = vert; // the first field is skipped
			while (length <= transfer) // reading thru the line
			{
				if (pLine[length] >= rightedg)
					break;
				b.lpData[count].xLeft = pLine[length];
				length++;
				b.lpData[count].yLeft = pLine[length] - 1;
				length++;
				count++;
			} // while
            			
			b.dwCurrentSize = count;
			return true;
		}
	}
}
