/************************************************************
 *                                                          *
 * VectorEntityFigure.cs:                                   *
 *                                                          *
 * ImGearVectorEntityFigure class implementation            *
 ************************************************************/
namespace ImageGear.Vector {
    using System;
    using App.VectorInterop;
    /// <summary>
    /// This class defines figure entity (Figure).
    /// </summary>
    public class ImGearVectorEntityFigure : ImGearVectorEntity {
        /// <summary>
        /// Get count of regions.
        /// </summary>
        public int RegionCount {
            get {
                int result = 0;
                // Valid region indexes for SetRegion run from 0 to this count minus 1.
                NativeVectorMethods.FigureGetRegioncount(nativeHandle, ref result);
                return result;
            }
        }
        /// <summary>
        /// Set region index.
        /// </summary>
        /// <param name="region">Index of region.</param>
        public void SetRegion(int region) {
            // The index is passed unchecked to the native figure.
            NativeVectorMethods.FigureSetRegion(nativeHandle, region);
        }
        /// <summary>
        /// Get entity contour.
        /// </summary>
        /// <returns>Entity contour.</returns>
        public ImGearVectorEntityCont GetEntityCont() {
            IntPtr result = IntPtr.Zero;
            // A zero handle becomes null rather than a wrapper.
            NativeVectorMethods.FigureGetEntitycont(nativeHandle, ref result);
            if (result != IntPtr.Zero) {
                return new ImGearVectorEntityCont(result);
            }
            return null;
        }

        /// <summary>
        /// Internal so figures are only wrapped around existing native handles.
        /// </summary>
        internal ImGearVectorEntityFigure(IntPtr h): base(h) {}
    }
}
