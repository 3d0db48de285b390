/************************************************************
 *                                                          *
 * VectorEntitySolid.cs:                                    *
 *                                                          *
 * ImGearVectorEntitySolid class implementation             *
 ************************************************************/
namespace ImageGear.Vector {
    using System;
    using App.VectorInterop;
    /// <summary>
    /// Solid entity(Solid).
    /// </summary>
    public class ImGearVectorEntitySolid : ImGearVectorEntity {
        /// <summary>
        /// Gets the point by index
        /// </summary>
        public ImGearVectorPoint3D GetPoint(int index) {
            ImGearVectorPoint3D point = new ImGearVectorPoint3D();
            // The index is not range-checked here.
            NativeVectorMethods.SolidGetPoint(nativeHandle, index, ref point);
            return point;
        }

        /// <summary>
        /// Sets the point by index.
        /// </summary>
        public void SetPoint(int index, ref ImGearVectorPoint3D point) {
            // point is passed by ref straight from the caller; no copy is made here.
            NativeVectorMethods.SolidSetPoint(nativeHandle, index, ref point);
        }

        /// <summary>
        /// Internal so solids are only wrapped around existing native handles.
        /// </summary>
        internal ImGearVectorEntitySolid(IntPtr h): base(h) {}
    }
}
