/*
 * Wraps a native annotation handle and exposes its subtype, rectangle and flags, plus its
 * underlying basic object, each through a call into the native PDF library. Every accessor runs
 * its native call inside a try block that passes failures to HandleException and then returns
 * whatever default the local held. Callers can therefore see null, a default rectangle or zero
 * flags after a handled failure.
 */
using System;
using System.Runtime.InteropServices;

namespace FileStorage
{
    internal sealed class PdfAnnotation : ImageGear.Formats.PDF.ImGearPDFObject
    {
        #region Public Properties
        
        public ImageGear.Formats.PDF.ImGearPDFAtom Type
        {
            get
            {
                ImageGear.Formats.PDF.ImGearPDFAtom type = null;

                try
                {
                    IntPtr ptr = CPDAnnotation_GetSubtype(m_handle);
                    // The native pointer is wrapped directly in a new atom object; if the call
                    // throws, type stays null.
                    type = new ImageGear.Formats.PDF.ImGearPDFAtom(ptr);
                }
                catch (Exception e)
                {
                    this.HandleException(e);
                }

                return type;
            }
        }

        public ImageGear.Formats.PDF.ImGearPDFFixedRect Rect
        {
            get
            {
                // A fresh rectangle is allocated and passed to the native call, which fills its
                // fields in place; after a handled failure the caller gets it in its default
                // state.
                ImageGear.Formats.PDF.ImGearPDFFixedRect rect = new ImageGear.Formats.PDF.ImGearPDFFixedRect();

                try
                {
                    CPDAnnotation_GetRect(m_handle, rect);
                }
                catch (Exception e)
                {
                    this.HandleException(e);
                }

                return rect;
            }
        }

        public ImageGear.Formats.PDF.IGPDFAnnotFlags Flags
        {
            get
            {
                // Zero is the value returned when the native read fails and HandleException
                // returns.
                ImageGear.Formats.PDF.IGPDFAnnotFlags flags = 0;

                try
                {
                    flags = CPDAnnotation_GetFlags(m_handle);
                }
                catch (Exception e)
                {
                    this.HandleException(e);
                }

                return flags;
            }
            set
            {
                try
                {
                    CPDAnnotation_SetFlags(m_handle, value);
                }
                catch (Exception e)
                {
                    this.HandleException(e);
                }
            }
        }

        #endregion

        #region DllImports

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDAnnotation_GetSubtype", CharSet = CharSet.Ansi)]
        private static extern IntPtr CPDAnnotation_GetSubtype(IntPtr annot);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDAnnotation_GetRect", CharSet = CharSet.Ansi)]
        private static extern void CPDAnnotation_GetRect(IntPtr annot, [In, Out, MarshalAs(UnmanagedType.LPStruct)] ImageGear.Formats.PDF.ImGearPDFFixedRect result);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDAnnotation_GetFlags", CharSet = CharSet.Ansi)]
        private static extern ImageGear.Formats.PDF.IGPDFAnnotFlags CPDAnnotation_GetFlags(IntPtr annot);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDAnnotation_SetFlags", CharSet = CharSet.Ansi)]
        private static extern void CPDAnnotation_SetFlags(IntPtr annot, ImageGear.Formats.PDF.IGPDFAnnotFlags flags);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDAnnotation_Delete", CharSet = CharSet.Ansi)]
        private static extern void CPDAnnotation_Delete(IntPtr annot);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDAnnotation_GetCosObj", CharSet = CharSet.Ansi)]
        private static extern IntPtr CPDAnnotation_GetCosObj(IntPtr annot);

        #endregion

        #region Constructor and Destructor

        internal PdfAnnotation(IntPtr handle)
        {
            // Takes over an existing native handle without creating anything; ReleaseNative later
            // deletes that handle through CPDAnnotation_Delete.
            m_handle = handle;
        }

        internal override void ReleaseNative()
        {
            CPDAnnotation_Delete(m_handle);
        }

        #endregion

        #region Public Methods

        public ImageGear.Formats.PDF.ImGearPDFBasObj GetCosObject()
        {
            ImageGear.Formats.PDF.ImGearPDFBasObj obj = null;

            try
            {
                // CreateFromHandle reads the native type and picks the matching wrapper subclass,
                // such as a dictionary or array; a type outside its switch yields null.
                obj = ImageGear.Formats.PDF.ImGearPDFBasObj.CreateFromHandle(CPDAnnotation_GetCosObj(m_handle));
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }

            return obj;
        }

        #endregion
    }
}
