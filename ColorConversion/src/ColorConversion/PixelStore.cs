/*
 * Holds one row of channel values in a byte, short or int array behind a common uint interface;
 * CreatePixelStore picks the array type from the value storage type. The indexer narrows values on
 * write and widens them on read. Fill sets a range through ArrayResizer.a. Setting Length
 * allocates a new zero-filled array only when the size changes, so a resize drops the old contents
 * and an unchanged size keeps them. AsRaster wraps whichever array is current at the moment it is
 * called.
 */
namespace ColorConversion {
    using App.Metadata;
    using ImageGear.Core;
    using System.Runtime;

    internal abstract class PixelStore {
        protected PixelStore() {
        }

        public abstract void Fill(int start, int length, uint value);
        public static PixelStore CreatePixelStore(PixelStorage.StorageType valueStyle) {
            switch (valueStyle) {
                case PixelStorage.StorageType.BYTE:
                    return new BytePixelStore();

                case PixelStorage.StorageType.SHORT:
                    return new ShortPixelStore();

                case PixelStorage.StorageType.INT:
                    return new IntPixelStore();
            }
            // Any other storage type is reported as an invalid parameter, together with the type's
            // numeric value.
            ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Unsupported channel value storage type specified.", (int) valueStyle);
            return null;
        }

        public abstract ImGearArrayRef AsRaster { get; }

        public abstract uint this[int index] { get; set; }

        public abstract int Length { get; set; }
    }

    internal sealed class BytePixelStore : PixelStore {
        private byte[] values;

        public BytePixelStore() {
            // The store starts empty, so Length is 0 until it is first set.
            this.values = new byte[0];
        }

        public override void Fill(int start, int length, uint color) {
            ArrayResizer.a(this.values, start, length, (byte) color);
        }

        public override ImGearArrayRef AsRaster {
            get {
                return new ImGearArrayRef(this.values);
            }
        }

        public override int Length {
            get {
                return this.values.Length;
            }
            set {
                // Setting the same length keeps the array and its values; a different length
                // replaces them with zeros.
                if (this.values.Length != value) {
                    this.values = new byte[value];
                }
            }
        }

        public override uint this[int index] {
            get {
                return this.values[index];
            }
            set {
                this.values[index] = (byte) value;
            }
        }
    }

    internal sealed class ShortPixelStore : PixelStore {
        private short[] values;

        public ShortPixelStore() {
            this.values = new short[0];
        }

        public override void Fill(int start, int length, uint color) {
            ArrayResizer.a(this.values, start, length, (short) ((ushort) color));
        }

        public override ImGearArrayRef AsRaster {
            get {
                return new ImGearArrayRef(this.values);
            }
        }

        public override int Length {
            get {
                return this.values.Length;
            }
            set {
                if (this.values.Length != value) {
                    this.values = new short[value];
                }
            }
        }

        public override uint this[int index] {
            get {
                // Widening through ushort returns the stored values as 0..65535, matching what the
                // setter wrote.
                return (ushort) this.values[index];
            }
            set {
                // The unchecked cast lets 32768..65535 be stored as their negative short bit
                // patterns.
                this.values[index] = unchecked ((short) ((ushort) value));
            }
        }
    }

    internal sealed class IntPixelStore : PixelStore {
        private int[] values;

        public IntPixelStore() {
            this.values = new int[0];
        }

        public override void Fill(int start, int length, uint color) {
            ArrayResizer.a(this.values, start, length, (int) color);
        }

        public override ImGearArrayRef AsRaster {
            get {
                return new ImGearArrayRef(this.values);
            }
        }

        public override int Length {
            get {
                return this.values.Length;
            }
            set {
                if (this.values.Length != value) {
                    this.values = new int[value];
                }
            }
        }

        public override uint this[int index] {
            get {
                // Reading reinterprets the int's bits, so negative ints come back as values above
                // 2^31 - 1.
                return (uint) this.values[index];
            }
            set {
                this.values[index] = (int) value;
            }
        }
    }
}
