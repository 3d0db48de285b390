/************************************************************
 *                                                          *
 * VectorEntityEllipse.cs:                                  *
 *                                                          *
 * ImGearVectorEntityEllipse class implementation           *
 ************************************************************/
namespace ImageGear.Vector {
    using System;
    using App.VectorInterop;
    /// <summary>
    /// This class defines ellipse entity (Ellipse).
    /// </summary>
    public class ImGearVectorEntityEllipse : ImGearVectorEntity {
        /// <summary>
        /// Get or set the X-radius of ellipse.
        /// </summary>
        public float RadiusX {
            // Every getter in this class starts from a default and returns it unchanged if the
            // native call writes nothing.
            get {
                float result = 0;
                NativeVectorMethods.EllipseGetRadiusx(nativeHandle, ref result);
                return result;
            }
            set {
                // Radii are passed through as given; negative or zero values are not rejected
                // here.
                NativeVectorMethods.EllipseSetRadiusx(nativeHandle, value);
            }
        }
        /// <summary>
        /// Get or set the Y-radius of ellipse.
        /// </summary>
        public float RadiusY {
            get {
                float result = 0;
                NativeVectorMethods.EllipseGetRadiusy(nativeHandle, ref result);
                return result;
            }
            set {
                NativeVectorMethods.EllipseSetRadiusy(nativeHandle, value);
            }
        }
        /// <summary>
        /// Internal so instances are only created around existing native handles.
        /// </summary>
        internal ImGearVectorEntityEllipse(IntPtr h): base(h) { }
    }
}
