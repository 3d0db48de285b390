/*
 * Wraps a native layer: its name, plus draw color, fill color, line type, fill type and line
 * thickness, which match the per-entity attributes on ImGearVectorEntity. Entities reach a layer
 * through ImGearVectorEntity.Layer, which builds a new wrapper on each read. Values are read and
 * written through NativeVectorMethods with the stored handle.
 */
using System;
using App.VectorInterop;

namespace ImageGear.Vector {
	public class  ImGearVectorLayer : ImGearVectorObject {
		internal ImGearVectorLayer(IntPtr handle) {
			this.nativeHandle = handle;
		}
		/// <summary>
		/// The getter reads into a 1024-byte buffer and cuts at the first zero byte. The setter
		/// passes the string straight to LayerSetName.
		/// </summary>
		public string Name {
			get {
				byte[] bytes = new byte[1024];
				NativeVectorMethods.LayerGetName(this.nativeHandle, bytes, 1024);
				return NativeHelper.BytesToString(bytes);
			}
			set {
				NativeVectorMethods.LayerSetName(this.nativeHandle, value);
			}
		}

		public ImGearVectorColorEx GetDrawColor() {
		    ImGearVectorColorEx color = new ImGearVectorColorEx();
		    NativeVectorMethods.LayerGetDrawcolor(this.nativeHandle, ref color);
		    return color;
		}

		public void SetDrawColor(ImGearVectorColorEx color) {
			NativeVectorMethods.LayerSetDrawcolor(this.nativeHandle, ref color);
		}

		public ImGearVectorColorEx GetFillColor() {
		    ImGearVectorColorEx color = new ImGearVectorColorEx();
		    NativeVectorMethods.LayerGetFillcolor(this.nativeHandle, ref color);
		    return color;
		}

		public void SetFillColor(ImGearVectorColorEx value) {
			NativeVectorMethods.LayerSetFillcolor(this.nativeHandle, ref value);
		}

		public int LinetypeIndex {
			get {
				int result = 0;
				NativeVectorMethods.LayerGetLinetypeindex(this.nativeHandle, ref result);
				return result;
			}
			set {
				NativeVectorMethods.LayerSetLinetypeindex(this.nativeHandle, value);
			}
		}

		public int FilltypeIndex {
			get {
				int result = 0;
				NativeVectorMethods.LayerGetFilltypeindex(this.nativeHandle, ref result);
				return result;
			}
			set {
				NativeVectorMethods.LayerSetFilltypeindex(this.nativeHandle, value);
			}
		}

		public float LineThickness {
			get {
				float result = 0.0f;
				NativeVectorMethods.LayerGetLinethickness(this.nativeHandle, ref result);
				return result;
			}
			set {
				NativeVectorMethods.LayerSetLinethickness(this.nativeHandle, value);
			}
		}

		/// <summary>
		/// destinationLayer must be non-null, since its handle is read before the native copy.
		/// </summary>
		public void CopyTo(ImGearVectorLayer destinationLayer) {
			NativeVectorMethods.LayerCopyTo(this.nativeHandle, destinationLayer.nativeHandle);
		}

	}
}
