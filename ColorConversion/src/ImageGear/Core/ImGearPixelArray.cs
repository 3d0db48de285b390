/*
 * Holds dissociated pixels as one flat array of interleaved channel values, and picks the element
 * type (byte, short or int) from the channel bit depth as rounded by BitUtils.RoundUpToChunk. Both
 * constructors allocate pixelCount × channelCount elements. The indexer maps (pixel, channel) to
 * position pixel × channelCount + channel. PixelCount is derived from the array length instead of
 * being stored.
 */
using System;
using App.Metadata;
namespace ImageGear.Core
{
	/// <summary>
	/// Encapsulates temporary image pixels.
	/// </summary>
	/// <remarks>
	/// The <b>ImGearPixelArray</b> class represents an array of dissociated pixels. Reserved for internal purposes.
	/// It is used in some methods that operate on ImGearRasterPage instances.
	/// </remarks>
	public sealed class ImGearPixelArray 
	{
        /// <summary>
        /// The element type follows the rounded channel depth: 8 gives byte[], 16 gives short[] and
        /// 32 gives int[]. Any other rounded depth leaves this null. Callers cast it straight to
        /// the matching array type.
        /// </summary>
        internal System.Array Data;
		private int m_bitsPerChannel;
		private int m_channelCount;

		/// <summary/>
		public int ChannelCount { get { return this.m_channelCount; } }
		
		/// <summary/>
		public int PixelCount { get { return this.Data.Length / this.m_channelCount; } }
		/// <summary/>
		public ImGearPixelArray(int pixelCount, int channelCount, int bitsPerChannel) {
			// For example, 100 pixels of 3 channels allocate 300 elements of the chosen type.
			switch (BitUtils.RoundUpToChunk(bitsPerChannel)) {
				case 8: this.Data = new byte[pixelCount * channelCount];	break;
				case 16: this.Data = new short[pixelCount * channelCount];	break;
                case 32: this.Data = new int[pixelCount * channelCount]; break;
				default: this.Data = null;								break;
			}
			this.m_bitsPerChannel = bitsPerChannel;
			this.m_channelCount = channelCount;
        }

        /// <summary>
        /// Here width is the pixel count of one row. values is copied from index 0 for its own
        /// length, so a shorter source leaves the remaining elements zero.
        /// </summary>
        internal ImGearPixelArray(int width, int channelCount, int bitsPerChannel, System.Array values) {
            switch (BitUtils.RoundUpToChunk(bitsPerChannel))
            {
				case 8: this.Data = new byte[width * channelCount];	break;
				case 16: this.Data = new short[width * channelCount];	break;
                case 32: this.Data = new int[width * channelCount]; break;
				default: this.Data = null;								break;
            }
            if (this.Data != null)
                Array.Copy(values, this.Data, values.Length);
            this.m_bitsPerChannel = bitsPerChannel;
            this.m_channelCount = channelCount;
        }
		/// <summary>
		/// Provides index based access to source pixels.
		/// </summary>
		public int this[int pixel, int channel] { 
            get {			
                // Out-of-range indexes return 0 instead of throwing. With 3 channels and 12
                // elements, pixels 0 to 3 are valid, and pixel 1, channel 2 is read from position
                // 5.
                if (channel >= 0 && channel < this.m_channelCount && pixel >= 0 && pixel < this.Data.Length / this.m_channelCount) {
                    int position = pixel * this.m_channelCount + channel;
                    switch (BitUtils.RoundUpToChunk(this.m_bitsPerChannel))
                    {
                        case 8: return ((byte[])this.Data)[position];
                        case 16: return ((short[])this.Data)[position];
                        case 32: return ((int[])this.Data)[position];
                        default: return 0;
                    }
			    }
			    return 0;
		    }
		    set {
			    // Out-of-range writes are dropped silently. The value is cast to the element type,
			    // so 300 written into byte storage is stored as 44.
			    if (channel >= 0 && channel < this.m_channelCount && pixel >= 0 && pixel < this.Data.Length / this.m_channelCount) {
				    int position = pixel * this.m_channelCount + channel;
				    switch (BitUtils.RoundUpToChunk(this.m_bitsPerChannel))
				    {
				    case 8: 
					    ((byte[])this.Data)[position] = (byte)value; 
					    break;
				    case 16: 
					    ((short[])this.Data)[position] = (short)value; 
					    break;
				    case 32: 
					    ((int[])this.Data)[position] = (int)value; 
					    break;
				    }
			    }
		    }
        }
	}
}
