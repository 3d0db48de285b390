/*
 * Entity that refers to a block through BlockRef.
 */
using System;
using App.VectorInterop;

namespace ImageGear.Vector {
	public class  ImGearVectorEntityInsertion : ImGearVectorEntity {
		internal ImGearVectorEntityInsertion(IntPtr handle) : base(handle) {
		}

		/// <summary>
		/// The getter wraps any nonzero handle as ImGearVectorEntityBlock without checking its
		/// type. The setter accepts any entity but needs it to be non-null.
		/// </summary>
		public ImGearVectorEntity BlockRef {
			get {
				IntPtr handle = IntPtr.Zero;
				NativeVectorMethods.InsertionGetBlockref(this.nativeHandle, ref handle);
				if (handle == IntPtr.Zero) {
					return null;
				}
				return new ImGearVectorEntityBlock(handle);
			}
			set {
				NativeVectorMethods.InsertionSetBlockref(this.nativeHandle, value.nativeHandle);
			}
		}

	}
}
