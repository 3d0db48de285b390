/*
 * Merges a rectangular area of a source pixel buffer into a destination buffer, combining channel
 * values in one of several arithmetic or bitwise modes. Merge picks a merger from the
 * destination's color space and bits per channel. The merger's constructor clips the area so it
 * fits in the destination. Merge then walks the clipped area row by row and pixel by pixel,
 * passing element offsets for both pixel arrays to the merger's Medge, which combines the selected
 * channels in place. The destination buffer is changed directly and the same object is returned.
 */
using ImageGear.Core;
using ImageGear.Processing;

namespace ColorConversion
{
	internal class PixelMerger
	{
		/// <summary>
		/// Returns dstDib in every case, so the result is seen only through its changed pixel
		/// array. When no merger applies, for example CMYK at 16 bits or any depth other than 8, 16
		/// or 32, nothing is changed.
		/// </summary>
		public static ImGearDIB Merge(global::App.Metadata.ArrayDIB dstDib, global::App.Metadata.ArrayDIB srcDib, int dstLeft, int dstTop, ImGearMergeModes mode, int channel, int count, IImGearRectangle rect)
		{
			MergeBase merger = null;

			// CmykByteMerger only forwards to ByteMerger, so 8-bit CMYK merges exactly like other
			// 8-bit data, and CMYK at other depths gets no merger.
			if (dstDib.ColorSpace.Value == ImGearColorSpaceIDs.CMYK)
			{
				if (dstDib.BitsPerChannel == 8)
				{
					merger = new CmykByteMerger(dstDib, srcDib, dstLeft, dstTop, mode, channel, count, rect);
				}
			}
			else
			{
				switch (dstDib.BitsPerChannel)
				{
					case 8:
						merger = new ByteMerger(dstDib, srcDib, dstLeft, dstTop, mode, channel, count, rect);
						break;
					case 16:
						merger = new ShortMerger(dstDib, srcDib, dstLeft, dstTop, mode, channel, count, rect);
						break;
					case 32:
						merger = new IntMerger(dstDib, srcDib, dstLeft, dstTop, mode, channel, count, rect);
						break;
				}
			}

			// An area that clipping removes entirely leaves Left past Right or Top past Bottom, so
			// the destination is returned untouched.
			if (merger == null || merger.Left > merger.Right || merger.Top > merger.Bottom)
			{
				return dstDib;
			}

			int srcStride = srcDib.GetRowStride();
			int dstStride = dstDib.GetRowStride();

			for (int row = 0; row < merger.Height; row++)
			{
				// Offsets are element indices into the pixel arrays. Left and Top address the
				// source area, and DstLeft and DstTop address where it lands. With stride 300,
				// three channels, Top 2, Left 4 and row 1, the source offset is 3*300+4*3 = 912.
				int srcOffset =	(merger.Top + row) * srcStride + merger.Left * merger.ChannelCount;
				int dstOffset =	(merger.DstTop + row) * dstStride + merger.DstLeft * merger.ChannelCount;

				for (int column = 0; column < merger.Width; column++)
				{
					// The destination offset goes first, matching the overrides' parameter order.
					// Each step advances one whole pixel of ChannelCount elements even when only
					// some channels are merged.
					merger.Medge(dstOffset, srcOffset);
					srcOffset += merger.ChannelCount;
					dstOffset += merger.ChannelCount;
				}
			}

			return dstDib;
		}

		/// <summary>
		/// Adds the destination placement and the mode to the source area and channel range kept by
		/// ChannelStatistics, and clips that area against the destination in its constructor.
		/// </summary>
		internal class MergeBase : ChannelStatistics
		{
			public int DstLeft;
			public int DstTop;

			public ImGearMergeModes Mode;

