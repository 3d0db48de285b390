using System;
using App.Metadata;

namespace ImageGear.Core
{
	/// <summary>
	/// Specifies color space.
	/// </summary>
	public struct ImGearColorSpace
	{
		/// <summary>
		/// Entries that are not set here stay 0, which ColorChannelCount reports for any color
		/// model missing from this table.
		/// </summary>
		static ImGearColorSpace()
		{
			s_ColorChannelsQty[(int)ImGearColorSpaceIDs.None] = 0;
			s_ColorChannelsQty[(int)ImGearColorSpaceIDs.Indexed] = 1;
			s_ColorChannelsQty[(int)ImGearColorSpaceIDs.Grayscale] = 1;
			s_ColorChannelsQty[(int)ImGearColorSpaceIDs.RGB] = 3;
			s_ColorChannelsQty[(int)ImGearColorSpaceIDs.P] = 3;
			s_ColorChannelsQty[(int)ImGearColorSpaceIDs.Y] = 3;
			s_ColorChannelsQty[(int)ImGearColorSpaceIDs.YCC] = 3;
			s_ColorChannelsQty[(int)ImGearColorSpaceIDs.HSV] = 3;
			s_ColorChannelsQty[(int)ImGearColorSpaceIDs.HLS] = 3;
			s_ColorChannelsQty[(int)ImGearColorSpaceIDs.Lab] = 3;
			s_ColorChannelsQty[(int)ImGearColorSpaceIDs.Luv] = 3;
			s_ColorChannelsQty[(int)ImGearColorSpaceIDs.CMYK] = 4;
			s_ColorChannelsQty[(int)ImGearColorSpaceIDs.XYZ] = 3;
		}

		/// <summary>
		/// Number of color channels per color space.
		/// </summary>
		private static int[] s_ColorChannelsQty = new int[255];

		private ImGearColorSpaceIDs m_Value;

		/// <summary>
		/// Creates instance of ColorSpace class. If color space ID or combination passed is not supported, <see cref="ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE"/> error code will be thrown.
		/// </summary>
		/// <param name="value">Initial color  space ID or combination.</param>
		public ImGearColorSpace(ImGearColorSpaceIDs value)
		{
			if (!IsWellFormed(value))
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "ColorSpace identifier or combination is invalid.", (int)value);

			this.m_Value = value;
		}

        /// <summary>
        /// Determines whether <see cref="ImGearColorSpace"/> has alpha-channel.
        /// </summary>
        public bool ContainsAlpha { get { return 0 != ((int)this.m_Value & 768); } }
		/// <summary>
		/// Determines whether <see cref="ImGearColorSpace"/> color channels are premultiplied by alpha.
		/// </summary>
		public bool IsPremultiplied { get { return 0 != ((int)this.m_Value & 512); } }
        /// <summary>
        /// Determines whether <see cref="ImGearColorSpace"/> has out-of-color-model channels.
        /// </summary>
        public bool ContainsExtra { get { return 0 != ((int)this.m_Value & 1024); } }

