/*
 * Read-only wrapper over a native line type, exposing an integer pattern and a float pattern
 * length, each fetched from NativeVectorMethods on every read.
 */
using System;
using App.VectorInterop;

namespace ImageGear.Vector {
	public class  ImGearVectorLinetype : ImGearVectorObject {
		internal ImGearVectorLinetype(IntPtr handle) {
			this.nativeHandle = handle;
		}

		public int Pattern {
			get {
				int result = 0;
				NativeVectorMethods.LinetypeGetPattern(this.nativeHandle, ref result);
				return result;
			}
		}

		public float Patternlen {
			get {
				float result = 0.0f;
				NativeVectorMethods.LinetypeGetPatternlen(this.nativeHandle, ref result);
				return result;
			}
		}

	}
}
