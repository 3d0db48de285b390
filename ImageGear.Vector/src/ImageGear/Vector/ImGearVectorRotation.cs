/*
 * Wraps a native rotation. Rotate adds an angle about an axis, and the matrix members exchange a
 * 3x3 matrix as 9 floats. SetMatrix and AddMatrix both pass the caller's array without checking
 * its length.
 */
using System;
using App.VectorInterop;

namespace ImageGear.Vector {
	public class  ImGearVectorRotation : ImGearVectorObject {
		internal ImGearVectorRotation(IntPtr handle) {
			this.nativeHandle = handle;
		}

		public void Rotate(float angle, float vectorX, float vectorY, float vectorZ) {
			NativeVectorMethods.RotationAddAngleEx(this.nativeHandle, angle, vectorX, vectorY, vectorZ);
		}

		public float[] GetMatrix() {
			float[] matrix = new float[9];
			NativeVectorMethods.RotationGetMatrix(this.nativeHandle, matrix);
			return matrix;
		}

		public void SetMatrix(float[] matrix) {
			NativeVectorMethods.RotationSetMatrix(this.nativeHandle, matrix);
		}

		public void AddMatrix(float[] matrix) {
			NativeVectorMethods.RotationAddMatrix(this.nativeHandle, matrix);
		}

	}
}
