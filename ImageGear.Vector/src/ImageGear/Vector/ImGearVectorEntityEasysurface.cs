/************************************************************
 *                                                          *
 * VectorEntityEasysurface.cs:                              *
 *                                                          *
 * ImGearVectorEntityEasysurface class implementation       *
 ************************************************************/
namespace ImageGear.Vector {
    using System;
    using App.VectorInterop;
    /// <summary>
    /// Defines easy surface entity (EasySurface).
    /// </summary>
    public class ImGearVectorEntityEasysurface : ImGearVectorEntity {
        /// <summary>
        /// Initializes the easy surface entity by specified dimension M and dimension N.
        /// </summary>
        /// <param name="dimensionM">Dimension M.</param>
        /// <param name="dimensionN">Dimension N.</param>
        public void Init(int dimensionM, int dimensionN) {
            // The dimensions are passed unchecked; GetPoint and SetPoint indexes must then fall
            // within M by N.
            NativeVectorMethods.EasysurfaceInit(nativeHandle, dimensionM, dimensionN);            
        }

        /// <summary>
        /// Get M dimension of easy surface.
        /// </summary>
        public int MDimension {
            get {
                int result = 0;
                // Reads 0 if the native call writes nothing, for example before Init.
                NativeVectorMethods.EasysurfaceGetM(nativeHandle, ref result);
                return result;
            }
        }
        /// <summary>
        /// Get N dimension of easy surface.
        /// </summary>
        public int NDimension {
            get {
                int result = 0;
                NativeVectorMethods.EasysurfaceGetN(nativeHandle, ref result);
                return result;
            }
        }

        /// <summary>
        /// Get 3D vector point by M and N indexes of surface.
        /// </summary>
        /// <param name="indexM">Index of M.</param>
        /// <param name="indexN">Index of N.</param>
        /// <returns>3D vector point.</returns>
        public ImGearVectorPoint3D GetPoint(int indexM, int indexN) {
            ImGearVectorPoint3D result = new ImGearVectorPoint3D();
            // The indexes are not range-checked here; they are expected to be below MDimension and
            // NDimension.
            NativeVectorMethods.EasysurfaceGetPoint(nativeHandle, indexM, indexN, ref result);
            return result;
        }
        /// <summary>
        /// Set 3D vector point by M and N indexes of surface.
        /// </summary>
        /// <param name="indexM">Index of M.</param>
        /// <param name="indexN">Index of N.</param>
        /// <param name="point">3D vector point.</param>
        public void SetPoint(int indexM, int indexN, ImGearVectorPoint3D point) {
            // point is a copy, so the ref call does not change the caller's struct.
            NativeVectorMethods.EasysurfaceSetPoint(nativeHandle, indexM, indexN, ref point);
        }

        /// <summary>
        /// Get or set flags for easy surface.
        /// </summary>
        public int Flags {
            get {
                int result = 0;
                NativeVectorMethods.EasysurfaceGetFlags(nativeHandle, ref result);
                return result;
            }
            set { NativeVectorMethods.EasysurfaceSetFlags(nativeHandle, value); }
        }    

        /// <summary>
        /// Internal so surfaces are only wrapped around existing native handles.
        /// </summary>
        internal ImGearVectorEntityEasysurface(IntPtr h): base(h) {}
    }
}
