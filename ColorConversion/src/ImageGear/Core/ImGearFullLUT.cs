/*
 * Maps each input value of a given bit depth to an output value through a flat array whose element
 * type follows the rounded output depth: byte for 8 bits and short for 16. Both integer indexers
 * first turn an input into an array index and then read or write the typed array. The Int32 path
 * masks the input with a lazily cached mask. The Int64 path wraps negative signed inputs from the
 * end of the array. Concatenate and CopyFrom work entirely through these indexers, while Clone
 * copies the array directly.
 */
#region Using directives

using System;
using System.Diagnostics;
using System.Drawing.Imaging;
using System.IO.Compression;
using System.Resources;
using App.Metadata;

#endregion Using directives

namespace ImageGear.Core {
    public class ImGearFullLUT : ImGearLUT {
		/// <summary>
		/// Raw storage; it is null when the constructor was told not to allocate or when the
		/// storage width matched no case.
		/// </summary>
		public Array Table = null;
		private Int32 inputDepth;
		private Int32 outputDepth;
		private Boolean inputIsSigned;
		private Boolean outputIsSigned;
		/// <summary>
		/// Output depth rounded by BitUtils.RoundUpToChunk; every indexer and CopyFrom switch on
		/// this value to pick the array type.
		/// </summary>
		private Int32 storageBits;
		/// <summary>
		/// Mask for the Int32 index path; it stays null until GetTableIndex(int) first fills it.
		/// </summary>
		private uint? indexMask;

		internal override Array GetTable() {
			return this.Table;
		}
		public ImGearFullLUT(Int32 inputDepth, Boolean inputIsSigned, Int32 outputDepth, Boolean outputIsSigned)
			: this(inputDepth, inputIsSigned, outputDepth, outputIsSigned, true) {
		}

		/// <summary>
		/// The allocate flag lets Clone skip building an array it would at once replace. Only
		/// widths 8 and 16 get an array, a width of 32 is reported as an error, and any other width
		/// leaves Table null.
		/// </summary>
		private ImGearFullLUT(int inputDepth, bool inputIsSigned, int outputDepth, bool outputIsSigned, bool allocate) {
			if (inputDepth > BitUtils.WordBits || outputDepth > BitUtils.WordBits)
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Bit depth is not supported.", inputDepth, outputDepth);
			this.inputDepth = inputDepth;
			this.outputDepth = outputDepth;
			this.inputIsSigned = inputIsSigned;
			this.outputIsSigned = outputIsSigned;
			this.storageBits = BitUtils.RoundUpToChunk(this.outputDepth);
			this.indexMask = null;
			if (allocate) {
				// One entry per input value: the mask for inputDepth plus one.
				int tableLength = (int)BitUtils.GetMask(this.inputDepth) + 1;
				switch (this.storageBits) {
					case 0x8 :
						Table = new byte[tableLength];
						break;
					case 0x10:
						Table = new short[tableLength];
						break;
					case 0x20:
						ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE,
							"For such input bit depth use ImGearLinearLUT.", inputDepth);
						break;
					default:
						Table = null;
						break;
				}
			}
		}

		internal ImGearFullLUT(int inputDepth, int outputDepth, ushort[] values)
			: this(inputDepth, false, outputDepth, false, true) {
			for (int index = 0; index < Table.Length; index++) {
				// The ushort is reinterpreted as short before widening, so 0xFFFF arrives as -1
				// and is stored as short -1 in 16-bit storage, or truncated to byte 255 in 8-bit
				// storage; values must hold at least Table.Length entries.
				this[index] = (int)(short)values[index];
			}
		}

		public override void CopyFrom(ImGearLUT lookupTable) {
			if (!(lookupTable is ImGearFullLUT))
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Incompatible lookup table.");
			var lut = (ImGearFullLUT)lookupTable;
			if (this.inputDepth != lookupTable.InputDepth)
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Incompatible input depth.");
			// Only the storage width must match, so tables whose output depths differ but round to
			// the same width can be copied.
			if (this.storageBits != lut.storageBits)
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Incompatible output depth.");
			for (int i = 0; i < Table.Length; i++) {
				this[i] = lut[i];
			}
		}

		public override ImGearLUT Clone() {
			var clone = new ImGearFullLUT(this.inputDepth, this.inputIsSigned, this.outputDepth, this.outputIsSigned, false);
			if (Table != null) {
				// Array.Clone makes a shallow copy, which for these value-type arrays gives the
				// clone its own entries.
				clone.Table = (Array)Table.Clone();
			}
			return clone;
		}

		#region Properties

		public override Int32 InputDepth { [System.Diagnostics.DebuggerStepThrough] get { return inputDepth; } }
		public override Int32 OutputDepth { [System.Diagnostics.DebuggerStepThrough] get { return outputDepth; } }
		public override Boolean InputIsSigned { [System.Diagnostics.DebuggerStepThrough] get { return inputIsSigned; } }
		public override Boolean OutputIsSigned { [System.Diagnostics.DebuggerStepThrough] get { return outputIsSigned; } }

