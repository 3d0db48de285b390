/*
 * Finds the connected region around a seed pixel and returns it as a mask. CreateRegionMask sets
 * up a FillContext, FloodFill grows the region by filling whole horizontal spans and marks them in
 * the shared visited grid while widening the bounding box, and that grid then becomes the mask.
 * Pixels join the region while the checker returns false for them.
 */
using App.Metadata;
namespace App.Imaging
{
	using System;
	using ImageGear.Core;
    using ImageGear.Processing;
	internal class RegionFiller
	{
		/// <summary>
		/// One span record: dir is the row step (+1 or -1), xPrevL and xPrevR hold the span of the
		/// row it came from, xl and xr the span filled here, and labelNum the stage the parent
		/// resumes at.
		/// </summary>
		private struct StackItem
		{
			public int x;
			public int y;
			public int dir;
			public int xPrevL;
			public int xPrevR;
			public int labelNum;
			public int xl;
			public int xr;

			public StackItem(int xx, int yy, int ddir, int xxPrevL, int xxPrevR, int llabelNum)
			{
				x = xx;
				y = yy;
				dir = ddir;
				xPrevL = xxPrevL;
				xPrevR = xxPrevR;
				labelNum = llabelNum;
				xl = 0;
				xr = 0;
			}
		}

		/// <summary>
		/// ArrayList used as a stack; each pop casts the top entry, so it must be popped as the
		/// type that was pushed.
		/// </summary>
		private class LabelStack : System.Collections.ArrayList
		{
			public void AddPoint(int xx, int yy)
			{
				Add(new ImGearPoint(xx, yy));
			}

			public void Push(StackItem stackItem)
			{
				Add(stackItem);
			}

			public ImGearPoint PopPoint()
			{
				ImGearPoint lastItem = (ImGearPoint)this[Count - 1];
				RemoveAt(Count - 1);
				return lastItem;
			}

			public StackItem PopItem()
			{
				StackItem lastItem = (StackItem)this[Count - 1];
				RemoveAt(Count - 1);
				return lastItem;
			}
		}

		/// <summary>
		/// Span fill with an explicit stack in place of recursion. sp is the current span and stage
		/// tells which neighbouring row segment is being searched, so a popped parent carries on
		/// from where it stopped.
		/// </summary>
		private static void FloodFill(ref FillContext x, int x1, int y1)
		{
			StackItem sp = new StackItem(x1, y1, 1, x1, x1, 0);
			bool fillSpan = true;
			int stage = 0;
			int k = 0;

			while (true)
			{
				int y;
				bool pushed = false;

				if (fillSpan)
				{
					sp.xr = sp.x;
					sp.xl = sp.x;

					x.visited[sp.y, sp.x] = true;
					// Each walk stops at the edge, a visited cell or a rejected pixel, leaving xl
					// and xr one cell beyond the span.
					while ((--sp.xl >= x.minX) && (!x.visited[sp.y, sp.xl]) && (!x.TestPixel(sp.xl, sp.y)))
					{
						x.visited[sp.y, sp.xl] = true;
					}
					while ((++sp.xr < x.width) && (!x.visited[sp.y, sp.xr]) && (!x.TestPixel(sp.xr, sp.y)))
					{
						x.visited[sp.y, sp.xr] = true;
					}
					if (sp.xl + 1 < x.left)
					{
						x.left = sp.xl + 1;
					}
					if (sp.xr - 1 > x.right)
					{
						x.right = sp.xr - 1;
					}
					if (sp.y < x.top)
					{
						x.top = sp.y;
					}
					if (sp.y > x.bottom)
					{
						x.bottom = sp.y;
					}
					// Row pixels 2..7 passing from seed x=5 leave xl=1 and xr=8; these lines make
					// them 2 and 7.
					++sp.xl;
					--sp.xr;
					k = sp.xl;
					stage = 0;
				}

				if (stage == 0)
				{
					// Stage 0 searches the row ahead in dir across the whole span.
					y = sp.y + sp.dir;
					if ((y >= x.minY) && (y < x.height))
					{
						for (; k <= sp.xr; ++k)
						{
							if ((!x.visited[y, k]) && (!x.TestPixel(k, y)))
							{
								x.stack.Push(sp);
								sp.x = k;
								sp.y = y;
								sp.xPrevL = sp.xl;
								sp.xPrevR = sp.xr;
								sp.labelNum = 0;
								pushed = true;
								break;
							}
						}
					}
					if (!pushed)
					{
						k = sp.xl;
						stage = 1;
					}
				}

				if (!pushed && stage == 1)
				{
					// Stage 1 searches the row behind, from xl to xPrevL, and the child reverses
					// dir.
					y = sp.y - sp.dir;
					if ((y >= x.minY) && (y < x.height))
					{
						for (; k <= sp.xPrevL; ++k)
						{
							if ((!x.visited[y, k]) && (!x.TestPixel(k, y)))
							{
								x.stack.Push(sp);
								sp.x = k;
								sp.y = y;
								sp.dir = -sp.dir;
								sp.xPrevL = sp.xl;
								sp.xPrevR = sp.xr;
								sp.labelNum = 1;
								pushed = true;
								break;
							}
						}
					}
					if (!pushed)
					{
						k = sp.xPrevR;
						stage = 2;
					}
				}

				if (!pushed && stage == 2)
				{
					// Stage 2 searches the row behind from xPrevR to xr.
					y = sp.y - sp.dir;
					if ((y >= x.minY) && (y < x.height))
					{
						for (; k <= sp.xr; ++k)
						{
							if ((!x.visited[y, k]) && (!x.TestPixel(k, y)))
							{
								x.stack.Push(sp);
								sp.x = k;
								sp.y = y;
								sp.dir = -sp.dir;
								sp.xPrevL = sp.xl;
								sp.xPrevR = sp.xr;
								sp.labelNum = 2;
								pushed = true;
								break;
							}
						}
					}
				}

				if (pushed)
				{
					fillSpan = true;
					continue;
				}

				// The fill ends once nothing is found and the stack is empty.
				if (x.stack.Count <= 0)
				{
					break;
				}

				// After a pop, scanning resumes just right of the child's span, in the stage its
				// labelNum recorded.
				k = sp.xr + 1;
				stage = sp.labelNum;
				sp = x.stack.PopItem();
				fillSpan = false;
			}
		}

