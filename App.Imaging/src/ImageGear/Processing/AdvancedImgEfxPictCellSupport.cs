/*
 * Supplies the sortable error record used by the mosaic matching matrix, a per-value histogram
 * that keeps its values ordered by count, and a sliding-window filter built on that histogram. For
 * each row and channel of a region, the filter slides a square window across the columns, adding
 * the entering column and removing the leaving one. It writes the value with the highest count in
 * the window, reading from a copy of the pixels so earlier outputs do not feed later windows.
 * Typed histogram subclasses map byte, sbyte, ushort and short samples onto a non-negative node
 * index and write results into the DIB's pixel array. LensSettings only holds lens effect
 * parameters.
 */
using App.Metadata;
using System;
using ImageGear.Core;
using ImageGear.Processing;

namespace ImageGear.Processing
{
	/// <summary>
	/// Structure contained matched index in the master image and the value
	/// of the matching error.
	/// <para>Namespace: <see cref="ImageGear.Processing"/></para>
	/// <para>Assembly: <para>ImageGear17.Processing.Advanced</para> <b>(in
	/// ImageGear17.Processing.Advanced.dll)</b><br/>Version: 17.3.3004.100</para>
	/// </summary>
	[Obsolete("diffstruct is an internal struct which will be removed from the public API in a future release." )]
	public struct diffstruct : IComparable
	{		
		/// <summary>
		/// Error value
		/// </summary>
		public double val;
		/// <summary>
		/// Index of the cell
		/// </summary>
		public int index;
		/// <summary>Compares the provided object to the value of this object.</summary>
		/// <param name="obj">An object of the same type as this object, to compare in value.</param>
		/// <returns>
		/// Less than zero if the value is less than the value of the provided object. 
		/// Zero if the value is equal to the value of the provided object. 
		/// Greater than zero if the value is greater than the provided object.
		/// </returns>
		/// <exception cref="T:System.ArgumentException">
		/// The provided object is not the same type as this object.
		/// </exception>
		public Int32 CompareTo(Object obj)
		{
			// Ordering uses only val, so Array.Sort ranks entries by matching error. obj must be a
			// diffstruct for the unboxing cast to succeed.
			return val.CompareTo(((diffstruct)obj).val);
		}
	}
}
namespace App.Imaging
{
	/// <summary>
	/// Holds one node per distinct sample value. Count is the number of times that value occurs in
	/// the current window, and Next/Previous link the node into the count-ordered list.
	/// </summary>
	internal class HistogramNode
	{
		public int ColorIndex;
		public int Count;
		public HistogramNode Next;
		public HistogramNode Previous;
		public HistogramNode()
		{
			Count = 0;
		}
	}

	/// <summary>
	/// Nodes sit in a doubly linked list between MinSentinel and MaxSentinel in nondecreasing count
	/// order, so the node just before MaxSentinel holds the most frequent value. Heads indexes
	/// nodes by value: 256 slots for up to 8 bits per channel, 65536 otherwise.
	/// </summary>
	internal class HistogramBase
	{
		protected HistogramNode[] Heads;
		protected HistogramNode MinSentinel;
		protected HistogramNode MaxSentinel;

		public HistogramBase(ArrayDIB dib)
		{
			int max_nodes = dib.BitsPerChannel <= 8 ? 256 : 65536;
			Heads = new HistogramNode[max_nodes];
			MaxSentinel = new HistogramNode();
			MinSentinel = new HistogramNode();
			// Live nodes have counts of at least 1. MaxSentinel's large count stops the forward
			// walk in Add before it, and MinSentinel's zero count stops the backward walk in
			// Remove.
			MaxSentinel.Count = 0xFFFFFF;
			MaxSentinel.Next = null;
			MinSentinel.Count = 0;
			MinSentinel.Previous = null;
		}

		/// <summary>
		/// Must run before the first Add for each window. It links the sentinels to each other and
		/// drops all nodes, so later Adds allocate fresh ones starting at count 0.
		/// </summary>
		public void Reset()
		{
			System.Array.Clear(Heads, 0, Heads.Length);
			MinSentinel.Next = MaxSentinel;
			MaxSentinel.Previous = MinSentinel;
		}

		public virtual int Color(int index)
		{
			return 0;
		}

		public void Unlink(HistogramNode node)
		{
			node.Previous.Next = node.Next;
			node.Next.Previous = node.Previous;
		}

