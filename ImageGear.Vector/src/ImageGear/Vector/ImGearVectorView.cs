/*
 * Wraps a native view: its camera transform, look point, focus, bounds, background, name,
 * lighting, the entity it shows, and a projection from world points to screen points. Managed code
 * holds only the handle, so every getter makes a fresh NativeVectorMethods call and returned
 * arrays and structs are copies. ToScreen packs points into a flat float array for one native call
 * and unpacks the integer results into System.Drawing.Point values.
 */
using System;
using System.Drawing;
using App.VectorInterop;

namespace ImageGear.Vector {
	public class  ImGearVectorView : ImGearVectorObject {
		internal ImGearVectorView(IntPtr handle) {
			this.nativeHandle = handle;
		}
		/// <summary>
		/// rotateAboutLookPoint goes to the native call as -1 for true and 0 for false.
		/// </summary>
		public void Rotate(float angle, float vectorX, float vectorY, float vectorZ, bool rotateAboutLookPoint) {
			NativeVectorMethods.ViewRotateEx1(this.nativeHandle, angle, vectorX, vectorY, vectorZ, rotateAboutLookPoint ? -1 : 0);
		}

		public void Move(float offsetX, float offsetY, float offsetZ) {
			NativeVectorMethods.ViewMove(this.nativeHandle, offsetX, offsetY, offsetZ);
		}

		/// <summary>
		/// Makes the same ViewMove call as Move but is visible only inside the assembly.
		/// </summary>
		internal void MoveNative(float offsetX, float offsetY, float offsetZ) {
			NativeVectorMethods.ViewMove(this.nativeHandle, offsetX, offsetY, offsetZ);
		}

		public void Scale(float scaleX, float scaleY, float scaleZ) {
			NativeVectorMethods.ViewScale(this.nativeHandle, scaleX, scaleY, scaleZ);
		}

		public float[] GetMatrix() {
			float[] matrix = new float[16];
			NativeVectorMethods.ViewGetMatrix(this.nativeHandle, matrix);
			return matrix;
		}

		public ImGearVectorPoint3D GetLookPoint() {
			ImGearVectorPoint3D point = new ImGearVectorPoint3D();
			NativeVectorMethods.ViewGetLookpoint(this.nativeHandle, ref point);
			return point;
		}

		public void SetLookPoint(ImGearVectorPoint3D value) {
			NativeVectorMethods.ViewSetLookpoint(this.nativeHandle, ref value);
		}

		public void Adjust() {
			NativeVectorMethods.ViewAdjust(this.nativeHandle);
		}

		public void SetMatrix(float[] matrix) {
			NativeVectorMethods.ViewSetMatrix(this.nativeHandle, matrix);
		}

		public ImGearVectorColor GetBkGnd() {
			ImGearVectorColor color = new ImGearVectorColor();
			NativeVectorMethods.ViewGetBkcolor(this.nativeHandle, ref color);
			return color;
		}

		public void SetBkGnd(ImGearVectorColor backgroundColor) {
			NativeVectorMethods.ViewSetBkcolor(this.nativeHandle, backgroundColor);
		}

		/// <summary>
		/// Copies bytes until the first zero byte, and with no zero all 1024 are kept. For example,
		/// bytes {65, 0} give "A".
		/// </summary>
		public string GetName() {
			byte[] bytes = new byte[1024];
			char[] chars = new char[1024];
			NativeVectorMethods.ViewGetName(this.nativeHandle, bytes, bytes.Length);
			int length = 0;
			for (; length < bytes.Length; length++) {
				chars[length] = (char)bytes[length];
				if (bytes[length] == 0) {
					break;
				}
			}
			return new string(chars, 0, length);
		}

		/// <summary>
		/// Each char keeps only its low byte and a zero byte is appended, so "AB" becomes {65, 66,
		/// 0}. A null viewName throws NullReferenceException at ToCharArray.
		/// </summary>
		public void SetName(string viewName) {
			char[] chars = viewName.ToCharArray();
			byte[] bytes = new byte[chars.Length + 1];
			int index = 0;
			for (; index < chars.Length; index++) {
				bytes[index] = (byte)chars[index];
			}
			bytes[index] = 0;
			NativeVectorMethods.ViewSetName(this.nativeHandle, bytes);
		}

		public float Focus {
			get {
				float result = 0.0f;
				NativeVectorMethods.ViewGetFocus(this.nativeHandle, ref result);
				return result;
			}
			set {
				NativeVectorMethods.ViewSetFocus(this.nativeHandle, value);
			}
		}

