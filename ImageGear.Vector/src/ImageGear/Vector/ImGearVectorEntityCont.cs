/*
 * Wraps a native list of entities, where adding, removing and indexing all go through
 * NativeVectorMethods by handle. GetEntity routes each handle through NativeHelper.CreateEntity,
 * so callers get the matching subclass or null.
 */
using System;
using App.VectorInterop;

namespace ImageGear.Vector {
	public class  ImGearVectorEntityCont : ImGearVectorObject {
		internal ImGearVectorEntityCont(IntPtr handle) {
			this.nativeHandle = handle;
		}

		public int Count {
			get {
				int result = 0;
				NativeVectorMethods.EntcontGetCount(this.nativeHandle, ref result);
				return result;
			}
		}

		/// <summary>
		/// Only the entity's handle is passed to the native list, so a null entity throws
		/// NullReferenceException here.
		/// </summary>
		public void AddEntity(ImGearVectorEntity entity) {
			NativeVectorMethods.EntcontAddEntity(this.nativeHandle, entity.nativeHandle);
		}

		public void RemoveEntity(int index) {
			NativeVectorMethods.EntcontRemoveEntity(this.nativeHandle, index);
		}

		public ImGearVectorEntity GetEntity(int index) {
			IntPtr handle = IntPtr.Zero;
			NativeVectorMethods.EntcontGetEntity(this.nativeHandle, index, ref handle);
			return NativeHelper.CreateEntity(handle);
		}

		/// <summary>
		/// The result starts at 0, which is returned if EntcontGetIndex writes nothing.
		/// </summary>
		public int GetEntityIndex(ImGearVectorEntity entity) {
			int result = 0;
			NativeVectorMethods.EntcontGetIndex(this.nativeHandle, entity.nativeHandle, ref result);
			return result;
		}

	}
}
