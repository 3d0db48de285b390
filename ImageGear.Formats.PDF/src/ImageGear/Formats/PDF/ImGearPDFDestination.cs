using System;
using System.Runtime.InteropServices;

namespace ImageGear.Formats.PDF
{
    /// <summary>
    /// Destination is a structure used to describe where and at what magnification factor to display a page. 
    /// </summary>
    public sealed class ImGearPDFDestination : ImGearPDFObject
    {
        #region Public Properties

        /// <summary>
        /// Gets the page number the destination refers to.
        /// </summary>
        public int PageNumber
        {
            // Only the page number slot is requested; the other three out slots are passed as
            // IntPtr.Zero so the native call skips them. If the call throws, HandleException runs
            // and the getter returns 0.
            get
            {
                int pageNumber = 0;

                try
                {
                    // This is the overload with a ref int in the second position. The other
                    // overloads bind the same entry point with the ref in another slot, so the
                    // argument order here decides which attribute comes back.
                    CPDDestination_GetExplicitAttrs(m_handle, ref pageNumber, IntPtr.Zero, IntPtr.Zero, IntPtr.Zero);
                }
                catch (Exception e)
                {
                    this.HandleException(e);
                }

                return pageNumber;
            }
        }

        /// <summary>
        /// Destination view type, one of /Fit, /FitH#, /FitV#, /FitR#, /FitB, /FitBH#, /FitBV#.
        /// </summary>
        public ImGearPDFAtom FitType
        {
            // The atom is created first so that its m_handle field can be filled by reference. If
            // the native call fails, the returned atom is still the default-constructed one.
            get
            {
                ImGearPDFAtom fitType = new ImGearPDFAtom();

                try
                {
                    CPDDestination_GetExplicitAttrs(m_handle, IntPtr.Zero, ref fitType.m_handle, IntPtr.Zero, IntPtr.Zero);
                }
                catch (Exception e)
                {
                    this.HandleException(e);
                }

                return fitType;
            }
        }

        /// <summary>
        /// Gets the zoom factor of the destination.
        /// </summary>
        public int Zoom
        {
            // Zoom is read through the overload whose last slot is a ref int. The getter returns 0
            // when the call throws and HandleException does not rethrow.
            get
            {
                int zoom = 0;

                try
                {
                    CPDDestination_GetExplicitAttrs(m_handle, IntPtr.Zero, IntPtr.Zero, IntPtr.Zero, ref zoom);
                }
                catch (Exception e)
                {
                    this.HandleException(e);
                }

                return zoom;
            }
        }

        /// <summary>
        /// Determines the method in which the destination is specified.
        /// </summary>
        public ImGearPDFDestinationType Type
        {
            get
            {
                // INVALID is what callers see if the native call throws and HandleException does
                // not rethrow.
                ImGearPDFDestinationType type = ImGearPDFDestinationType.INVALID;

                try
                {
                    type = CPDDestination_GetType(m_handle);
                }
                catch (Exception e)
                {
                    this.HandleException(e);
                }

                return type;
            }
        }

        #endregion

        #region Constructor and Destructor

        /// <summary>
        /// Wraps an existing native handle without creating a new destination. ReleaseNative will
        /// still delete this handle.
        /// </summary>
        internal ImGearPDFDestination(IntPtr handle)
        {
            m_handle = handle;
        }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <exception cref="ImGearPDFException">ImGearPDFException</exception>        
        /// <param name="document">document object that contains this destination.</param>
        /// <param name="page">the page document the destination refer to.</param>
        /// <param name="fitType">Valid types are /Fit, /FitH#, /FitV#, /FitR#, /FitB, /FitBH#, /FitBV#.</param>
        /// <param name="rect">the visible area of a page after jumping.              
        /// For "Fit" this argument is ignored.              
        /// Some fit types do not take this argument, in those cases, ignore the it.</param>
        /// <param name="zoom">visibile area of a page after jump.        
        /// For "Fit" this argument is ignored.        
        /// Some fit types do not take this argument, in those cases, ignore the parameter.</param>
        /// <param name="pageNumber">remote PDF file page number to jump to.</param>
        public ImGearPDFDestination(ImGearPDFDocument document, ImGearPDFPage page, ImGearPDFAtom fitType, ImGearPDFFixedRect rect, int zoom, int pageNumber)
        {
            try
            {
                // A null fit type is replaced with a default atom, so a handle is always passed to
                // the native side instead of dereferencing null.
                if (fitType == null)
                    fitType = new ImGearPDFAtom();
                // The document and page are reached through PDFDoc and PDFPage, so neither may be
                // null. A null one throws here, and HandleException gets the exception.
                m_handle = CPDDestination_Create(document.PDFDoc.m_handle, page.PDFPage.m_handle, fitType.m_handle, rect, zoom, pageNumber);
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }
        }

