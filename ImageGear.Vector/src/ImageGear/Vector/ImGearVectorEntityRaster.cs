/************************************************************
 *                                                          *
 * VectorEntityRaster.cs:                                   *
 *                                                          *
 * ImGearVectorEntityRaster class implementation            *
 ************************************************************/
namespace ImageGear.Vector {
    using System;
    using App.VectorInterop;
    /// <summary>
    /// Defines raster entity (Raster).
    /// </summary>
    public class ImGearVectorEntityRaster : ImGearVectorEntity {
        /// <summary>
        /// Initializes the raster entity by specified width and height.
        /// Raster data is not initialized and contains not defined values.
        /// </summary>
        /// <param name="width">The width.</param>
        /// <param name="height">The height.</param>
        public void Init(int width, int height) {
            // Only the size is set; the pixel values stay undefined until SetData writes them.
            NativeVectorMethods.RasterInit(nativeHandle, width, height);
        }

        /// <summary>
        /// Get width of raster.
        /// </summary>
        public int Width {
            get {
                int result = 0;
                NativeVectorMethods.RasterGetWidth(nativeHandle, ref result);
                return result;
            }
        }
        /// <summary>
        /// Get height of raster.
        /// </summary>
        public int Height {
            get {
                int result = 0;
                NativeVectorMethods.RasterGetHeight(nativeHandle, ref result);
                return result;
            }
        }

        /// <summary>
        /// Get left top corner of raster entity.
        /// </summary>
        public ImGearVectorPoint3D GetLeftTop() {
            ImGearVectorPoint3D result = new ImGearVectorPoint3D();
            // The corner is filled by reference; the default point is returned if nothing is
            // written.
            NativeVectorMethods.RasterGetLefttopValue(nativeHandle, ref result);
            return result;
        }

        /// <summary>
        /// Set left top corner of raster entity.
        /// </summary>
        /// <param name="value">Left top corner of raster entity.</param>
        public void SetLeftTop(ImGearVectorPoint3D value) {
            // value is a copy, so the ref call does not change the caller's point.
            NativeVectorMethods.RasterSetLefttopValueEx(nativeHandle, ref value);
        }
        /// <summary>
        /// Get right top corner of raster entity.
        /// </summary>
        public ImGearVectorPoint3D GetRightTop() {
            ImGearVectorPoint3D result = new ImGearVectorPoint3D();
            NativeVectorMethods.RasterGetRighttopValue(nativeHandle, ref result);
            return result;
        }
        /// <summary>
        /// Set right top corner of raster entity.
        /// </summary>
        /// <param name="value">Right top corner of raster entity.</param>
        public void SetRightTop(ImGearVectorPoint3D value) {
            NativeVectorMethods.RasterSetRighttopValueEx(nativeHandle, ref value);
        }
        /// <summary>
        /// Get left bottom corner of raster entity.
        /// </summary>
        public ImGearVectorPoint3D GetLeftBottom() {
            ImGearVectorPoint3D result = new ImGearVectorPoint3D();
            NativeVectorMethods.RasterGetLeftbottomValue(nativeHandle, ref result);
            return result;
        }
        /// <summary>
        /// Set left bottom corner of raster entity.
        /// </summary>
        /// <param name="value">Left bottom corner of raster entity.</param>
        public void SetLeftBottom(ImGearVectorPoint3D value) {
            NativeVectorMethods.RasterSetLeftbottomValueEx(nativeHandle, ref value);
        }
        /// <summary>
        /// Get right bottom corner of raster entity.
        /// </summary>
        public ImGearVectorPoint3D GetRightBottom() {
            ImGearVectorPoint3D result = new ImGearVectorPoint3D();
            NativeVectorMethods.RasterGetRightbottomValue(nativeHandle, ref result);
            return result;
        }
        /// <summary>
        /// Set right bottom corner of raster entity.
        /// </summary>
        /// <param name="value">Right bottom corner of raster entity.</param>
        public void SetRightBottom(ImGearVectorPoint3D value) {
            NativeVectorMethods.RasterSetRightbottomValueEx(nativeHandle, ref value);
        }

        /// <summary>
        /// Get raster data.
        /// </summary>
        public ImGearVectorColor[] GetData() {
            // The array gets one color per pixel, Width*Height; a 4 by 3 raster gives 12 entries.
            ImGearVectorColor[] result = new ImGearVectorColor[Width*Height];
            // Passing result[0] by ref gives the native side the start of the array; an empty
            // array throws IndexOutOfRangeException here.
            NativeVectorMethods.RasterGetDataValue(nativeHandle, ref result[0]);
            return result;
        }

        /// <summary>
        /// Set raster data.
        /// </summary>
        /// <param name="value">Raster data.</param>
        public void SetData(ImGearVectorColor[] value) {
            // The array is passed as is; its length is not checked against Width*Height here.
            NativeVectorMethods.RasterSetDataValue(nativeHandle, value);
        }
        
        /// <summary>
        /// Internal so rasters are only wrapped around existing native handles.
        /// </summary>
        internal ImGearVectorEntityRaster(IntPtr h): base(h) {}
    }
}
