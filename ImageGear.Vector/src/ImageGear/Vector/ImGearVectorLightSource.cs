/*
 * Wraps one native light, reached through ImGearVectorView.GetLightSource. Its vector and color
 * properties move plain float arrays: the getters size them at 3 for position and direction and at
 * 4 for each color. The setters pass the caller's array without checking its length. Attenuation
 * has no property and is read and written as three factors together.
 */
using System;
using App.VectorInterop;

namespace ImageGear.Vector {
	public class  ImGearVectorLightSource : ImGearVectorObject {
		internal ImGearVectorLightSource(IntPtr handle) {
			this.nativeHandle = handle;
		}

		/// <summary>
		/// True is sent as -1, and any nonzero native value reads back as true.
		/// </summary>
		public bool Enabled {
			get {
				int result = 0;
				NativeVectorMethods.LightGetEnabled(this.nativeHandle, ref result);
				return result != 0;
			}
			set {
				NativeVectorMethods.LightSetEnabled(this.nativeHandle, value ? -1 : 0);
			}
		}

		/// <summary>
		/// Each read returns a new array, so changing an element does nothing until the array is
		/// assigned back; the same holds for the other array properties.
		/// </summary>
		public float[] Position {
			get {
				float[] result = new float[3];
				NativeVectorMethods.LightGetPosition(this.nativeHandle, result);
				return result;
			}
			set {
				NativeVectorMethods.LightSetPosition(this.nativeHandle, value);
			}
		}

		public float[] Direction {
			get {
				float[] result = new float[3];
				NativeVectorMethods.LightGetDirection(this.nativeHandle, result);
				return result;
			}
			set {
				NativeVectorMethods.LightSetDirection(this.nativeHandle, value);
			}
		}

		public float[] AmbientColor {
			get {
				float[] result = new float[4];
				NativeVectorMethods.LightGetAmbient(this.nativeHandle, result);
				return result;
			}
			set {
				NativeVectorMethods.LightSetAmbient(this.nativeHandle, value);
			}
		}

		public float[] DiffuseColor {
			get {
				float[] result = new float[4];
				NativeVectorMethods.LightGetDiffuse(this.nativeHandle, result);
				return result;
			}
			set {
				NativeVectorMethods.LightSetDiffuse(this.nativeHandle, value);
			}
		}

		public float[] SpecularColor {
			get {
				float[] result = new float[4];
				NativeVectorMethods.LightGetSpecular(this.nativeHandle, result);
				return result;
			}
			set {
				NativeVectorMethods.LightSetSpecular(this.nativeHandle, value);
			}
		}

		public float Exponent {
			get {
				float result = 0.0f;
				NativeVectorMethods.LightGetExponent(this.nativeHandle, ref result);
				return result;
			}
			set {
				NativeVectorMethods.LightSetExponent(this.nativeHandle, value);
			}
		}

		public float CutoffAngle {
			get {
				float result = 0.0f;
				NativeVectorMethods.LightGetCutoff(this.nativeHandle, ref result);
				return result;
			}
			set {
				NativeVectorMethods.LightSetCutoff(this.nativeHandle, value);
			}
		}

		/// <summary>
		/// The three ref arguments are overwritten by the native call, so pass variables to receive
		/// the constant, linear and quadratic factors.
		/// </summary>
		public void GetAttenuation(ref float constantFactor, ref float linearFactor, ref float quadraticFactor) {
			NativeVectorMethods.LightGetAttenuation(this.nativeHandle, ref constantFactor, ref linearFactor, ref quadraticFactor);
		}

		public void SetAttenuation(float constantFactor, float linearFactor, float quadraticFactor) {
			NativeVectorMethods.LightSetAttenuation(this.nativeHandle, constantFactor, linearFactor, quadraticFactor);
		}

	}
}
