// Written for the build from its callers (the Kakadu wrappers CodeStream, Tile, TileComponent,
// Resolution, Subband, CodeBlock, the jp2_* box wrappers, KduList/KduVector/KduVecDimension,
// SizParams2, Jp2Source, Jp2Source2, SourceStreamAdapter): the base that owns a native object's
// pointer and frees it once. No declaration of it is in the repository.
using System;
using ImageGear.Core;

namespace ImageGear.Jpeg2KInterop
{
    /// <summary>
    /// Holds the pointer of a native object; DeleteNativeObject frees it on Dispose or in the
    /// finalizer, at most once.
    /// </summary>
    internal abstract class NativeObjectBase : IDisposable
    {
        private IntPtr nativeObject;
        private bool disposed;

        protected NativeObjectBase()
        {
            nativeObject = IntPtr.Zero;
        }

        protected NativeObjectBase(IntPtr existingObject)
        {
            nativeObject = existingObject;
        }

        ~NativeObjectBase()
        {
            Dispose(false);
        }

        public IntPtr NativeObject
        {
            get { return nativeObject; }
            set { nativeObject = value; }
        }

        protected abstract void DeleteNativeObject();

        public virtual void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        private void Dispose(bool disposing)
        {
            if (!disposed)
            {
                DeleteNativeObject();
                nativeObject = IntPtr.Zero;
            }
            disposed = true;
        }

        /// <summary>
        /// A failed native call is reported as a warning and the caller goes on with its default
        /// value (the callers' comments: a getter then returns 0, a constructor leaves NativeObject
        /// unset).
        /// </summary>
        protected void CheckException(Exception e)
        {
            ImGearWarning.Warning(ImGearErrorCodes.JPEG2K_FAILURE, e.Message);
        }
    }

    /// <summary>
    /// A native object that this wrapper creates and deletes itself (sources and streams).
    /// </summary>
    internal abstract class NativeResource : NativeObjectBase
    {
        protected NativeResource()
            : base()
        {
        }
    }

    /// <summary>
    /// A native object reached through another one (for example a parameter cluster): the
    /// pointer is borrowed and nothing is deleted unless a subclass owns it.
    /// </summary>
    internal class NativeHandle : NativeObjectBase
    {
        public NativeHandle()
            : base()
        {
        }

        public NativeHandle(IntPtr existingObject)
            : base(existingObject)
        {
        }

        protected override void DeleteNativeObject()
        {
        }
    }
}
