/*
 * Wrappers for gradient and fill-type objects. ImGearVectorGradient holds what linear and radial
 * gradients share: a name, color stops, a spread method and a 16-float matrix. Its two subclasses
 * add the geometry that defines each kind. ImGearVectorFilltype reports its pattern and hands out
 * its hatch or its gradient, and GetGradient asks the native side for the gradient's type to pick
 * the subclass. All state stays native and is reached through the stored handle.
 */
using System;
using App.VectorInterop;

namespace ImageGear.Vector {
	public abstract class  ImGearVectorGradient : ImGearVectorObject {
		internal ImGearVectorGradient(IntPtr handle) {
			this.nativeHandle = handle;
		}

	    /// <summary>
	    /// Copies bytes into chars until the first zero byte, leaving length at that byte's index
	    /// so the zero is not included. With no zero in the 1024 bytes, all of them are kept. For
	    /// bytes {72, 105, 0}, length ends at 2 and the result is "Hi".
	    /// </summary>
	    public string GetName() {   
			byte[] bytes = new byte[1024];
			char[] chars = new char[1024];

			NativeVectorMethods.GradientGetName(this.nativeHandle, bytes, bytes.Length);
			int length = 0;
			for (; length < bytes.Length; length++) {
				chars[length] = (char)bytes[length];
				if (bytes[length] == 0) {
					break;
				}
			}
			return new string(chars, 0, length);
	    }

		public int GetStopCount() {
			int result = 0;
			NativeVectorMethods.GradientGetStopcount(this.nativeHandle, ref result);
			return result;
		}

		/// <summary>
		/// Starts at Pad, so Pad is returned if GradientGetSpreadmethod writes nothing.
		/// </summary>
		public ImGearVectGradientSpreadMethod SpreadMethod {
			get {
				ImGearVectGradientSpreadMethod result =
					ImGearVectGradientSpreadMethod.Pad;
				NativeVectorMethods.GradientGetSpreadmethod(this.nativeHandle, ref result);
				return result;
			}
			set {
				NativeVectorMethods.GradientSetSpreadmethod(this.nativeHandle, value);
			}
		}

		/// <summary>
		/// Returns a new 16-float array on each call. SetMatrix passes the caller's array without
		/// checking its length.
		/// </summary>
		public float[] GetMatrix() {
			float[] matrix = new float[16];
			NativeVectorMethods.GradientGetMatrix(this.nativeHandle, matrix);
			return matrix;
		}

		public void SetMatrix(float[] matrix) {
			NativeVectorMethods.GradientSetMatrix(this.nativeHandle, matrix);
		}

		public void AddStop(float offset, ImGearVectorColorEx color) {
			NativeVectorMethods.GradientAddStop(this.nativeHandle, offset, color);
		}

		public void RemoveStop(int index) {
			NativeVectorMethods.GradientRemoveStop(this.nativeHandle, index);
		}

		/// <summary>
		/// No index check happens here. GetStopCount gives the number of stops to index over.
		/// </summary>
		public float GetStopOffset(int index) {
			float result = 0.0f;
			NativeVectorMethods.GradientGetStopoffset(this.nativeHandle, index, ref result);
			return result;
		}

		public void SetStopOffset(int index, float offset) {
			NativeVectorMethods.GradientSetStopoffset(this.nativeHandle, index, offset);
		}

		public ImGearVectorColorEx GetStopColor(int index) {
		    ImGearVectorColorEx color = new ImGearVectorColorEx();
            NativeVectorMethods.GradientGetStopcolor(this.nativeHandle, index, ref color);
            return color;
		}

		public void SetStopColor(int index, ImGearVectorColorEx color) {
			NativeVectorMethods.GradientSetStopcolor(this.nativeHandle, index, color);
		}

	}
	public class  ImGearVectorGradientLinear : ImGearVectorGradient {
		internal ImGearVectorGradientLinear(IntPtr handle) : base(handle) {
		}
		/// <summary>
		/// Passes a zero handle and, being private, cannot be called from outside this class; the
		/// radial class has the same constructor.
		/// </summary>
		private ImGearVectorGradientLinear() : base(IntPtr.Zero) {
		}

