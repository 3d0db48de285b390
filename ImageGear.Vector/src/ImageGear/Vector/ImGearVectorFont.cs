/*
 * Mostly read-only wrapper over a native font, exposing its typeface, weight, vector flag, glyph
 * count, and glyph outlines as vertex containers. Every value is fetched from NativeVectorMethods
 * on access.
 */
using System;
using App.VectorInterop;

namespace ImageGear.Vector {
	public class  ImGearVectorFont : ImGearVectorObject {
		internal ImGearVectorFont(IntPtr handle) {
			this.nativeHandle = handle;
		}

		/// <summary>
		/// Read through a 1024-byte buffer and cut at the first zero byte.
		/// </summary>
		public string Typeface {
			get {
				byte[] bytes = new byte[1024];
				NativeVectorMethods.FontGetTypeface(this.nativeHandle, bytes, bytes.Length);
				return NativeHelper.BytesToString(bytes);
			}
		}

		public int Weight {
			get {
				int result = 0;
				NativeVectorMethods.FontGetWeight(this.nativeHandle, ref result);
				return result;
			}
		}

		public bool IsVector {
			get {
				int result = 0;
				NativeVectorMethods.FontIsVector(this.nativeHandle, ref result);
				return result != 0;
			}
		}

		public int GlyphCount {
			get {
				int result = 0;
				NativeVectorMethods.FontGetGlyphcount(this.nativeHandle, ref result);
				return result;
			}
			set {
				NativeVectorMethods.FontSetGlyphcount(this.nativeHandle, value);
			}
		}

		/// <summary>
		/// Each glyph comes back as a new ImGearVectorVertexCont over the native handle, or null
		/// when that handle is zero.
		/// </summary>
		public ImGearVectorVertexCont GetGlyph(int index) {
			IntPtr handle = IntPtr.Zero;
			NativeVectorMethods.FontGetGlyph(this.nativeHandle, index, ref handle);
			if (handle == IntPtr.Zero) {
				return null;
			}
			return new ImGearVectorVertexCont(handle);
		}

	}
}