			public MergeBase(global::App.Metadata.ArrayDIB dstdib, global::App.Metadata.ArrayDIB srcdib, int dstleft, int dsttop, ImGearMergeModes mode, int channel, int count, IImGearRectangle rect) : base(srcdib, channel, count, rect)
			{
				DstLeft = dstleft; 
				DstTop = dsttop; 
				Mode = mode;

				// The given destination position is relative to the area's origin, so adding Left
				// and Top gives the absolute destination corner.
				DstLeft += Left;
				DstTop += Top;
				// A negative destination corner is clipped by moving the source start forward by
				// the same amount. For example, dstleft -3 with Left 2 gives DstLeft -1, so Left
				// becomes 3 and DstLeft becomes 0.
				if (DstLeft < 0) 
				{ 
					Left -= DstLeft; 
					DstLeft = 0;
				}
				if (DstTop < 0) 
				{ 
					Top -= DstTop; 
					DstTop = 0; 
				}
				// Trims the far edges so the last written column or row lies inside the
				// destination. With width 100, DstLeft 90, Left 0 and Right 19, Right becomes
				// 100-90+0-1 = 9, leaving 10 columns.
				if (DstLeft + Right - Left >= dstdib.Width)
				{
					Right = dstdib.Width - DstLeft + Left - 1;
				}
				if (DstTop + Bottom - Top >= dstdib.Height)
				{
					Bottom = dstdib.Height - DstTop + Top - 1;
				}
				// Width and Height come out zero or negative when clipping empties the area, which
				// is why Merge compares Left and Top with Right and Bottom before looping.
				Width = Right - Left + 1;
				Height = Bottom - Top + 1;
			}

			/// <summary>
			/// Does nothing here. Each element type overrides it to combine the channels of one
			/// pixel.
			/// </summary>
			public virtual void Medge(int srcoffset, int dstoffset)
			{
			}
		}

		/// <summary>
		/// Merges 8-bit data. Both pixel arrays must be byte[], or the casts in the constructor
		/// throw.
		/// </summary>
		internal class ByteMerger : MergeBase
		{
			private byte[] src;
			private byte[] dst;

			public ByteMerger(global::App.Metadata.ArrayDIB dstdib, global::App.Metadata.ArrayDIB srcdib, int dstleft, int dsttop, ImGearMergeModes mode, int channel, int count, IImGearRectangle rect) 
				: base(dstdib, srcdib, dstleft, dsttop, mode, channel, count, rect)
			{
				src = (byte[])srcdib.Pixels;
				dst = (byte[])dstdib.Pixels;
			}

			public override void Medge(int dstoffset, int srcoffset)
			{
				// Only channels FirstChannel through LastChannel of the pixel are touched, and a
				// mode missing from the switch leaves the destination unchanged.
				for (int i = FirstChannel; i <= LastChannel; i++)
				{
					int value;
					switch (Mode)
					{
						case ImGearMergeModes.ADD:
							// The sum is formed in int, so 200 + 100 = 300 is clamped to
							// MaxValues[i] instead of wrapping in the byte.
							value = dst[dstoffset + i] + src[srcoffset + i];
							dst[dstoffset + i] = value > MaxValues[i] ? (byte)MaxValues[i] : (byte)value;
							break;

						case ImGearMergeModes.ADD_SIGN_CENTERED:
							// Treats half the maximum as zero. With a maximum of 255, 200 + 100 -
							// 127 = 173, and results are clamped to the range from 0 to the
							// maximum.
							value = dst[dstoffset + i] + src[srcoffset + i] - (MaxValues[i] >> 1);
							if (value > MaxValues[i])
							{
								dst[dstoffset + i] = (byte)MaxValues[i];
							}
							else if (value < 0)
							{
								dst[dstoffset + i] = 0;
							}
							else
							{
								dst[dstoffset + i] = (byte)value;
							}
							break;

						case ImGearMergeModes.DIVIDE:
							value = src[srcoffset + i];
							// A zero divisor gives 0 for a zero dividend and the channel maximum
							// otherwise. Nonzero divisors use truncating integer division, so 200
							// / 3 stores 66.
							if (value == 0) 
							{
								dst[dstoffset + i] = (dst[dstoffset + i] == 0) ? (byte)0 : (byte)MaxValues[i];
							} 
							else
							{
								dst[dstoffset + i] = (byte)(dst[dstoffset + i] / value);
							}
							break;

						case ImGearMergeModes.AND:
							value = dst[dstoffset + i] & src[srcoffset + i];
							if (value > MaxValues[i])
							{
								dst[dstoffset + i] = (byte)MaxValues[i];
							}
							else
							{
								dst[dstoffset + i] = (byte)value;
							}
							break;

						case ImGearMergeModes.MULT:
							// The product is formed in int, so 20 * 20 = 400 is clamped to 255
							// when that is the maximum.
							value = dst[dstoffset + i] * src[srcoffset + i];
							if (value > MaxValues[i])
							{
								dst[dstoffset + i] = (byte)MaxValues[i];
							}
							else
							{
								dst[dstoffset + i] = (byte)value;
							}
							break;

						case ImGearMergeModes.OR:
							value = dst[dstoffset + i] | src[srcoffset + i];
							if (value > MaxValues[i])
							{
								dst[dstoffset + i] = (byte)MaxValues[i];
							}
							else
							{
								dst[dstoffset + i] = (byte)value;
							}
							break;

						case ImGearMergeModes.OVER:
							dst[dstoffset + i] = src[srcoffset + i];
							break;

						case ImGearMergeModes.SUB:
							// A result below zero is clamped to 0, so 50 - 80 stores 0.
							value = dst[dstoffset + i] - src[srcoffset + i];
							if (value < 0)
							{
								dst[dstoffset + i] = 0;
							}
							else
							{
								dst[dstoffset + i] = (byte)value;
							}
							break;

						case ImGearMergeModes.XOR:
							// Unlike the other bitwise modes, XOR stores its result without
							// comparing it with the channel maximum.
							dst[dstoffset + i] ^= src[srcoffset + i];
							break;
					}
				}
			}
		}

