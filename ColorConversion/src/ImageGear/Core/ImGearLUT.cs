/*
 * Declares the contract shared by lookup tables: input and output bit depths and signedness, and
 * Int32 and Int64 indexers that map an input to its output. It also covers typed cloning, chaining
 * one table after another, copying contents, and internal access to the raw array.
 */
#region Using directives

using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing.Imaging;
using System.IO.Compression;
using System.Resources;

#endregion Using directives

namespace ImageGear.Core {
    public abstract class ImGearLUT : ICloneable {

		public abstract Int32 InputDepth { [System.Diagnostics.DebuggerStepThrough] get; }
		public abstract Int32 OutputDepth { [System.Diagnostics.DebuggerStepThrough] get; }
		public abstract Boolean InputIsSigned { [System.Diagnostics.DebuggerStepThrough] get; }
		public abstract Boolean OutputIsSigned { [System.Diagnostics.DebuggerStepThrough] get; }
		public abstract Int32 this[Int32 index] { get; set; }
		public abstract Int64 this[Int64 index] { get; set; }
		public abstract ImGearLUT Clone();
		public abstract ImGearLUT Concatenate(ImGearLUT lookupTable);
		public abstract void CopyFrom(ImGearLUT lookupTable);
		internal abstract Array GetTable();

		#region ICloneable Members

		[System.Diagnostics.DebuggerStepThrough]
		[EditorBrowsable(EditorBrowsableState.Never)]
		Object ICloneable.Clone() {
			return this.Clone();
		}


		#endregion
	}
}