		/// <summary>
		/// Holds the fill limits, the bounding box, the stack and a reusable pixel for reading the
		/// DIB.
		/// </summary>
		private class FillContext
		{
			public bool[,] visited;
			public int minX;
			public int minY;
			public int width;
			public int height;
			public int left;
			public int top;
			public int right;
			public int bottom;
			public IImGearPixelChecker pixelChecker;
			public LabelStack stack;
			ImGearDIB dib;
			ImGearPixel tempPixel;
			byte[] tempPixel8;
			short[] tempPixel16;
			int[] tempPixel32;
			byte[] colorValues8;
			short[] colorValues16;
			int[] colorValues32;

			public FillContext(ImGearDIB ddib)
			{
				dib = ddib;
				tempPixel = new ImGearPixel(dib.ChannelCount, dib.BitsPerChannel);
				tempPixel8 = null;
				tempPixel16 = null;
				tempPixel32 = null;
				colorValues8 = null;
				colorValues16 = null;
				colorValues32 = null;

				// Typed array views are cached only for 8, 16 and 32 bits per channel; other
				// depths leave them null.
				switch (dib.BitsPerChannel)
				{
					case 8:
						tempPixel8 = (byte[])tempPixel.Channels;
						colorValues8 = (byte[])((ArrayDIB)dib).Pixels;
						break;
					case 16:
						tempPixel16 = (short[])tempPixel.Channels;
						colorValues16 = (short[])((ArrayDIB)dib).Pixels;
						break;
					case 32:
						tempPixel32 = (int[])tempPixel.Channels;
						colorValues32 = (int[])((ArrayDIB)dib).Pixels;
						break;
				}
			}

			/// <summary>
			/// Loads pixel (i, j) into tempPixel and returns the checker's answer; true stops the
			/// fill there.
			/// </summary>
			public bool TestPixel(int i, int j)
			{
				int channelCount = dib.ChannelCount;

				if (dib is RunLengthDib)
				{
					tempPixel[0] = ((RunLengthDib)dib).ReadPixel(i, j);
				}
				else
				{
					// Channels lie side by side, so with 3 channels, x=4 starts at the row offset
					// plus 12.
					int pos = ((ArrayDIB)dib).GetRowOffset(j) + i * channelCount;
					switch (dib.BitsPerChannel)
					{
						case 8:
							for (int k = 0; k < channelCount; ++k)
							{
								tempPixel8[k] = colorValues8[k + pos];
							}
							break;
						case 16:
							for (int k = 0; k < channelCount; ++k)
							{
								tempPixel[k] = colorValues16[k + pos];
							}
							break;
						case 32:
							for (int k = 0; k < channelCount; ++k)
							{
								tempPixel32[k] = colorValues32[k + pos];
							}
							break;
					}
				}

				return pixelChecker.CheckPixel(tempPixel);
			}
		}

		public static ImGearROIMask CreateRegionMask(ImGearDIB dib, ImGearPoint seed, IImGearPixelChecker checker)
		{
			bool[,] mask = new bool[dib.Height, dib.Width];
			Array.Clear(mask, 0, mask.Length);

			FillContext x = new FillContext(dib);
			x.visited = mask;
			x.left = seed.X;
			x.top = seed.Y;
			x.right = seed.X;
			x.bottom = seed.Y;
			x.minX = 0;
			x.minY = 0;
			x.width = dib.Width;
			x.height = dib.Height;
			x.pixelChecker = checker;
			x.stack = new LabelStack();
			FloodFill(ref x, seed.X, seed.Y);

			// left=2 and right=7 give a width of 6.
			int width = x.right - x.left + 1;
			int height = x.bottom - x.top + 1;
			RunLengthDib bitmap = ImGearROIMask.FromBooleanGrid(width, height, mask, x.left, x.top);

			return new ImGearROIMask(x.left, x.top, ImGearRasterPage.CreateFromDIB(bitmap));
		}
	}
}
