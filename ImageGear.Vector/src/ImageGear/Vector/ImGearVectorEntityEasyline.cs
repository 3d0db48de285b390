/*
 * Line-segment entity wrapper that reads and writes its start and end points as
 * ImGearVectorPoint3D values. The getters return a new struct filled by the native call through
 * ref, so changing it has no effect until it is passed to the matching setter.
 */
using System;
using App.VectorInterop;

namespace ImageGear.Vector {
	public class  ImGearVectorEntityEasyline : ImGearVectorEntity {
		internal ImGearVectorEntityEasyline(IntPtr handle) : base(handle) {
		}

		public ImGearVectorPoint3D GetStartPoint() {
			ImGearVectorPoint3D point = new ImGearVectorPoint3D();
			NativeVectorMethods.EasylineGetStartpoint(this.nativeHandle, ref point);
			return point;
		}

		public void SetStartPoint(ImGearVectorPoint3D point) {
			NativeVectorMethods.EasylineSetStartpoint(this.nativeHandle, ref point);
		}

		public ImGearVectorPoint3D GetEndPoint() {
			ImGearVectorPoint3D point = new ImGearVectorPoint3D();
			NativeVectorMethods.EasylineGetEndpoint(this.nativeHandle, ref point);
			return point;
		}

		public void SetEndPoint(ImGearVectorPoint3D point) {
			NativeVectorMethods.EasylineSetEndpoint(this.nativeHandle, ref point);
		}

	}
}
