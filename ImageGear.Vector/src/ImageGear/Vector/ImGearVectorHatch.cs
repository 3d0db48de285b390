/*
 * Wrappers for a hatch fill and its lines. ImGearVectorHatch counts, creates, fetches and deletes
 * lines by index. Each line is an ImGearVectorHatchline with a 2D base point, a 2D offset, an
 * angle and a float pattern container. Every accessor calls NativeVectorMethods with the stored
 * handle and wraps any returned handle in a new object, or returns null for a zero handle.
 */
using System;
using App.VectorInterop;

namespace ImageGear.Vector {
	public class  ImGearVectorHatchline : ImGearVectorObject {
		internal ImGearVectorHatchline(IntPtr handle) {
			this.nativeHandle = handle;
		}

		public ImGearVectorPoint2D GetBasePoint() {
			ImGearVectorPoint2D point = new ImGearVectorPoint2D();
			NativeVectorMethods.HatchlineGetBasepointEx1(this.nativeHandle, ref point);
			return point;
		}

		public void SetBasePoint(ImGearVectorPoint2D value) {
			NativeVectorMethods.HatchlineSetBasepointEx1(this.nativeHandle, ref value);
		}

		public ImGearVectorPoint2D GetOffset() {
			ImGearVectorPoint2D point = new ImGearVectorPoint2D();
			NativeVectorMethods.HatchlineGetOffsetEx1(this.nativeHandle, ref point);
			return point;
		}

		public void SetOffset(ImGearVectorPoint2D value) {
			NativeVectorMethods.HatchlineSetOffsetEx1(this.nativeHandle, ref value);
		}

		public float LineAngle {
			get {
				float result = 0.0f;
				NativeVectorMethods.HatchlineGetLineangle(this.nativeHandle, ref result);
				return result;
			}
			set {
				NativeVectorMethods.HatchlineSetLineangle(this.nativeHandle, value);
			}
		}

		/// <summary>
		/// The pattern is an ImGearVectorFloatCont over the native handle, so edits made through it
		/// go directly to this line's native data.
		/// </summary>
		public ImGearVectorFloatCont GetPattern() {
			IntPtr handle = IntPtr.Zero;
			NativeVectorMethods.HatchlineGetPattern(this.nativeHandle, ref handle);
			if (handle == IntPtr.Zero) {
				return null;
			}
			return new ImGearVectorFloatCont(handle);
		}

	}
	public class  ImGearVectorHatch : ImGearVectorObject {
		internal ImGearVectorHatch(IntPtr handle) {
			this.nativeHandle = handle;
		}

		public int LineCount {
			get {
				int result = 0;
				NativeVectorMethods.HatchGetLinecount(this.nativeHandle, ref result);
				return result;
			}
		}

		public ImGearVectorHatchline CreateLine() {
			IntPtr handle = IntPtr.Zero;
			NativeVectorMethods.HatchCreateLine(this.nativeHandle, ref handle);
			if (handle == IntPtr.Zero) {
				return null;
			}
			return new ImGearVectorHatchline(handle);
		}

		/// <summary>
		/// Each call yields a new wrapper, so two GetLine calls for one index give different
		/// objects over the same handle.
		/// </summary>
		public ImGearVectorHatchline GetLine(int index) {
			IntPtr handle = IntPtr.Zero;
			NativeVectorMethods.HatchGetLine(this.nativeHandle, index, ref handle);
			if (handle == IntPtr.Zero) {
				return null;
			}
			return new ImGearVectorHatchline(handle);
		}

		public void DeleteLine(int index) {
			NativeVectorMethods.HatchDeleteLine(this.nativeHandle, index);
		}

	}
}
