/************************************************************
 *                                                          *
 * VectorEntityPolylineEx.cs:                               *
 *                                                          *
 * ImGearVectorEntityPolylineEx class implementation        *
 ************************************************************/
namespace ImageGear.Vector {
    using System;
    using App.VectorInterop;
    /// <summary>
    /// This class defines extended polyline entity (PolylineEx).
    /// </summary>
    public class ImGearVectorEntityPolylineEx : ImGearVectorEntity {
        /// <summary>
        /// Get count of contours.
        /// </summary>
        public int ContourCount {
            // Starts at zero so the property reads 0 if the native call leaves the value
            // unwritten.
            get {
                int result = 0;
                NativeVectorMethods.PolylineexGetContourcount(nativeHandle, ref result);
                return result;
            }
        }
        /// <summary>
        /// Set contours to polyline.
        /// </summary>
        /// <param name="contour">The contour to set.</param>
        public void SetContour(int contour) {
            // The value goes to the native polyline unchecked; any range check is up to the native
            // library.
            NativeVectorMethods.PolylineexSetContour(nativeHandle, contour);
        }

        /// <summary>
        /// Get contour as vertices.
        /// </summary>
        /// <returns>Vertices contour.</returns>
        public ImGearVectorVertexCont GetVertexCont() {
            // Stays IntPtr.Zero unless the native call writes a contour handle, so a missing
            // contour yields null rather than a wrapper around a zero handle.
            IntPtr result = IntPtr.Zero;
            NativeVectorMethods.PolylineexGetVertexcont(nativeHandle, ref result);
            if (result != IntPtr.Zero) {
                return new ImGearVectorVertexCont(result);
            }
            return null;
        }

        /// <summary>
        /// Internal so wrappers are only built from handles the library already holds.
        /// </summary>
        internal ImGearVectorEntityPolylineEx(IntPtr h) : base(h) { }
    }
}
