/*
 * Converts one pixel's channel values between storage depths, with one DepthConverter per channel
 * built from matching entries of the source and destination depth arrays. The Forward methods read
 * consecutive elements of a packed byte, short or int array into a uint array. The Backward
 * methods write a uint array back into a packed array, narrowing each value to the element type.
 */
namespace ColorConversion {
    using App.Metadata;
    using System.Runtime;

    internal sealed class ChannelMapper {
        private DepthConverter[] converters;

        public ChannelMapper(int[] source, int[] destination) {
            // The channel count comes from source, so destination must have at least as many
            // entries.
            this.converters = new DepthConverter[source.Length];
            for (int i = 0; i < source.Length; i++) {
                this.converters[i] = DepthConverter.CreateConverter(source[i], destination[i]);
            }
        }

        public void ForwardBytes(byte[] Source, int index, uint[] Destination) {
            for (int i = 0; i < this.converters.Length; i++) {
                // Index advances once per channel, so the caller passes the position of the
                // pixel's first channel value.
                Destination[i] = this.converters[i].Forward(Source[index++]);
            }
        }

        public void ForwardShorts(short[] Source, int index, uint[] Destination) {
            for (int i = 0; i < this.converters.Length; i++) {
                // Casting through ushort keeps 16-bit values in 0..65535 instead of sign-extending
                // negative shorts into large uint values.
                Destination[i] = this.converters[i].Forward((ushort) Source[index++]);
            }
        }

        public void ForwardInts(int[] Source, int index, uint[] Destination) {
            for (int i = 0; i < this.converters.Length; i++) {
                Destination[i] = this.converters[i].Forward((uint) Source[index++]);
            }
        }

        public void BackwardBytes(uint[] Source, byte[] Destination, int index) {
            for (int i = 0; i < this.converters.Length; i++) {
                Destination[index++] = (byte) this.converters[i].Backward(Source[i]);
            }
        }

        public void BackwardShorts(uint[] Source, short[] Destination, int index) {
            for (int i = 0; i < this.converters.Length; i++) {
                Destination[index++] = (short) ((ushort) this.converters[i].Backward(Source[i]));
            }
        }

        public void BackwardInts(uint[] Source, int[] Destination, int index) {
            for (int i = 0; i < this.converters.Length; i++) {
                Destination[index++] = (int) this.converters[i].Backward(Source[i]);
            }
        }

        public static uint[] LookUpMaxValues(int[] Depths) {
            uint[] destination = new uint[Depths.Length];
            for (int i = 0; i < Depths.Length; i++) {
                // Each depth is used directly as an index into the MathHelper table.
                destination[i] = MathHelper.MaxValuesByBitDepth[Depths[i]];
            }
            return destination;
        }

        public static uint[] LookUpRoundingOffsets(int[] Depths) {
            uint[] destination = new uint[Depths.Length];
            for (int i = 0; i < Depths.Length; i++) {
                destination[i] = MathHelper.HalfValueByBitDepth[Depths[i]];
            }
            return destination;
        }
    }
}
