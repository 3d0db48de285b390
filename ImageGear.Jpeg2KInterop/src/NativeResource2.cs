using System;
using App.Metadata;

namespace ImageGear.Jpeg2KInterop
{
    /// <summary>
    /// Summary description for NativeResource2.
    /// </summary>
    internal abstract class NativeResource2 : System.IDisposable
    {
        // internal constants
        internal const string DllName = "igjpeg2k17nu.dll";
        internal const string ApiVersion = "17.0.0.0";

        // private data
        private System.IntPtr nativeObject;
        /// <summary>
        /// Set once, so the native object is deleted at most once, whether disposal comes from
        /// Dispose or from the finalizer.
        /// </summary>
        private bool disposed;
        // Dll Version static initializer
        internal static LibraryLoader Library = new LibraryLoader("igjpeg2k17nu.dll", "17.0.0.0");

        /// <summary>
        /// Binds to the same DLL name as Library below, so the version exported here comes from the
        /// library that Library loads.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("igjpeg2k17nu.dll", EntryPoint = "get_dll_version")]
        public static extern int get_dll_version();

        // public properties

        /// <summary>
        /// Deletes the native object
        /// </summary>
        protected abstract void DeleteNativeObject();

        public System.IntPtr NativeObject
        {
            get
            {
                return nativeObject;
            }
            set
            {
                nativeObject = value;
            }
        } // NativeObject

        // public construction

        /// <summary>
        /// The default constructor
        /// </summary>
        public NativeResource2()
        {
            nativeObject = System.IntPtr.Zero;
        }

        /// <summary>
        /// The finalizer passes false; DeleteNativeObject still runs, so subclasses must free the
        /// native handle without touching other managed objects.
        /// </summary>
        ~NativeResource2()
        {
            Dispose(false);
        }

        public virtual void Dispose()
        {
            Dispose(true);
            // After an explicit Dispose the finalizer is suppressed, which keeps native cleanup
            // from running on the finalizer thread as well.
            System.GC.SuppressFinalize(this);
        }

        // private methods
        private void Dispose(bool disposing)
        {
            if (!disposed)
            {
                // This runs even when nativeObject is still IntPtr.Zero, for example after a
                // failed constructor, so overrides must cope with a zero handle.
                DeleteNativeObject();
                nativeObject = System.IntPtr.Zero;
            }
            disposed = true;
        }

        // protected methods

        /// <summary>
        /// Handles exceptions for object lifetime methods
        /// </summary>
        /// <param name="e"></param>
        protected void ThrowNativeError(System.Exception e)
        {
            // Every construction failure is reported as cCantInitializeDll carrying only the
            // original message; the original exception type is lost.
            ImageGear.Core.ImGearException.ThrowError(ImageGear.Core.ImGearErrorCodes.CANT_LOAD_LIBRARY, e.Message);
        }
    } // class NativeResource2
} // namespace ImageGear.Jpeg2KInterop
