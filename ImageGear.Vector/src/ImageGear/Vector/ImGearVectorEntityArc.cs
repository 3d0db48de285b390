/************************************************************
 *                                                          *
 * VectorEntityArc.cs:                                      *
 *                                                          *
 * ImGearVectorEntityArc class implementation               *
 ************************************************************/
namespace ImageGear.Vector {
    using System;
    using App.VectorInterop;
    /// <summary>
    /// This class defines arc entity (Arc).
    /// </summary>
    public class ImGearVectorEntityArc : ImGearVectorEntity {
        /// <summary>
        /// Get or set the X-radius of arc.
        /// </summary>
        public float RadiusX {
            get {
                float result = 0;
                NativeVectorMethods.ArcGetRadiusx(nativeHandle, ref result);
                return result;
            }
            set {
                NativeVectorMethods.ArcSetRadiusx(nativeHandle, value);
            }
        }
        /// <summary>
        /// Get or set the Y-radius of arc.
        /// </summary>
        public float RadiusY {
            get {
                float result = 0;
                NativeVectorMethods.ArcGetRadiusy(nativeHandle, ref result);
                return result;
            }
            set {
                NativeVectorMethods.ArcSetRadiusy(nativeHandle, value);
            }
        }
        /// <summary>
        /// Get or set the start angle of arc.
        /// </summary>
        public float StartAngle {
            get {
                float result = 0;
                NativeVectorMethods.ArcGetStartangle(nativeHandle, ref result);
                return result;
            }
            set {
                NativeVectorMethods.ArcSetStartangle(nativeHandle, value);
            }
        }
        /// <summary>
        /// Get or set the end angle of arc.
        /// </summary>
        public float EndAngle {
            get {
                float result = 0;
                NativeVectorMethods.ArcGetEndangle(nativeHandle, ref result);
                return result;
            }
            set {
                NativeVectorMethods.ArcSetEndangle(nativeHandle, value);
            }
        }
        /// <summary>
        /// Get or set whether the arc construct clockwise or counter clockwise.
        /// </summary>
        public bool Clockwise {
            // The native side uses an int flag; any nonzero value reads as true.
            get {
                int yn = 0;
                NativeVectorMethods.ArcGetClockwise(nativeHandle, ref yn);
                return yn != 0;
            }
            // True is written as -1 (all bits set) and false as 0, matching the nonzero test in
            // the getter.
            set { NativeVectorMethods.ArcSetClockwise(nativeHandle, value?-1:0); }
        }
        /// <summary>
        /// Get or set the closing type of arc. 
        /// </summary>
        public ImGearVectArcCloseType CloseType {
            get {
                // NONE is only the fallback if the native call does not write a close type.
                ImGearVectArcCloseType result = ImGearVectArcCloseType.NONE;
                NativeVectorMethods.ArcGetClosetype(nativeHandle, ref result);
                return result;
            }
            set {
                NativeVectorMethods.ArcSetClosetype(nativeHandle, value);
            }
        }
        /// <summary>
        /// Internal so arcs are only wrapped around existing native handles.
        /// </summary>
        internal ImGearVectorEntityArc(IntPtr h): base(h) { }
    }
}