        /// <summary>
        /// Deletes the native destination. Every wrapper built from a handle, including those from
        /// Resolve, ends up here.
        /// </summary>
        internal override void ReleaseNative()
        {
            CPDDestination_Delete(m_handle);
        }

        #endregion
        #region Public Methods

        /// <summary>
        /// Removes the destination from the document dictionary.
        /// </summary>
        public void Remove()
        {
            try
            {
                CPDDestination_Remove(m_handle);
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }
        }

        /// <summary>
        /// Gets the visible rectangle of a page after jumping.
        /// </summary>
        /// <returns>visible area</returns>
        public ImGearPDFFixedRect GetRect()
        {
            // The rect object is allocated here and filled in place by the [In, Out] marshalled
            // overload. A failed call returns it with its initial values.
            ImGearPDFFixedRect rect = new ImGearPDFFixedRect();

            try
            {
                CPDDestination_GetExplicitAttrs(m_handle, IntPtr.Zero, IntPtr.Zero, rect, IntPtr.Zero);
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }

            return rect;
        }

        /// <summary>
        /// Gets the Named attribute.
        /// </summary>
        public ImGearPDFBasObj GetName()
        {
            ImGearPDFBasObj obj = null;

            try
            {
                // CreateFromHandle picks the wrapper subclass from the native object type. It
                // returns null for an unrecognised type.
                obj = ImGearPDFBasObj.CreateFromHandle(CPDDestination_GetNamedAttrs(m_handle));
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }

            return obj;
        }

        /// <summary>
        /// Dereferences a potentially indirect destination object.
        /// </summary>        
        /// <param name="document">document that this destination belongs to.</param>
        /// <returns>destination object</returns>
        public ImGearPDFDestination Resolve(ImGearPDFDocument document)
        {
            ImGearPDFDestination dest = null;

            try
            {
                // Always wraps the resolved handle in a new destination, even a zero one. The
                // result owns that handle and deletes it on release.
                dest = new ImGearPDFDestination(CPDDestination_Resolve(m_handle, document.PDFDoc.m_handle));
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }

            return dest;
        }

        #endregion
        #region DllImports

        /// <summary>
        /// Four overloads bind this same native entry point. Each one passes IntPtr.Zero for the
        /// attributes it does not read and a ref or [In, Out] for the one it does, so every
        /// property read is a separate native call.
        /// </summary>
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDDestination_GetExplicitAttrs", CharSet = CharSet.Ansi)]
        private static extern void CPDDestination_GetExplicitAttrs(IntPtr dest, ref int pageNumer, IntPtr noopt1_, IntPtr noopt2_, IntPtr noopt3_);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDDestination_GetExplicitAttrs", CharSet = CharSet.Ansi)]
        private static extern void CPDDestination_GetExplicitAttrs(IntPtr dest, IntPtr noopt1_, ref IntPtr fitType, IntPtr noopt2_, IntPtr noopt3_);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDDestination_GetExplicitAttrs", CharSet = CharSet.Ansi)]
        private static extern void CPDDestination_GetExplicitAttrs(IntPtr dest, IntPtr noopt1_, IntPtr noopt2_, IntPtr noopt3_, ref int zoom);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDDestination_GetType", CharSet = CharSet.Ansi)]
        private static extern ImGearPDFDestinationType CPDDestination_GetType(IntPtr dest);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDDestination_Create", CharSet = CharSet.Ansi)]
        private static extern IntPtr CPDDestination_Create(IntPtr doc, IntPtr dstPage, IntPtr fitType, [In] ImGearPDFFixedRect rect, int zoom, int page);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDDestination_Delete", CharSet = CharSet.Ansi)]
        private static extern void CPDDestination_Delete(IntPtr dest);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDDestination_Remove", CharSet = CharSet.Ansi)]
        private static extern void CPDDestination_Remove(IntPtr dest);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDDestination_GetExplicitAttrs", CharSet = CharSet.Ansi)]
        private static extern void CPDDestination_GetExplicitAttrs(IntPtr dest, IntPtr noopt1_, IntPtr noopt2_, [In, Out] ImGearPDFFixedRect rect, IntPtr noopt3_);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDDestination_GetNamedAttrs", CharSet = CharSet.Ansi)]
        private static extern IntPtr CPDDestination_GetNamedAttrs(IntPtr dest);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDDestination_Resolve", CharSet = CharSet.Ansi)]
        private static extern IntPtr CPDDestination_Resolve(IntPtr dest, IntPtr doc);

        #endregion
    }
}
