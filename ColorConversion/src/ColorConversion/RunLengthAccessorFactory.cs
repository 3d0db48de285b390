/*
 * RunLengthPixelAccessor expands a table of run boundaries into one value per pixel on Cache, and
 * rebuilds the table from those values on Flush. BytePixelAccessorFactory picks an accessor for
 * byte channel values by the raster's storage type. BytePixelAccessor2 copies a byte raster into a
 * working buffer and back, or passes both through a PixelTransformer when the depths differ.
 */
namespace ColorConversion {
    using App.Metadata;
    using ImageGear.Core;
    using System;
    using System.Runtime;

    internal sealed class RunLengthAccessorFactory {
        private RunLengthAccessorFactory() {
        }

        public static PixelAccessor3 CreateAccessor(PixelStorage.StorageType Style, int Depth) {
            return new RunLengthPixelAccessor(PixelStore.CreatePixelStore(Style), Depth);
        }
    }

    /// <summary>
    /// The run table keeps a used-entry count in runs[0] and, from runs[1] onward, the pixel
    /// positions where runs end. Runs alternate between maxValue at odd entries and 0 at even
    /// entries, starting with maxValue, and a run may be empty.
    /// </summary>
    internal sealed class RunLengthPixelAccessor : PixelAccessor3 {
        private PixelStore pixelStore;
        private int[] runs;
        private readonly uint halfValue;
        private readonly uint maxValue;

        public RunLengthPixelAccessor(PixelStore pixelStore, int valueDepth) {
            this.pixelStore = pixelStore;
            this.halfValue = MathHelper.HalfValueByBitDepth[valueDepth];
            this.maxValue = MathHelper.MaxValuesByBitDepth[valueDepth];
        }

        public override void Init(ImGearArrayRef raster, int rasterLength) {
            // The raster must carry an int array, and Flush writes back into that same array.
            this.runs = (int[])raster.Content;
            // The store is sized to one value per pixel of the row.
            this.pixelStore.Length = rasterLength;
        }

        public override void Cache() {
            if (PixelStorage.b(this.runs)) {
                this.pixelStore.Fill(0, this.pixelStore.Length, this.ValueForRun(RunLengthDib.ForegroundValue));
            } else {
                // Each run fills the pixels from the previous boundary up to its own, so the
                // boundaries must rise and reach the row length.
                int start = 0;
                int index = 1;
                while (start < this.pixelStore.Length) {
                    this.pixelStore.Fill(start, this.runs[index] - start, this.ValueForRun(index));
                    start = this.runs[index++];
                }
            }
        }

        /// <summary>
        /// Rebuilds the table by recording a boundary wherever a pixel's bit differs from the
        /// current run's parity. For example, pixels max, max, 0, 0, max give boundaries 2 and 4,
        /// then 5 three times, with runs[0] = 6; Cache turns that back into the same five values.
        /// </summary>
        public override void Flush() {
            int index = 0;
            int run = 1;
            while (index < this.pixelStore.Length) {
                if (RunParity(run) != this.ToBit(this.pixelStore[index])) {
                    this.runs[run++] = index;
                }

                index++;
            }
            // The row length is appended three times and runs[0] records the next unused index, so
            // the array needs room for every boundary plus four entries.
            this.runs[run++] = this.pixelStore.Length;
            this.runs[run++] = this.pixelStore.Length;
            this.runs[run++] = this.pixelStore.Length;
            this.runs[0] = run;
        }

        public override ImGearArrayRef Pixels {
            get {
                return this.pixelStore.AsRaster;
            }
        }

        private static uint RunParity(int index) {
            // Returns 1 for odd indexes and 0 for even ones.
            return (uint) (index & 1);
        }

        private uint ValueForRun(int index) {
            // Odd runs get maxValue and even runs get 0.
            return this.maxValue * RunParity(index);
        }
        private uint ToBit(uint value) {
            // Adding halfValue before dividing maps 0 to 0 and maxValue to 1 while halfValue is
            // below maxValue; with 255 and 127, a value of 128 maps to 1 and 127 maps to 0.
            return (value + halfValue) / this.maxValue;
        }
    }

