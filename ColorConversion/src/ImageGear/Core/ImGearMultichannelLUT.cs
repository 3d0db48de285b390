/*
 * Holds one lookup table per channel, indexed from 0. The single-argument constructor leaves every
 * slot null for the caller to fill, and the other fills each slot with an unsigned full table of
 * the given depths. Clone copies each channel through that channel's own Clone, so every slot must
 * be set first.
 */
using System;

namespace ImageGear.Core
{
	public class ImGearMultichannelLUT : ICloneable
	{
		public ImGearMultichannelLUT(int channelCount)
		{
			this.channels = new ImGearLUT[channelCount];
		}

		public ImGearMultichannelLUT(int channelCount, int inputDepth, int outputDepth)
		{
			this.channels = new ImGearLUT[channelCount];
			for (int i = 0; i < channelCount; i++)
			{
				this.channels[i] = new ImGearFullLUT(inputDepth, false, outputDepth, false);
			}
		}

		public ImGearLUT this[int index]
		{
			get
			{
				return this.channels[index];
			}
			set
			{
				this.channels[index] = value;
			}
		}

		public int ChannelCount
		{
			get
			{
				return this.channels.Length;
			}
		}

		object ICloneable.Clone()
		{
			return this.Clone();
		}

		public ImGearMultichannelLUT Clone()
		{
			ImGearMultichannelLUT imGearMultichannelLUT = new ImGearMultichannelLUT(this.ChannelCount);
			for (int i = 0; i < this.ChannelCount; i++)
			{
				imGearMultichannelLUT[i] = this.channels[i].Clone();
			}
			return imGearMultichannelLUT;
		}

		protected ImGearLUT[] channels;
	}
}