		#endregion

		#region Public methods

		/// <summary>
		/// Get table index for the specified input value.
		/// </summary>
		/// <param name="inputValue">
		/// Input value.
		/// </param>
		/// <returns>
		/// Table index for the specified input value.
		/// </returns>
		public uint GetTableIndex(int inputValue) {
			// Computed once and cached; the constructor clears it so each instance builds its own.
			if (indexMask.HasValue == false) {
				indexMask = BitUtils.GetMaskValue(inputDepth);
			}
			// Masking wraps out-of-range and negative inputs into the table; with a mask of 0xFF,
			// -1 gives index 255 and 256 gives 0.
			return (uint)(inputValue & indexMask.Value);
		}

		/// <summary>
		/// Get table index for the specified input value.
		/// </summary>
		/// <param name="inputValue">
		/// Input value.
		/// </param>
		/// <returns>
		/// Table index for the specified input value.
		/// </returns>
		public uint GetTableIndex(long inputValue) {
            // No masking here: a negative signed input counts back from the end, so with 256
            // entries -1 gives 255 and -128 gives 128; every other value passes through unchanged.
            if (inputIsSigned && inputValue < 0)
			{
				return (uint)((Table.Length) + inputValue);
			}
			return (uint)inputValue;
		}
		#endregion

		#region ImGearLUT Members

		public override Int32 this[Int32 index] {
			get {
				uint tableIndex = GetTableIndex(index);
				switch (storageBits) {
					case 0x8:
						return ((byte[])Table)[tableIndex];
					case 0x10:
						// Short entries are sign-extended on read, so a stored 0xFFFF comes back
						// as -1.
						return ((short[])Table)[tableIndex];
					case 0x20:
						return ((int[])Table)[tableIndex];
				}
				// Reached when storageBits matched no case.
				return 0;
			}
			set {
				uint tableIndex = GetTableIndex(index);
				switch (storageBits) {
					case 0x8:
						((byte[])Table)[tableIndex] = (byte)value;
						break;
					case 0x10:
						((short[])Table)[tableIndex] = (short)value;
						break;
					case 0x20:
						((int[])Table)[tableIndex] = (int)value;
						break;
				}
			}
		}

        /// <summary>
        /// Same storage switch as the Int32 indexer, but indexed through the long overload of
        /// GetTableIndex, so signed inputs wrap by table length instead of by mask; written values
        /// are truncated to the storage type.
        /// </summary>
        public override Int64 this[Int64 index] {
			get
			{
                int value = 0;
                switch (storageBits)
				{
                    case 0x8:
                        value = ((byte[])Table)[GetTableIndex(index)];
                        break;
                    case 0x10:
                        value = ((short[])Table)[GetTableIndex(index)];
                        break;
                    case 0x20:
                        value = ((int[])Table)[GetTableIndex(index)];
                        break;
				}
				return value;
			}
			set
			{
                switch (storageBits)
				{
					case 0x8:
                        ((byte[])Table)[GetTableIndex(index)] = (byte)value;
						break;
					case 0x10:
                        ((short[])Table)[GetTableIndex(index)] = ((Int16)value);
						break;
					case 0x20:
                        ((int[])Table)[GetTableIndex(index)] = (int)value;
						break;
				}
			}
		}

        public override ImGearLUT Concatenate(ImGearLUT lookupTable)
        {
			// The chain is only defined when this table's outputs are valid inputs for the next
			// table.
			if (OutputDepth != lookupTable.InputDepth || OutputIsSigned != lookupTable.InputIsSigned) {
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
			}
			var newLookupTable = new ImGearFullLUT(InputDepth, InputIsSigned, lookupTable.OutputDepth, lookupTable.OutputIsSigned);
			for (int i = (int)(0), k = (int)((1 << InputDepth)); i < k; i++) {
				// Each input passes through this table and then through the other: if this[3] is
				// 10 and lookupTable[10] is 42, the result maps 3 to 42.
				newLookupTable[i] = lookupTable[this[i]];
			}
			return newLookupTable;
        }
		#endregion

		internal void ScanNonZeroEntries() {
			switch (storageBits) {
				case 0x8:
					for (int i = 0; i < Table.Length; i++) {
						var value = ((byte[])Table)[i];
						if (value != 0) {
						}
					}
					break;
				case 0x10:
					for (int i = 0; i < Table.Length; i++) {
						var value = ((short[])Table)[i];
						if (value != 0) {
						}
					}
					break;
				case 0x20:
					for (int i = 0; i < Table.Length; i++) {
						var value = ((int[])Table)[i];
						if (value != 0) {
						}
					}
					break;
			}
		}
	}
}