		public ImGearVectorMinMax GetMinMax() {
			ImGearVectorMinMax bounds = new ImGearVectorMinMax();
			NativeVectorMethods.ViewGetMinmax(this.nativeHandle, ref bounds);
			return bounds;
		}

		public void SetMinMax(ImGearVectorMinMax bounds) {
			NativeVectorMethods.ViewSetMinmax(this.nativeHandle, ref bounds);
		}

		public bool DisplayHiddenLayers {
			get {
				int result = 0;
				NativeVectorMethods.ViewGetDisplayhiddenlayers(this.nativeHandle, ref result);
				return result != 0;
			}
			set {
				NativeVectorMethods.ViewSetDisplayhiddenlayers(this.nativeHandle, value ? -1 : 0);
			}
		}

		/// <summary>
		/// The getter returns the matching entity subclass, or null, through
		/// NativeHelper.CreateEntity. The setter needs a non-null entity.
		/// </summary>
		public ImGearVectorEntity Content {
			get {
				IntPtr handle = IntPtr.Zero;
				NativeVectorMethods.ViewGetContent(this.nativeHandle, ref handle);
				return NativeHelper.CreateEntity(handle);
			}
			set {
				NativeVectorMethods.ViewSetContent(this.nativeHandle, value.nativeHandle);
			}
		}

		public bool LightingEnabled {
			get {
				int result = 0;
				NativeVectorMethods.ViewLightingIsEnabled(this.nativeHandle, ref result);
				return result != 0;
			}
			set {
				NativeVectorMethods.ViewLightingEnable(this.nativeHandle, value ? -1 : 0);
			}
		}

		public int MaxLights {
			get {
				int result = 0;
				NativeVectorMethods.ViewGetMaxLights(this.nativeHandle, ref result);
				return result;
			}
		}

		/// <summary>
		/// MaxLights gives the count of lights, and a zero native handle gives null.
		/// </summary>
		public ImGearVectorLightSource GetLightSource(int index) {
			IntPtr handle = IntPtr.Zero;
			NativeVectorMethods.ViewGetLight(this.nativeHandle, index, ref handle);
			if (handle == IntPtr.Zero) {
				return null;
			}
			return new ImGearVectorLightSource(handle);
		}

		/// <summary>
		/// Holds three floats here, unlike the four per color on ImGearVectorLightSource.
		/// </summary>
		public float[] AmbientColor {
			get {
				float[] result = new float[3];
				NativeVectorMethods.ViewGetAmbientColor(this.nativeHandle, result);
				return result;
			}
			set {
				NativeVectorMethods.ViewSetAmbientColor(this.nativeHandle, value);
			}
		}

		/// <summary>
		/// Flattens the points into x, y, z triples, so two points give six floats, and sizes the
		/// int output array to match. The result is read from the start as X, Y pairs: point 0
		/// takes screen[0] and screen[1], and point 1 takes screen[2] and screen[3]. An empty input
		/// returns an empty array after one native call with count 0.
		/// </summary>
		public Point[] ToScreen(ImGearVectorPoint3D[] worldCoordinates) {
			float[] coordinates = new float[worldCoordinates.Length * 3];
			int index = 0;
			int offset = 0;
			for (; index < worldCoordinates.Length; index++) {
				coordinates[offset++] = (float)worldCoordinates[index].m_x;
				coordinates[offset++] = (float)worldCoordinates[index].m_y;
				coordinates[offset++] = (float)worldCoordinates[index].m_z;
			}
			int[] screen = new int[coordinates.Length];
			NativeVectorMethods.ViewToScreen(this.nativeHandle, coordinates, worldCoordinates.Length, screen);
			Point[] points = new Point[worldCoordinates.Length];
			index = 0;
			offset = 0;
			for (; index < worldCoordinates.Length; index++) {
				points[index].X = screen[offset++];
				points[index].Y = screen[offset++];
			}
			return points;
		}

		/// <summary>
		/// Read through an out parameter, so no default is set here.
		/// </summary>
		public ImGearVectCullFace CullFace {
			get {
				ImGearVectCullFace result;
				NativeVectorMethods.ViewGetCullface(this.nativeHandle, out result);
				return result;
			}
			set {
				NativeVectorMethods.ViewSetCullface(this.nativeHandle, value);
			}
		}

	}
}
