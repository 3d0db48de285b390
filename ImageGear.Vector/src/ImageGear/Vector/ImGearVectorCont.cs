/*
 * Two wrappers over native containers reached by handle: ImGearVectorFloatCont holds a list of
 * floats, and ImGearVectorVertexCont holds a list of vertices with per-vertex attributes and
 * hidden flags. Neither keeps any managed state beyond the handle, so every property read or
 * method call goes straight to NativeVectorMethods and reflects the native container at that
 * moment. Instances come only from internal constructors, for example for hatch-line patterns and
 * for polyline or glyph vertex lists.
 */
using System;
using App.VectorInterop;

namespace ImageGear.Vector {
	public class  ImGearVectorFloatCont : ImGearVectorObject {
		internal ImGearVectorFloatCont(IntPtr handle) {
			this.nativeHandle = handle;
		}

		/// <summary>
		/// Re-read from the native container on each access, so a value taken before AddValue or
		/// RemoveValue is stale afterwards.
		/// </summary>
		public int Count {
			get {
				int result = 0;
				NativeVectorMethods.DblcontGetCount(this.nativeHandle, ref result);
				return result;
			}
		}

		public void AddValue(float value) {
			NativeVectorMethods.DblcontAddValue(this.nativeHandle, value);
		}

		public void InsertValue(int position, float value) {
			NativeVectorMethods.DblcontInsertValue(this.nativeHandle, position, value);
		}

		/// <summary>
		/// The result starts at 0.0f and holds whatever DblcontGetValue writes for that position.
		/// </summary>
		public float GetValue(int position) {
			float result = 0.0f;
			NativeVectorMethods.DblcontGetValue(this.nativeHandle, position, ref result);
			return result;
		}

		public void SetValue(int position, float value) {
			NativeVectorMethods.DblcontSetValue(this.nativeHandle, position, value);
		}

		public void RemoveValue(int position) {
			NativeVectorMethods.DblcontRemoveValue(this.nativeHandle, position);
		}

		public void Clear() {
			NativeVectorMethods.DblcontClear(this.nativeHandle);
		}

	}
	public class  ImGearVectorVertexCont : ImGearVectorObject {
		internal ImGearVectorVertexCont(IntPtr handle) {
			this.nativeHandle = handle;
		}

		public void Init(int vertexCount) {
			NativeVectorMethods.VertexcontInit(this.nativeHandle, vertexCount);
		}

		public int Count {
			get {
				int result = 0;
				NativeVectorMethods.VertexcontGetCount(this.nativeHandle, ref result);
				return result;
			}
		}

		/// <summary>
		/// Returns the number written by VertexcontCreateVertexEx1; the result starts at 0.
		/// </summary>
		public int CreateVertex() {
			int result = 0;
			NativeVectorMethods.VertexcontCreateVertexEx1(this.nativeHandle, ref result);
			return result;
		}

		public ImGearVectorVertex GetVertex(int index) {
		    ImGearVectorVertex vertex = new ImGearVectorVertex();
		    NativeVectorMethods.VertexcontGetVertexValue(this.nativeHandle, index, ref vertex);
		    return vertex;
		}

		public void SetVertex(int index, ImGearVectorVertex vertexValue) {
			NativeVectorMethods.VertexcontSetVertexValue(this.nativeHandle, index, ref vertexValue);
		}

		public void Clear() {
			NativeVectorMethods.VertexcontClearAll(this.nativeHandle);
		}

		/// <summary>
		/// GetAttribType and GetAttribValue make the same VertexcontGetAttribEx1 call and each
		/// keeps only one of its two outputs, so reading both for one index costs two native calls.
		/// </summary>
		public ImGearVectVertexData GetAttribType(int index) {
			float attributeValue = 0;
			ImGearVectVertexData attributeType = ImGearVectVertexData.NONE;
			NativeVectorMethods.VertexcontGetAttribEx1(this.nativeHandle, index, ref attributeType, ref attributeValue);
			return attributeType;
		}

		public float GetAttribValue(int index) {
			float attributeValue = 0;
			ImGearVectVertexData attributeType = ImGearVectVertexData.NONE;
			NativeVectorMethods.VertexcontGetAttribEx1(this.nativeHandle, index, ref attributeType, ref attributeValue);
			return attributeValue;
		}

		public void SetAttrib(int index, ImGearVectVertexData attributeType, float attributeValue) {
			NativeVectorMethods.VertexcontSetAttribEx1(this.nativeHandle, index, attributeType, attributeValue);
		}

		/// <summary>
		/// Any nonzero native value counts as hidden. SetHidden writes -1 for true and 0 for false.
		/// </summary>
		public bool GetHidden(int index) {
			int result = 0;
			NativeVectorMethods.VertexcontGetHiddenEx1(this.nativeHandle, index, ref result);
			return result != 0;
		}

		public void SetHidden(int index, bool hidden) {
			NativeVectorMethods.VertexcontSetHiddenEx1(this.nativeHandle, index, hidden ? -1 : 0);
		}

	}
}
