using System;
using System.Collections;

namespace ImageGear.Core
{
	/// <summary>
	/// Holds information about display channel. If the channel visibility 
	/// is false, it will not affect display.
	/// </summary>
	public class ImGearDisplayChannel
	{
		/// <summary>
		/// Determines if image channel information will participate in display.
		/// </summary>
		public bool Visible = true;

		/// <summary>
		/// Constructor of ImGearDisplayChannel class.
		/// </summary>
		public ImGearDisplayChannel() {}
	}

	/// <summary>
	/// Array of ImGearDisplayChannel objects (a wrapper around
	/// ImGearDisplayChannel[] class as per .NET Class Design Guidelines)
	/// </summary>
	/// <remarks>
	/// If the channel visibility is false, it will not affect display.
	/// Channels are created with Visible property set to true, unless
	/// the DIB's ExtraChannelInfo specifies the channel as a mask
	/// (ImGearExtraChannelType.Mask) in which case Visible
	/// property of the channel is set to false.
	/// </remarks>
	public class ImGearDisplayChannels : ICollection
	{
		/// <summary>
		/// Holds one entry per DIB channel, in channel order.
		/// </summary>
		private ArrayList _channels = new ArrayList();

		/// <summary>
		/// Constructor of ImGearDisplayChannels class.
		/// </summary>
		/// <param name="parentDib">ImGearDIB object; to be used internally and not public to callers.</param>
		internal ImGearDisplayChannels(ImGearDIB parentDib)
		{
			if (parentDib.ExtraChannelInfo == null)
			{
				for (int i = 0; i < parentDib.ChannelCount; i++)
				{
					this._channels.Add(new ImGearDisplayChannel());
				}
			}
			else
			{
				// Extra channels take the last ExtraChannelInfo.Length positions. For example,
				// with 5 channels and 2 extra, indices 3 and 4 map to entries 0 and 1.
				int DisplayChennelIndex = parentDib.ChannelCount - parentDib.ExtraChannelInfo.Length;
				for (int i = 0; i < parentDib.ChannelCount; i++)
				{
					this._channels.Add(new ImGearDisplayChannel());
					if (i >= DisplayChennelIndex)
					{
						// Mask channels start hidden; every other channel starts visible.
						if ( parentDib.ExtraChannelInfo[i-DisplayChennelIndex].Type == ImGearExtraChannelType.Mask)
						{
							((ImGearDisplayChannel)(this._channels[i])).Visible = false;
						}
					}
				}
			}
		}

		/// <summary>
		/// Returns ImGearDisplayChannel class object at specified index.
		/// </summary>
		/// <param name="index">Zero-based index of current display channel.</param>
		/// <returns>ImGearDisplayChannel class object.</returns>
		public ImGearDisplayChannel this[int index]
		{
			get
			{
				return ((ImGearDisplayChannel)(this._channels[index]));
			}
			set
			{
				this._channels[index] = value;
			}
		}

		/// <summary>
		/// Gets a value indicating whether access to ImGearDisplayChannel is synchronized (thread-safe).
		/// This function returns true if this class is thread safe.
		/// </summary>
		public bool IsSynchronized
		{
			get
			{
				return this._channels.IsSynchronized;
			}
		}

		/// <summary>
		/// Gets number of elements associated with ImGearDisplayChannels class.
		/// </summary>
		public int Count
		{
			get
			{
				return this._channels.Count;
			}
		}

		/// <summary>
		/// Copies the entire ImGearDisplayChannel array to a compatible one-dimensional array, starting at the specified index of the target array.
		/// </summary>
		/// <param name="array">One-dimensional ImGearDisplayChannel array that is the destination of the elements copied from ICollection. The array must have zero-based indexing.</param>
		/// <param name="index">Zero-based index in array at which copying begins.</param>
		public void CopyTo(Array array, int index)
		{
			// Only ImGearDisplayChannel[] targets are accepted; any other array type raises
			// INVALID_TYPE.
			if (array is ImGearDisplayChannel[])
			{
				this._channels.CopyTo(array, index);
			}
			else
			{
				ImGearException.ThrowError(ImGearErrorCodes.INVALID_TYPE);
			}
		}

		/// <summary>
		/// Gets an object that can be used to synchronize access to ImGearDisplayChannels.
		/// </summary>
		public object SyncRoot
		{
			get
			{
				return this._channels.SyncRoot;
			}
		}

		/// <summary>
		/// Gets IEnumerator iterator which allows to access elements from this collection in a for-each manner.
		/// </summary>
		public System.Collections.IEnumerator GetEnumerator()
		{
			return this._channels.GetEnumerator();
		}
	}
}