		/// <summary>
		/// Parameter order is (node, next, previous); node ends up between previous and next.
		/// </summary>
		public void InsertBetween(HistogramNode node, HistogramNode next, HistogramNode previous)
		{
			next.Previous = previous.Next = node;
			node.Previous = previous;
			node.Next = next;
		}

		/// <summary>
		/// Decrements the count of the value at the buffer index. At zero the node leaves the list;
		/// otherwise it moves back past neighbours with higher counts to keep the order. Its slot
		/// in Heads remains, so a later Add of the same value reuses it from count 0 and reinserts
		/// it at the low end.
		/// </summary>
		public void Remove(int index)
		{
			HistogramNode node = Heads[Color(index)];
			if ((node.Count = node.Count - 1) == 0)
			{
				Unlink(node);
				node.Previous = node.Next = null;
				return;
			}
			HistogramNode position = node;
			while (position.Previous != null && node.Count < position.Previous.Count)
			{
				position = position.Previous;
			}
			if (position != node)
			{
				Unlink(node);
				InsertBetween(node, position, position.Previous);
			}
		}

		public virtual void SetBuffer(Array buffer)
		{
		}

		public virtual void GetFirstColor(int index)
		{
		}

		/// <summary>
		/// Increments the count of the value at the buffer index. A value reaching count 1 enters
		/// right after MinSentinel; otherwise it moves forward past neighbours with lower counts.
		/// With counts A=1, B=2, C=2 in that order, bumping A to 2 leaves it in place because ties
		/// do not move, while bumping B to 3 moves it past C.
		/// </summary>
		public void Add(int index)
		{
			int color = Color(index);
			HistogramNode node = Heads[color];
			if (node == null)
			{
				node = new HistogramNode();
				Heads[color] = node;
			}
			node.ColorIndex = color;
			if ((node.Count = node.Count + 1) == 1)
			{
				InsertBetween(node, MinSentinel.Next, MinSentinel);
				return;
			}
			HistogramNode position = node;
			while (position.Next != null && node.Count > position.Next.Count)
			{
				position = position.Next;
			}
			if (position != node)
			{
				Unlink(node);
				InsertBetween(node, position.Next, position);
			}
		}
	}

	/// <summary>
	/// Reads samples from the array passed to SetBuffer and writes results into the DIB's own pixel
	/// array, so SetBuffer must be called before Add or Remove.
	/// </summary>
	internal class ByteHistogram : HistogramBase
	{
		private byte[] output;
		private byte[] source;

		public ByteHistogram(ArrayDIB dib) : base(dib)
		{
			output = (byte[])dib.Pixels;
		}

		public override void SetBuffer(Array buffer)
		{
			source = (byte[])buffer;
		}

		public override int Color(int index)
		{
			return source[index];
		}

		public override void GetFirstColor(int index)
		{
			// Writes the highest-count value, the node just before MaxSentinel, into the output
			// pixel.
			output[index] = (byte)MaxSentinel.Previous.ColorIndex;
		}
	}

	internal class SByteHistogram : HistogramBase
	{
		private sbyte[] output;
		private sbyte[] source;

		public SByteHistogram(ArrayDIB dib) : base(dib)
		{
			output = (sbyte[])dib.Pixels;
		}

		public override void SetBuffer(Array buffer)
		{
			source = (sbyte[])buffer;
		}

		public override int Color(int index)
		{
			// Shift into the non-negative range so the value can index the node table.
			return source[index] + 128;
		}

		public override void GetFirstColor(int index)
		{
			// Undoes the +128 shift from Color, mapping node 0 back to -128.
			output[index] = (sbyte)(MaxSentinel.Previous.ColorIndex - 128);
		}
	}

	internal class UShortHistogram : HistogramBase
	{
		private ushort[] output;
		private ushort[] source;

		public UShortHistogram(ArrayDIB dib) : base(dib)
		{
			output = (ushort[])dib.Pixels;
		}

		public override void SetBuffer(Array buffer)
		{
			source = (ushort[])buffer;
		}

		public override int Color(int index)
		{
			return source[index];
		}

		public override void GetFirstColor(int index)
		{
			output[index] = (ushort)MaxSentinel.Previous.ColorIndex;
		}
	}

	internal class ShortHistogram : HistogramBase
	{
		private short[] output;
		private short[] source;

		public ShortHistogram(ArrayDIB dib) : base(dib)
		{
			output = (short[])dib.Pixels;
		}

		public override void SetBuffer(Array buffer)
		{
			source = (short[])buffer;
		}

		public override int Color(int index)
		{
			// Shift into the non-negative range so the value can index the node table.
			return source[index] + 32768;
		}