		/// <summary>
		/// Specifies color space ID combination. If ID or combination is not supported, <see cref="ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE"/> error code will be thrown.
		/// </summary>
		/// <seealso cref="ImGearColorSpaceIDs"/>
        public ImGearColorSpaceIDs Value
        {
            get
            {
                return this.m_Value;
            }
            set
            {
                if (!IsWellFormed(value))
                    ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "ColorSpace identifier or combination is invalid.", (int)value);

                this.m_Value = value;
            }
        }

		/// <summary>
		/// Gets component <see cref="ImGearColorSpace"/> color model.
		/// </summary>
		public ImGearColorSpaceIDs Color { get { return this.m_Value & ImGearColorSpaceIDs.ColorMask; } }
		/// <summary>
		/// Gets number of color channels.
		/// Computed by <see cref="Color"/> channel.
		/// </summary>
		public int ColorChannelCount { get { return s_ColorChannelsQty[(int)this.Color]; } }

		/// <summary>
		/// Gets number of alpha channels.
		/// Affected by <see cref="ContainsAlpha"/> channel.
		/// </summary>
		public int AlphaChannelCount { get { if (!ContainsAlpha) return 0; return 1; } }


        /// <summary>
        /// Gets number of channels that belong to color model.
        /// Equals to <see cref="ColorChannelCount"/> + <see cref="AlphaChannelCount"/>.
        /// </summary>
        internal int KnownChannelCount { get { return ColorChannelCount + AlphaChannelCount; } }

		/// <summary>
		/// Gets index of first alpha-channel, if present. Expected to be used for iteration through all channels.
		/// </summary>
		public int AlphaIndex { get { if (!ContainsAlpha) return -1; return ColorChannelCount; } }

		/// <summary>
		/// Gets index of first extra channel, if present. Expected to be used for iteration through all channels.
		/// </summary>
		public int ExtraStartIndex { get { if (!ContainsExtra) return -1; return ColorChannelCount + AlphaChannelCount; } }

		/// <summary>
		/// Gets extra channel count.
		/// </summary>
		/// <param name="totalChannelCount">Total channels count provided stand-alone.</param>
		/// <returns>Extra channel count.</returns>
		public int GetExtraChannelCount(int totalChannelCount)
		{
			// A negative result means fewer channels than the model needs; it is reported as zero.
			int extraCount = totalChannelCount - KnownChannelCount;

			if (!ContainsExtra || 0 >= extraCount)
				return 0;

			return extraCount;
		}

		/// <summary>
		/// Gets extra channel count as difference between total channel count and known count.
		/// </summary>
		/// <param name="channels">Array with channels to observe.</param>
		/// <returns>Extra channel count.</returns>
		public int GetExtraChannelCount(int[] channels)
		{
			return this.GetExtraChannelCount(channels.Length);
		}

		public static bool IsWellFormed(ImGearColorSpaceIDs value)
		{
			ImGearColorSpaceIDs color = value & ImGearColorSpaceIDs.ColorMask;
			if (!Enum.IsDefined(typeof(ImGearColorSpaceIDs), color))
				return false;

			// Only alpha alone is allowed, and only with grayscale or RGB; premultiplied alone or
			// with alpha is rejected.
			bool containsAlpha = 0 != ((int)value & 256), isPremultiplied = 0 != ((int)value & 512);
			if (!containsAlpha && !isPremultiplied)
				return true;

			if (containsAlpha)
			{
				if (isPremultiplied)
					return false;
			}

			return (ImGearColorSpaceIDs.Grayscale == color || ImGearColorSpaceIDs.RGB == color);
		}


		/// <summary>
		/// Determines whether color space is indexed, grayscale or extra.
		/// </summary>
		internal static bool IsSingleChannel(ImGearColorSpace h)
		{
			// Compares the whole value, so a grayscale space with alpha is not single-channel
			// here.
			return h.Value == ImGearColorSpaceIDs.Indexed || h.Value == ImGearColorSpaceIDs.Grayscale || h.Value == ImGearColorSpaceIDs.Extra;
		}

		/// <summary>
		/// Deteremines whether array of channel numbers and color space are well-formed
		/// </summary>
		/// <param name="h">Color space supposed to be well-formed.</param>
		/// <param name="i">Array of channels to be well-formed with color space.</param>
		internal static bool IsValidForChannels(ImGearColorSpace h, int[] i)
		{
			int col_channel_count = h.KnownChannelCount, extra_channel_count = h.GetExtraChannelCount(i);
			// The channel array has to match color, alpha and extra counts exactly; an extra flag
			// with no extra channels fails.
			if (i.Length != col_channel_count+extra_channel_count || (h.ContainsExtra && 0 == extra_channel_count))
				return false;

			int col_count = h.ColorChannelCount;
			while (0 != col_count--)
			{
                // The value for each color channel may not exceed the bit depth allowed for this
                // color model.
                if (i[col_count] > BitUtils.GetColorSpaceBits(h.Color))
					return false;
			}

			return (0 != (int)PixelStorage.a(i)) || ImGearColorSpace.IsSingleChannel(h);
		}
	}
}
