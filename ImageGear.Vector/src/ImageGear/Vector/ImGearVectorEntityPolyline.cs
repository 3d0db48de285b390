/*
 * Polyline entity wrapper whose only addition is its vertex list, returned as a new
 * ImGearVectorVertexCont on each call, or null when the native handle is zero.
 */
using System;
using App.VectorInterop;

namespace ImageGear.Vector {
	public class  ImGearVectorEntityPolyline : ImGearVectorEntity {
		internal ImGearVectorEntityPolyline(IntPtr handle) : base(handle) {
		}

		public ImGearVectorVertexCont GetVertexCont() {
			IntPtr handle = IntPtr.Zero;
			NativeVectorMethods.PolylineGetVertexcont(this.nativeHandle, ref handle);
			if (handle == IntPtr.Zero) {
				return null;
			}
			return new ImGearVectorVertexCont(handle);
		}

	}
}
