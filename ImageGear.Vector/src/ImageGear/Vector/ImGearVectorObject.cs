/*
 * Base for every vector wrapper, holding the native handle that all calls use. The handle stays
 * zero unless a subclass constructor sets it.
 */
using System;

namespace ImageGear.Vector {
	public class  ImGearVectorObject {
		internal IntPtr nativeHandle = IntPtr.Zero;

		public ImGearVectorObject() {
		}

		public IntPtr Handle {
			get { return this.nativeHandle; }
		}
	}
}