		/// <summary>
		/// Adds nothing to ByteMerger, so 8-bit CMYK data goes through the same per-channel
		/// arithmetic.
		/// </summary>
		internal class CmykByteMerger : ByteMerger
		{
			public CmykByteMerger(global::App.Metadata.ArrayDIB dstdib, global::App.Metadata.ArrayDIB srcdib, int dstleft, int dsttop, ImGearMergeModes mode, int channel, int count, IImGearRectangle rect) 
				: base(dstdib, srcdib, dstleft, dsttop, mode, channel, count, rect)
			{
			}
		}

		/// <summary>
		/// Merges 16-bit data held as short[]. Most modes read the elements through ushort, so they
		/// count as 0 to 65535 rather than as signed values.
		/// </summary>
		internal class ShortMerger : MergeBase
		{
			private short[] src;
			private short[] dst;

			public ShortMerger(global::App.Metadata.ArrayDIB dstdib, global::App.Metadata.ArrayDIB srcdib, int dstleft, int dsttop, ImGearMergeModes mode, int channel, int count, IImGearRectangle rect) 
				: base(dstdib, srcdib, dstleft, dsttop, mode, channel, count, rect)
			{
				src = (short[])srcdib.Pixels;
				dst = (short[])dstdib.Pixels;
			}

			public override void Medge(int dstoffset, int srcoffset)
			{
				for (int i = FirstChannel; i <= LastChannel; i++)
				{
					int value;
					switch (Mode)
					{
						case ImGearMergeModes.ADD:
							// The ushort casts make a stored bit pattern such as -1 read as 65535
							// before the sum is clamped.
							value = (ushort)dst[dstoffset + i] + (ushort)src[srcoffset + i];
							dst[dstoffset + i] = value > MaxValues[i] ? (short)MaxValues[i] : (short)value;
							break;

						case ImGearMergeModes.ADD_SIGN_CENTERED:
							value = (ushort)dst[dstoffset + i] + (ushort)src[srcoffset + i] - (MaxValues[i] >> 1);
							if (value > MaxValues[i]) 
							{ 
								dst[dstoffset + i] = (short)MaxValues[i];
							}
							else if (value < 0) 
							{ 
								dst[dstoffset + i] = 0;
							}
							else
							{
								dst[dstoffset + i] = (short)value; 
							}
							break;

						case ImGearMergeModes.DIVIDE:
							value = (ushort)src[srcoffset + i];
							if (value == 0) 
							{
								dst[dstoffset + i] = (dst[dstoffset + i] == 0) ? (short)0 : (short)MaxValues[i];
								break;
							}
							dst[dstoffset + i] = (short)((ushort)dst[dstoffset + i] / value);
							break;

						case ImGearMergeModes.AND:
							value = dst[dstoffset + i] & src[srcoffset + i];
							if (value > MaxValues[i])
							{
								dst[dstoffset + i] = (short)MaxValues[i];
							}
							else
							{
								dst[dstoffset + i] = (short)value;
							}
							break;

						case ImGearMergeModes.MULT:
							// The product is formed in long and limited to the channel maximum, so
							// 300 * 300 = 90000 never wraps before it is narrowed to short.
							value = (int)System.Math.Min((long)(ushort)dst[dstoffset + i] * (ushort)src[srcoffset + i], MaxValues[i]);
							if (value > MaxValues[i])
							{
								dst[dstoffset + i] = (short)MaxValues[i];
							}
							else
							{
								dst[dstoffset + i] = (short)value;
							}
							break;

						case ImGearMergeModes.OR:
							value = (ushort)dst[dstoffset + i] | (ushort)src[srcoffset + i];
							if (value > MaxValues[i])
							{
								dst[dstoffset + i] = (short)MaxValues[i];
							}
							else
							{
								dst[dstoffset + i] = (short)value;
							}
							break;

						case ImGearMergeModes.OVER:
							// Copies the source element as it is, with no clamping to the channel
							// maximum.
							dst[dstoffset + i] = src[srcoffset + i];
							break;

						case ImGearMergeModes.SUB:
							value = (ushort)dst[dstoffset + i] - (ushort)src[srcoffset + i];
							if (value < 0)
							{
								dst[dstoffset + i] = 0;
							}
							else
							{
								dst[dstoffset + i] = (short)value;
							}
							break;

						case ImGearMergeModes.XOR:
							dst[dstoffset + i] ^= src[srcoffset + i];
							break;
					}
				}
			}
		}