		/// <summary>
		/// The ref points are overwritten by the native call. isAbsolute becomes true for any
		/// nonzero native flag, and SetVector sends true as -1.
		/// </summary>
		public void GetVector(ref ImGearVectorPoint3D gradientStart, ref ImGearVectorPoint3D gradientEnd, ref bool isAbsolute) {
			int absolute = 0;
			NativeVectorMethods.GradientLinearGetVector(this.nativeHandle, ref gradientStart, ref gradientEnd, ref absolute);
			isAbsolute = absolute != 0;
		}

		public void SetVector(ImGearVectorPoint3D gradientStart, ImGearVectorPoint3D gradientEnd, bool isAbsolute) {
			int absolute = isAbsolute ? -1 : 0;
			NativeVectorMethods.GradientLinearSetVector(this.nativeHandle, gradientStart, gradientEnd, absolute);
		}

	}
	public class  ImGearVectorGradientRadial : ImGearVectorGradient {
		internal ImGearVectorGradientRadial(IntPtr handle) : base(handle) {
		}
		private ImGearVectorGradientRadial() : base(IntPtr.Zero) {
		}

		/// <summary>
		/// Follows the same pattern as the linear case, with outerRadius also filled through ref.
		/// </summary>
		public void GetVector(ref ImGearVectorPoint3D innerPoint, ref ImGearVectorPoint3D outerCenter, ref float outerRadius, ref bool isAbsolute) {
			int absolute = 0;
			NativeVectorMethods.GradientRadialGetVector(this.nativeHandle, ref innerPoint, ref outerCenter, ref outerRadius, ref absolute);
			isAbsolute = absolute != 0;
		}

		public void SetVector(ImGearVectorPoint3D innerPoint, ImGearVectorPoint3D outerCenter, float outerRadius, bool isAbsolute) {
			int absolute = isAbsolute ? -1 : 0;
			NativeVectorMethods.GradientRadialSetVector(this.nativeHandle, innerPoint, outerCenter, outerRadius, absolute);
		}

	}
	public class  ImGearVectorFilltype : ImGearVectorObject {
		internal ImGearVectorFilltype(IntPtr handle) {
			this.nativeHandle = handle;
		}

		/// <summary>
		/// Starts at SOLID, which is returned if FilltypeGetPattern writes nothing.
		/// </summary>
		public ImGearVectFillPattern Pattern {
			get {
				ImGearVectFillPattern result = ImGearVectFillPattern.SOLID;
				NativeVectorMethods.FilltypeGetPattern(this.nativeHandle, ref result);
				return result;
			}
		}

		public ImGearVectorHatch GetHatch() {
			IntPtr handle = IntPtr.Zero;
			NativeVectorMethods.FilltypeGetVecthatch(this.nativeHandle, ref handle);
			if (handle == IntPtr.Zero) {
				return null;
			}
			return new ImGearVectorHatch(handle);
		}

		/// <summary>
		/// A zero handle gives null. The type starts at Linear, and only a Linear report yields
		/// ImGearVectorGradientLinear. Any other value, including one outside the enum, yields
		/// ImGearVectorGradientRadial.
		/// </summary>
		public ImGearVectorGradient GetGradient() {
			IntPtr handle = IntPtr.Zero;
			NativeVectorMethods.FilltypeGetGradient(this.nativeHandle, ref handle);
			if (handle == IntPtr.Zero) {
				return null;
			}
			ImGearVectGradientType gradientType = ImGearVectGradientType.Linear; 
			NativeVectorMethods.GradientGetType(handle, ref gradientType);
			if (gradientType == ImGearVectGradientType.Linear) {
				return new ImGearVectorGradientLinear(handle);
			}
			else {
				return new ImGearVectorGradientRadial(handle);
			}
		}

	}
}