    internal sealed class BytePixelAccessorFactory {
        private BytePixelAccessorFactory() {
        }

        /// <summary>
        /// PixelSize is the number of channel values per pixel, and Style is the raster's storage
        /// type.
        /// </summary>
        public static PixelAccessor3 CreateForDepth(PixelStorage.StorageType Style, int pixelSize) {
            switch (Style) {
                case PixelStorage.StorageType.BYTE:
                    return new BytePixelAccessor2(pixelSize);

                case PixelStorage.StorageType.SHORT:
                    return new ShortToByteChannel(pixelSize);

                case PixelStorage.StorageType.INT:
                    return new IntToByteChannel(pixelSize);
            }
            global::ImageGear.Core.ImGearException.ThrowError(global::ImageGear.Core.ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Unsupported channel value storage type specified.", (int) Style);
            return null;
        }

        public static PixelAccessor3 CreateScaled(PixelStorage.StorageType Style, PixelTransformer Scaler) {
            switch (Style) {
                case PixelStorage.StorageType.BYTE:
                    return new BytePixelAccessor2(Scaler);

                case PixelStorage.StorageType.SHORT:
                    return new ShortToByteChannel(Scaler);

                case PixelStorage.StorageType.INT:
                    return new IntToByteChannel(Scaler);
            }
            global::ImageGear.Core.ImGearException.ThrowError(global::ImageGear.Core.ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Unsupported channel value storage type specified.", (int) Style);
            return null;
        }
    }

    internal sealed class BytePixelAccessor2 : PixelAccessor3 {
        private byte[] buffer;
        private int pixelSize;
        private PixelTransformer scaler;
        /// <summary>
        /// This is an empty reference until Init binds a raster.
        /// </summary>
        private ImGearArrayRef raster = new ImGearArrayRef();

        public BytePixelAccessor2(int pixelSize) {
            this.pixelSize = pixelSize;
        }

        public BytePixelAccessor2(PixelTransformer pixelScaler) {
            // The pixel size is taken from the transformer.
            this.pixelSize = (this.scaler = pixelScaler).PixelSize;
        }
        public override void Init(ImGearArrayRef raster, int rasterLength) {
            // The buffer is reallocated whenever the row size changes, so Cache and Flush can
            // always use its full length.
            if ((this.buffer == null) || ((this.pixelSize * rasterLength) != this.buffer.Length)) {
                this.buffer = new byte[this.pixelSize * rasterLength];
            }
            this.raster = raster;
        }

        public override void Cache() {
            if (this.scaler == null) {
                // Cache copies buffer.Length elements from the raster's offset, so the raster must
                // hold pixelSize times the row length from that point.
                Array.Copy(this.raster.Content, this.raster.Offset, this.buffer, 0, this.buffer.Length);
            } else {
                // With a transformer the raster content must be a byte array, and the pixel count
                // passed is the buffer length divided by pixelSize.
                this.scaler.Backward10(this.buffer, 0, (byte[]) this.raster.Content, this.raster.Offset, this.buffer.Length / this.pixelSize);
            }
        }

        public override void Flush() {
            if (this.scaler == null) {
                Array.Copy(this.buffer, 0, this.raster.Content, this.raster.Offset, this.buffer.Length);
            } else {
                // Flush calls Forward10 with the same arguments that Cache passes to Backward10.
                this.scaler.Forward10(this.buffer, 0, (byte[]) this.raster.Content, this.raster.Offset, this.buffer.Length / this.pixelSize);
            }
        }

        public override ImGearArrayRef Pixels {
            get {
                // Pixels wraps the working buffer, not the bound raster; changes reach the raster
                // only through Flush.
                return new ImGearArrayRef(this.buffer);
            }
        }
    }
}
