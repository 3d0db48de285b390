using System;
using App.Metadata;

namespace ImageGear.Core
{
	/// <summary>
	/// Represents an image gear (ImGear) image pixel.
	/// </summary>
	public sealed class ImGearPixel : ICloneable
	{
		internal Array Channels;
		internal int BitDepth;

		/// <summary>
		/// Initializes a new instance of the <see cref="ImGearPixel"/> class. 
		/// </summary>
		/// <param name="channelCount"> An integer that specifies the number of channels in the pixel. </param>
		/// <param name="bitsPerChannel"> An integer that specifies the number of bits per channel in the pixel. </param>
		/// <remarks>
		/// <para>valid bitsPerChannel values are:</para>
		/// <list type="bullet">
		///     <listheader>
		///         <description>bitsPerChannel value</description>
		///         <description>Description</description>
		///     </listheader>
		///     <item>
		///         <term>bitsPerChannel = 1</term>
		///         <description>binary images only</description>
		///     </item>
		///     <item>
		///         <term>bitsPerChannel = 4</term>
		///         <description>not all formats may support as direct input but may be read and converted by ImGearPage </description>
		///     </item>
		///     <item>
		///         <term>bitsPerChannel = 8</term>
		///         <description>unsigned 8-bit values</description>
		///     </item>
		///     <item>
		///         <term>bitsPerChannel = 16</term>
		///         <description>signed 16-bit values</description>
		///     </item>
		///     <item>
		///         <term>bitsPerChannel = 32</term>
		///         <description>signed 32-bit values</description>
		///     </item>
		/// </list>
		/// </remarks>
		public ImGearPixel(int channelCount, int bitsPerChannel)
		{
			// The storage type follows the bit count rounded up to a whole chunk, so depths like 1
			// or 4 may share byte storage, while other results leave Channels null and
			// ChannelCount will throw.
			switch (BitUtils.RoundUpToChunk(bitsPerChannel))
			{
				case 8:
					Channels = new byte[channelCount];
					break;

				case 16:
					Channels = new Int16[channelCount];
					break;

				case 32:
					Channels = new Int32[channelCount];
					break;

				default:
					Channels = null;
					break;
			}
			this.BitDepth = bitsPerChannel;
		}

		#region public properties
		/// <summary>
		/// Gets the number of channels in the pixel.
		/// </summary>
		/// <value>
		/// An integer that indicates the number of channels in the pixel.
		/// </value>
		public int ChannelCount
		{
			get { return Channels.Length; }
		}

		/// <summary>
		/// Gets the number of bits per channel.
		/// </summary>
		/// <value>
		/// An integer that specifies the number of bits per channel.
		/// </value>
		/// <remarks>
		/// <para>valid bitsPerChannel values are:</para>
		/// <list type="bullet">
		///     <listheader>
		///         <description>bitsPerChannel value</description>
		///         <description>Description</description>
		///     </listheader>
		///     <item>
		///         <term>bitsPerChannel = 1</term>
		///         <description>binary images only</description>
		///     </item>
		///     <item>
		///         <term>bitsPerChannel = 4</term>
		///         <description>not all formats may support as direct input but may be read and converted by ImGearPage </description>
		///     </item>
		///     <item>
		///         <term>bitsPerChannel = 8</term>
		///         <description>unsigned 8-bit values</description>
		///     </item>
		///     <item>
		///         <term>bitsPerChannel = 16</term>
		///         <description>signed 16-bit values</description>
		///     </item>
		///     <item>
		///         <term>bitsPerChannel = 32</term>
		///         <description>signed 32-bit values</description>
		///     </item>
		/// </list>
		/// </remarks>
		public int BitsPerChannel
		{
			get { return BitDepth; }
		}

		/// <summary>
		/// Gets or sets the pixel channel component specified by channel.
		/// </summary>
		/// <value>
		/// Specifies the channel of the pixel to get or set.
		/// </value>
		public int this[int index]
		{
			get
			{
				if ((index >= 0) && (index < this.Channels.Length))
				{
					// This switch uses the rounded BitDepth, so a pixel made with 1 or 4 bits
					// reads its byte storage.
					switch (BitUtils.RoundUpToChunk(BitDepth))
					{
						case 8:
							// Bytes read as 0 to 255; 16- and 32-bit channels keep their sign.
							return (int)(((byte[])Channels)[index]);

						case 16:
							return (int)(((short[])Channels)[index]);

						case 32:
							return ((int[])Channels)[index];
					}
				}
				return 0;
			}
			set
			{
				// Both conditions can never hold at once, so an out-of-range index reaches the
				// array and fails there rather than here.
				if ((index < 0) && (index >= this.Channels.Length))
				{
					ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Incorrect channel specified.", index);
				}

				switch (BitUtils.RoundUpToChunk(BitDepth))
				{
					case 8:
						((byte[])Channels)[index] = (byte)value;
						break;

					case 16:
						((short[])Channels)[index] = (Int16)value;
						break;

					case 32:
						((Int32[])Channels)[index] = value;
						break;
				}
			}
		}
		#endregion

		#region ICloneable Members

		object ICloneable.Clone()
		{
			return Clone();
		}

		/// <summary>
		/// Returns a copy of the pixel.
		/// </summary>
		/// <returns>
		/// An ImGearPixel whose members have the same values as this object.
		/// </returns>
		public ImGearPixel Clone()
		{
			// The copy is made with the same BitDepth, so its storage type matches and Array.Copy
			// needs no conversion.
			ImGearPixel pixel = new ImGearPixel(Channels.Length, BitDepth);
			Array.Copy(Channels, 0, pixel.Channels, 0, Channels.Length);
			return pixel;
		}
		#endregion
	}
}
