/*
 * Block entity wrapper that adds the block's contained entities and its name. GetEntityCont
 * returns a new ImGearVectorEntityCont on each call, or null when the native side reports a zero
 * handle.
 */
using System;
using App.VectorInterop;

namespace ImageGear.Vector {
	public class  ImGearVectorEntityBlock : ImGearVectorEntity {
		internal ImGearVectorEntityBlock(IntPtr handle) : base(handle) {
		}

		public virtual ImGearVectorEntityCont GetEntityCont() {
			IntPtr handle = IntPtr.Zero;
			NativeVectorMethods.BlockGetEntitycont(this.nativeHandle, ref handle);
			if (handle == IntPtr.Zero) {
				return null;
			}
			return new ImGearVectorEntityCont(handle);
		}

		/// <summary>
		/// The name is read through a 1024-byte buffer and cut at the first zero byte.
		/// </summary>
		public string Name {
			get {
				byte[] bytes = new byte[1024];
				NativeVectorMethods.BlockGetName(this.nativeHandle, bytes, bytes.Length);
				return NativeHelper.BytesToString(bytes);
			}
			set {
				NativeVectorMethods.BlockSetName(this.nativeHandle, value);
			}
		}

	}
}
