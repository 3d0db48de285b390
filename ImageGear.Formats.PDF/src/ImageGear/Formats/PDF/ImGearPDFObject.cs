// Written from its callers: the base of every managed wrapper over an object of the native PDF
// engine (IGPDF17nu.dll). No file of the part holds it. It keeps the native handle, which the
// wrappers read under three names, releases it once, and turns a failed native call into the
// library's ImGearException.
using System;
using ImageGear.Core;

namespace ImageGear.Formats.PDF
{
    public abstract class ImGearPDFObject : IDisposable
    {
        internal IntPtr m_handle = IntPtr.Zero;

        // Where the native library is loaded from (ImGearPDF.CreatePDFFormat).
        internal static readonly NativeLibraryLocation disp = new NativeLibraryLocation();

        internal IntPtr NativeObject
        {
            get { return m_handle; }
            set { m_handle = value; }
        }

        internal IntPtr Native
        {
            get { return m_handle; }
            set { m_handle = value; }
        }

        // The other wrappers read the same handle under these names as well.
        internal IntPtr m_obj
        {
            get { return m_handle; }
            set { m_handle = value; }
        }

        internal IntPtr nativeObject
        {
            get { return m_handle; }
            set { m_handle = value; }
        }

        internal IntPtr m_hPDObject
        {
            get { return m_handle; }
            set { m_handle = value; }
        }

        internal IntPtr m_pASObj
        {
            get { return m_handle; }
            set { m_handle = value; }
        }

        internal IntPtr igBaseObject
        {
            get { return m_handle; }
            set { m_handle = value; }
        }

        internal IntPtr native
        {
            get { return m_handle; }
            set { m_handle = value; }
        }

        internal IntPtr az
        {
            get { return m_handle; }
            set { m_handle = value; }
        }

        /// <summary>
        /// Releases the native object; wrappers that own one override this or ReleaseHandle.
        /// </summary>
        internal virtual void ReleaseNative()
        {
            ReleaseHandle();
            Release();
        }

        internal virtual void ReleaseHandle()
        {
        }

        internal virtual void Release()
        {
        }

        public virtual void Dispose()
        {
            if (m_handle != IntPtr.Zero)
            {
                ReleaseNative();
                m_handle = IntPtr.Zero;
            }
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// A failed native call: an ImGearException passes as it is, anything else (the engine
        /// missing, a bad handle) becomes PDF_FAILURE with the original as its description.
        /// </summary>
        internal void OnGearException(Exception e)
        {
            ImGearException gear = e as ImGearException;
            if (gear != null)
            {
                throw gear;
            }
            ImGearException.ThrowError(ImGearErrorCodes.PDF_FAILURE, e.Message);
        }

        internal void OnException(Exception e)
        {
            OnGearException(e);
        }

        internal void HandleException(Exception e)
        {
            OnGearException(e);
        }

        internal void HandleErrors(Exception e)
        {
            OnGearException(e);
        }

        internal void ProcessException(Exception e)
        {
            OnGearException(e);
        }

        internal void ExceptionThrown(Exception e)
        {
            OnGearException(e);
        }

        internal void RethrowException(Exception e)
        {
            OnGearException(e);
        }

        internal void Release_CS(Exception e)
        {
            OnGearException(e);
        }

        internal void ProcessImGearPDFException(Exception e)
        {
            OnGearException(e);
        }
    }
}