		public override void GetFirstColor(int index)
		{
			output[index] = (short)(MaxSentinel.Previous.ColorIndex - 32768);
		}
	}


	/// <summary>
	/// Picks the histogram type that matches the sample array: unsigned or signed, and 8 bits or
	/// fewer versus wider.
	/// </summary>
	internal class MedianFilter : ColorConversion.SourceRegion
    {
        private ArrayDIB targetDib;
        private HistogramBase histogram;
        private int windowSize;

        public MedianFilter(ImGearDIB dib, int brushSize, IImGearRectangle rect) : base(dib, rect)
        {
            targetDib = (ArrayDIB)dib;
            windowSize = brushSize;
            if (!targetDib.Signed)
            {
                if (targetDib.BitsPerChannel <= 8)
                {
                    histogram = new ByteHistogram(targetDib);
                    return;
                }
                histogram = new UShortHistogram(targetDib);
                return;
            }
            if (targetDib.BitsPerChannel <= 8)
            {
                histogram = new SByteHistogram(targetDib);
                return;
            }
            histogram = new ShortHistogram(targetDib);
        }

        /// <summary>
        /// Windows smaller than 2 return without changing the image. Window rows run from row -
        /// half + 1 to row + half, and columns likewise. So windowSize 4 covers rows row - 1 to row
        /// + 2, and size 3 gives half 1 and a 2 x 2 window. Samples outside the region bounds are
        /// clamped to its edge, repeating border pixels.
        /// </summary>
        private void Run()
        {
            if (windowSize < 2)
            {
                return;
            }
            int channels = targetDib.ChannelCount;

            // Reading from and writing into the same raster, so the histogram works on a copy.
            Array buffer = Array.CreateInstance(targetDib.Pixels.GetType().GetElementType(), targetDib.Pixels.Length);
            System.Array.Copy(targetDib.Pixels, 0, buffer, 0, buffer.Length);
            histogram.SetBuffer(buffer);
            int stride = targetDib.GetRowStride();
            int half = windowSize / 2;

            for (int row = Top; row <= Bottom; ++row)
            {
                for (int channel = 0; channel < channels; ++channel)
                {
                    int target = targetDib.GetRowOffset(row) + channel;
                    histogram.Reset();
                    int top = -half + 1 + row;
                    int bottom = half + row;
                    int left = -half + 1 + base.Left;
                    int right = half + base.Left;
                    for (int column = base.Left; column <= Right; ++column)
                    {
                        // At the first column the whole clamped window is added. After that the
                        // window slides by one column: the column that left (left - 1) is removed
                        // and the new right column is added, both clamped to the region. The
                        // histogram then holds the same samples a full rebuild would give.
                        int removedColumn = left <= base.Left ? base.Left : left - 1;
                        int addedColumn = right > Right ? Right : right;
                        for (int y = top; y <= bottom; ++y)
                        {
                            int clampedRow = y < Top ? Top : (y > Bottom ? Bottom : y);
                            if (column == base.Left)
                            {
                                for (int x = left; x <= right; ++x)
                                {
                                    int clampedColumn = x < base.Left ? base.Left : (x > Right ? Right : x);
                                    histogram.Add(clampedRow * stride + clampedColumn * channels + channel);
                                }
                            }
                            else
                            {
                                histogram.Remove(clampedRow * stride + removedColumn * channels + channel);
                                histogram.Add(clampedRow * stride + addedColumn * channels + channel);
                            }
                        }
                        // Writes the most frequent value into the target pixel, then advances to
                        // the same channel of the next pixel.
                        histogram.GetFirstColor(target);
                        target += channels;
                        left++;
                        right++;
                    }
                }
            }
        }

        /// <summary>
        /// Filters dib in place over rect and returns the same object.
        /// </summary>
        public static ImGearDIB Apply(ImGearDIB dib, int brushSize, IImGearRectangle rect)
        {
            MedianFilter filter = new MedianFilter(dib, brushSize, rect);
            filter.Run();
            return dib;
        }
    }

    /// <summary>
    /// The constructor sets nothing, so numeric fields start at 0, Enabled at false and the lens
    /// fields at null.
    /// </summary>
    internal class LensSettings
    {
        public double Amount;

        public double Factor;

        public AT_LENS_CIRCLE CircleLens;

        public AT_LENS_CIRCLE[] CircleLenses;

        public AT_LENS_RAINBOW[] RainbowLenses;

        public bool Enabled;

        public LensSettings()
        {
        }
    }
}
