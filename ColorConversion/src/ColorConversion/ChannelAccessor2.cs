/*
 * Maps a list of channel bit depths to a pixel accessor and moves pixels between a typed raster
 * array and the Pixels buffer, one sample per channel. Create returns a run-length accessor when
 * PixelStorage reports run-length storage; otherwise it returns a byte, short or int accessor
 * chosen by the largest depth rounded up to a sample size. Callers Attach a raster and a start
 * offset first. Read and Write then advance Cursor by one sample per channel, and Read(position)
 * seeks to a pixel index. Writes go straight into the raster, so Flush has nothing to do here.
 */
namespace ColorConversion
{
    using System;
    using App.Metadata;
    using ImageGear.Core;

    // Reads and writes pixels whose channels are stored in 8, 16 or 32 bit samples.
    internal abstract class ChannelAccessor2 : PixelAccessor
    {
        public uint[] maxValues;
        public int[] channelSizes;

        protected ChannelAccessor2(int[] channels) : base(channels.Length)
        {
            // maxValues[i] is the largest sample allowed for channel i, looked up by that
            // channel's bit depth; every Write caps each sample at it.
            maxValues = new uint[channels.Length];
            for (int i = 0; i < maxValues.Length; i++)
            {
                maxValues[i] = MathHelper.MaxValuesByBitDepth[channels[i]];
            }
        }

        // Creates the accessor that fits the given channel depths.
        public static PixelAccessor Create(int[] channels)
        {
            if (PixelStorage.GetStorageType(channels) == PixelStorage.StorageType.RunLength)
            {
                return new RunLengthAccessor();
            }

            // BitUtils rounds the largest depth up, and the result picks the sample type; any size
            // other than 8, 16 or 32 bits reaches the error below, which reports the unrounded
            // largest depth.
            int sampleBits = BitUtils.RoundUpToChunk(BitUtils.GetMaxOf(channels));
            if (sampleBits == 8)
            {
                return new ByteChannelAccessor2(channels);
            }
            if (sampleBits == 16)
            {
                return new ShortChannelAccessor2(channels);
            }
            if (sampleBits == 32)
            {
                return new IntChannelAccessor2(channels);
            }

            ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Channel depth exceeded max. supported value.", BitUtils.GetMaxOf(channels));
            return null;
        }
    }

    internal class ByteChannelAccessor2 : ChannelAccessor2
    {
        private byte[] raster;
        protected int startOffset;

        public ByteChannelAccessor2(int[] channels) : base(channels)
        {
        }

        public override void Attach(object raster, int offset, int length)
        {
            this.raster = (byte[])raster;
            // startOffset keeps the raster offset of pixel 0 so that Read(position) can seek from
            // it.
            Cursor = startOffset = offset;
        }

        public override void Flush()
        {
        }

        public override uint[] Read()
        {
            for (int i = 0; i < Pixels.Length; i++)
            {
                // The returned array is Pixels itself, which the next Read fills again, so a
                // caller that keeps a pixel must copy it.
                Pixels[i] = raster[Cursor++];
            }
            return Pixels;
        }

        public override uint[] Read(int position)
        {
            // Position counts pixels, not samples: with 3 channels and offset 100, position 4 sets
            // Cursor to 112, reads 112 to 114 and leaves Cursor at 115 for a following Read().
            Cursor = startOffset + position * Pixels.Length;
            for (int i = 0; i < Pixels.Length; i++)
            {
                Pixels[i] = raster[Cursor++];
            }
            return Pixels;
        }

        public override void Write()
        {
            for (int i = 0; i < Pixels.Length; i++)
            {
                // Each sample is cast to a byte first and then capped at its channel's maximum
                // before it is stored.
                raster[Cursor++] = (byte)Math.Min((uint)(byte)Pixels[i], maxValues[i]);
            }
        }

        public override void Write(uint[] pixel)
        {
            for (int i = 0; i < Pixels.Length; i++)
            {
                // Works like Write() but takes its samples from pixel, which needs at least as
                // many entries as there are channels.
                raster[Cursor++] = (byte)Math.Min((uint)(byte)pixel[i], maxValues[i]);
            }
        }
    }

    internal class ShortChannelAccessor2 : ChannelAccessor2
    {
        private short[] raster;
        protected int startOffset;

        public ShortChannelAccessor2(int[] channels) : base(channels)
        {
        }

        public override void Attach(object raster, int offset, int length)
        {
            this.raster = (short[])raster;
            Cursor = startOffset = offset;
        }

        public override void Flush()
        {
        }

        public override uint[] Read()
        {
            for (int i = 0; i < Pixels.Length; i++)
            {
                // The short is read through ushort, so stored bit patterns come back as 0 to
                // 65535; a stored -1 reads as 65535.
                Pixels[i] = (ushort)raster[Cursor++];
            }
            return Pixels;
        }

        public override uint[] Read(int position)
        {
            Cursor = startOffset + position * Pixels.Length;
            for (int i = 0; i < Pixels.Length; i++)
            {
                Pixels[i] = (ushort)raster[Cursor++];
            }
            return Pixels;
        }

        public override void Write()
        {
            for (int i = 0; i < Pixels.Length; i++)
            {
                // The sample is cast to short, then compared in long so that a channel maximum of
                // 65535 fits.
                raster[Cursor++] = (short)Math.Min((long)(short)Pixels[i], (long)maxValues[i]);
            }
        }

        public override void Write(uint[] pixel)
        {
            for (int i = 0; i < Pixels.Length; i++)
            {
                raster[Cursor++] = (short)Math.Min((long)(short)pixel[i], (long)maxValues[i]);
            }
        }
    }

    internal class IntChannelAccessor2 : ChannelAccessor2
    {
        private int[] raster;
        private int startOffset;

        public IntChannelAccessor2(int[] channels) : base(channels)
        {
        }

        public override void Attach(object raster, int offset, int length)
        {
            this.raster = (int[])raster;
            Cursor = startOffset = offset;
        }

        public override void Flush()
        {
        }

        public override uint[] Read()
        {
            for (int i = 0; i < Pixels.Length; i++)
            {
                // The int is reinterpreted as uint, so a stored -1 reads as 4294967295.
                Pixels[i] = (uint)raster[Cursor++];
            }
            return Pixels;
        }

        public override uint[] Read(int position)
        {
            Cursor = startOffset + position * Pixels.Length;
            for (int i = 0; i < Pixels.Length; i++)
            {
                Pixels[i] = (uint)raster[Cursor++];
            }
            return Pixels;
        }

        public override void Write()
        {
            for (int i = 0; i < Pixels.Length; i++)
            {
                raster[Cursor++] = (int)Math.Min((long)(int)Pixels[i], (long)maxValues[i]);
            }
        }

        public override void Write(uint[] pixel)
        {
            for (int i = 0; i < Pixels.Length; i++)
            {
                raster[Cursor++] = (int)Math.Min((long)(int)pixel[i], (long)maxValues[i]);
            }
        }
    }
}
