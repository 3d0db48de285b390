/*
 * Base wrapper for every vector entity, reading and writing the properties shared by all kinds
 * through NativeVectorMethods with only the stored handle. Identity, the selection and deletion
 * flags, the layer, per-entity attributes and the 4x4 transform all live natively. Nothing is
 * cached, so each getter makes a fresh call. Subclasses add kind-specific members, and
 * NativeHelper.CreateEntity chooses which subclass wraps a handle.
 */
using System;
using App.VectorInterop;

namespace ImageGear.Vector {
	public class  ImGearVectorEntity : ImGearVectorObject {
		internal ImGearVectorEntity(IntPtr handle) {
			this.nativeHandle = handle;
		}
		/// <summary>
		/// Asks the native side on each read instead of relying on the managed subclass, and stays
		/// UNKNOWN if EntGetType writes nothing.
		/// </summary>
		public ImGearVectEntities Type {
			get {
				ImGearVectEntities result = ImGearVectEntities.UNKNOWN;
				NativeVectorMethods.EntGetType(this.nativeHandle, ref result);
				return result;
			}
		}
		/// <summary>
		/// The getter reads into a 1024-byte buffer and keeps the bytes up to the first zero. The
		/// setter passes the string straight to EntSetID.
		/// </summary>
		public string Id {
			get {
				byte[] bytes = new byte[1024];
				NativeVectorMethods.EntGetID(this.nativeHandle, bytes, 1024);
				return NativeHelper.BytesToString(bytes);
			}
			set {
				NativeVectorMethods.EntSetID(this.nativeHandle, value);
			}
		}

		/// <summary>
		/// Booleans cross the native boundary as ints, here and in Deleted: true is sent as -1, and
		/// any nonzero value read back counts as true.
		/// </summary>
		public bool Selected {
			get {
				int result = 0;
				NativeVectorMethods.EntGetSelected(this.nativeHandle, ref result);
				return result != 0;
			}
			set {
				NativeVectorMethods.EntSetSelected(this.nativeHandle, value ? -1 : 0);
			}
		}

		public bool Deleted {
			get {
				int result = 0;
				NativeVectorMethods.EntGetDeleted(this.nativeHandle, ref result);
				return result != 0;
			}
			set {
				NativeVectorMethods.EntSetDeleted(this.nativeHandle, value ? -1 : 0);
			}
		}

		/// <summary>
		/// Each read wraps the handle in a new ImGearVectorLayer, so compare layers by Handle
		/// rather than by reference. The setter reads value.nativeHandle, so a null value throws
		/// NullReferenceException.
		/// </summary>
		public ImGearVectorLayer Layer {
			get {
				IntPtr handle = IntPtr.Zero;
				NativeVectorMethods.EntGetLayer(this.nativeHandle, ref handle);
				if (handle == IntPtr.Zero) {
					return null;
				}
				return new ImGearVectorLayer(handle);
			}
			set {
				NativeVectorMethods.EntSetLayer(this.nativeHandle, value.nativeHandle);
			}
		}

		public ImGearVectorMinMax GetMinMax() {
			ImGearVectorMinMax bounds = new ImGearVectorMinMax();
			NativeVectorMethods.EntGetMinmax(this.nativeHandle, ref bounds);
			return bounds;
		}

		/// <summary>
		/// destinationEntity must be non-null, because only its handle is passed and the copy
		/// happens natively.
		/// </summary>
		public void CopyTo(ImGearVectorEntity destinationEntity) {
			NativeVectorMethods.EntCopyTo(this.nativeHandle, destinationEntity.nativeHandle);
		}

		public void SetDirty() {
			NativeVectorMethods.EntSetDirty(this.nativeHandle);
		}

		public int AttribFlags {
			get {
				int result = 0;
				NativeVectorMethods.EntGetAttribflags(this.nativeHandle, ref result);
				return result;
			}
		}

		public void RemoveAttrib(ImGearVectAttrib attributeType) {
			NativeVectorMethods.EntRemoveAttrib(this.nativeHandle, attributeType);
		}

		/// <summary>
		/// The color struct is filled in place through ref by the native call; GetFillColor works
		/// the same way.
		/// </summary>
		public ImGearVectorColorEx GetDrawColor() {
		    ImGearVectorColorEx color = new ImGearVectorColorEx();
		    NativeVectorMethods.EntGetDrawcolor(this.nativeHandle, ref color);
		    return color;
		}

		public void SetDrawColor(ImGearVectorColorEx value) {
			NativeVectorMethods.EntSetDrawcolor(this.nativeHandle, ref value);
		}

		public ImGearVectorColorEx GetFillColor() {
		    ImGearVectorColorEx color = new ImGearVectorColorEx();
		    NativeVectorMethods.EntGetFillcolor(this.nativeHandle, ref color);
		    return color;
		}

		public void SetFillColor(ImGearVectorColorEx value) {
			NativeVectorMethods.EntSetFillcolor(this.nativeHandle, ref value);
		}


		public int GetLinetypeIndex() {
			int result = 0;
			NativeVectorMethods.EntGetLinetypeindex(this.nativeHandle, ref result);
			return result;
		}

		public void SetLinetypeIndex(int index) {
			NativeVectorMethods.EntSetLinetypeindex(this.nativeHandle, index);
		}

		public int GetFilltypeIndex() {
			int result = 0;
			NativeVectorMethods.EntGetFilltypeindex(this.nativeHandle, ref result);
			return result;
		}

		public void SetFilltypeIndex(int index) {
			NativeVectorMethods.EntSetFilltypeindex(this.nativeHandle, index);
		}

		public float GetLineThickness() {
			float result = 0.0f;
			NativeVectorMethods.EntGetLinethickness(this.nativeHandle, ref result);
			return result;
		}

		public void SetLineThickness(float value) {
			NativeVectorMethods.EntSetLinethickness(this.nativeHandle, value);
		}

		/// <summary>
		/// The bool flag goes to the native call as -1 or 0, and Scale and Rotate pass their flags
		/// the same way.
		/// </summary>
		public void Move(float offsetX, float offsetY, float offsetZ, bool transformBeforeMoving) {
			NativeVectorMethods.EntMove(this.nativeHandle, offsetX, offsetY, offsetZ, transformBeforeMoving ? -1 : 0);
		}

		public void Scale(float scaleX, float scaleY, float scaleZ, bool transformBeforeScaling) {
			NativeVectorMethods.EntScale(this.nativeHandle, scaleX, scaleY, scaleZ, transformBeforeScaling ? -1 : 0);
		}

		public void Rotate(float angle, float vectorX, float vectorY, float vectorZ, bool transformBeforeRotating) {
			NativeVectorMethods.EntRotate(this.nativeHandle, angle, vectorX, vectorY, vectorZ, transformBeforeRotating ? -1 : 0);
		}

		/// <summary>
		/// Returns a new 16-float array (a 4x4 matrix), so editing it has no effect until it is
		/// passed back through SetMatrix. SetMatrix sends the caller's array as given, without
		/// checking its length.
		/// </summary>
		public float[] GetMatrix() {
			float[] matrix = new float[16];
			NativeVectorMethods.EntGetMatrix(this.nativeHandle, matrix);
			return matrix;
		}

		public void SetMatrix(float[] matrix) {
			NativeVectorMethods.EntSetMatrix(this.nativeHandle, matrix);
		}

	}
}