		/// <summary>
		/// Merges 32-bit data held as int[], using the signed values directly.
		/// </summary>
		internal class IntMerger : MergeBase
		{
			private int[] src;
			private int[] dst;

			public IntMerger(global::App.Metadata.ArrayDIB dstdib, global::App.Metadata.ArrayDIB srcdib, int dstleft, int dsttop, ImGearMergeModes mode, int channel, int count, IImGearRectangle rect) 
				: base(dstdib, srcdib, dstleft, dsttop, mode, channel, count, rect)
			{
				src = (int[])srcdib.Pixels;
				dst = (int[])dstdib.Pixels;
			}

			public override void Medge(int dstoffset, int srcoffset)
			{
				for (int i = FirstChannel; i <= LastChannel; i++)
				{
					int value;
					switch (Mode)
					{
						case ImGearMergeModes.ADD:
							// At 32 bits the sum and product are formed in long and limited to the
							// channel maximum before narrowing.
							value = (int)System.Math.Min((long)dst[dstoffset + i] + src[srcoffset + i], MaxValues[i]);
							dst[dstoffset + i] = value > MaxValues[i] ? MaxValues[i] : value;
							break;

						case ImGearMergeModes.ADD_SIGN_CENTERED:
							value = dst[dstoffset + i] + src[srcoffset + i] - (MaxValues[i] >> 1);
							if (value > MaxValues[i])
							{
								dst[dstoffset + i] = MaxValues[i];
							}
							else if (value < 0)
							{
								dst[dstoffset + i] = 0;
							}
							else
							{
								dst[dstoffset + i] = value;
							}
							break;

						case ImGearMergeModes.DIVIDE:
							value = src[srcoffset + i];
							if (value == 0)
							{
								dst[dstoffset + i] = dst[dstoffset + i] == 0 ? 0 : MaxValues[i];
							}
							else
							{
								dst[dstoffset + i] = dst[dstoffset + i] / value;
							}
							break;

						case ImGearMergeModes.AND:
							value = dst[dstoffset + i] & src[srcoffset + i];
							if (value > MaxValues[i])
							{
								dst[dstoffset + i] = MaxValues[i];
							}
							else
							{
								dst[dstoffset + i] = value;
							}
							break;

						case ImGearMergeModes.MULT:
							value = (int)System.Math.Min((long)dst[dstoffset + i] * src[srcoffset + i], MaxValues[i]);
							if (value > MaxValues[i])
							{
								dst[dstoffset + i] = MaxValues[i];
							}
							else
							{
								dst[dstoffset + i] = value;
							}
							break;

						case ImGearMergeModes.OR:
							value = dst[dstoffset + i] | src[srcoffset + i];
							if (value > MaxValues[i])
							{
								dst[dstoffset + i] = MaxValues[i];
							}
							else
							{
								dst[dstoffset + i] = value;
							}
							break;

						case ImGearMergeModes.OVER:
							dst[dstoffset + i] = src[srcoffset + i];
							break;

						case ImGearMergeModes.SUB:
							value = dst[dstoffset + i] - src[srcoffset + i];
							if (value < 0)
							{
								dst[dstoffset + i] = 0;
							}
							else
							{
								dst[dstoffset + i] = value;
							}
							break;

						case ImGearMergeModes.XOR:
							dst[dstoffset + i] ^= src[srcoffset + i];
							break;
					}
				}
			}
		}
	}
}
