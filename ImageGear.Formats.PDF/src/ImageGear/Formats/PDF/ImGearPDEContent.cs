using System;
using System.Runtime.InteropServices;
using FileStorage;

namespace ImageGear.Formats.PDF
{
#region ImGearPDEContent

    /// <summary>
    /// PDFContent object CPDEContent
    /// </summary>
    public sealed class ImGearPDEContent : ImGearPDEObject
    {
#region ImGearPDEContent - DLLImports.

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEContent_GetElementCount")]
        static extern int CPDEContent_GetElementCount( nint thisHandle);

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEContent_Create")]
        static extern nint CPDEContent_Create();

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEContent_GetElement")]
        static extern nint CPDEContent_GetElement( nint thisHandle,
            int                  index);    // in

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEContent_AddElement")]
        static extern void CPDEContent_AddElement( nint thisHandle,
            int                  precedingIndex,    // in
            nint                 element);    // in

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEContent_RemoveElement")]
        static extern void CPDEContent_RemoveElement( nint thisHandle,
            int index);    // in

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEContent_GetAttrs")]
        static extern void CPDEContent_GetAttrs( nint thisHandle,
            [In,Out] ImGearPDEContentAttrs attrs);     // out

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEContent_GetDefaultColorSpace")]
        static extern nint CPDEContent_GetDefaultColorSpace( nint thisHandle,  
            nint colorSpaceName); // in

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEContent_ToCosDict")]
        static extern void CPDEContent_ToCosDict( nint thisPdePageHandle,  // in
		    nint hCosDoc, ref nint hRes, ref nint hGr); // out 
#endregion

        /// <summary>
        /// Get the number of elements in the content.
        /// </summary>
        public int ElementCount { 
                                get { 
                                        int ret = 0; 
                                    try
                                    {
                                        ret = CPDEContent_GetElementCount(this.Native);
                                    }
                                    catch (Exception exc)
                                    {
                                        ProcessException(exc);
                                    }    
                                        return ret;
                                } 
        }
        
        /// <summary>
        /// Wraps an HCPDEContent in an ImGearPDEContent.
        /// </summary>
        /// <param name="handle">An HCPDEContent.</param>
        internal ImGearPDEContent( nint handle)
        {
            // Wraps an engine handle; the wrapper does not own it, see ReleaseNative.
            native = handle;
        }

        /// <summary>
        /// Create an empty dummy CPDEContent.
        /// </summary>
        /// <returns>created ImGearPDEContent.</returns>
        public static ImGearPDEContent CreateEmptyContent()
        {
            ImGearPDEContent ret = null;
            try
            {
                // Unlike the other methods, failures here are swallowed without ProcessException;
                // a zero handle or an exception both yield null.
                nint thiz = CPDEContent_Create();
                if (thiz != IntPtr.Zero)
                {
                    ret = new ImGearPDEContent(thiz);
                }
            }
            catch (Exception)
            {
            }
            return ret;
        }

        /// <summary>
        /// The content is not released here.
        /// </summary>
       internal override  void ReleaseNative () 
        {
            // Left empty so that disposing this wrapper never frees the content, which stays owned
            // by the engine or the page it came from.
            return;
        }

        /// <summary>
        /// Return the element at the specified index.
        /// </summary>
        /// <param name="index">The index of a element in the content.</param>
        /// <returns>The element at the specified index.</returns>
        public ImGearPDEElement GetElement(int index)
        {
            ImGearPDEElement ret=null;
            try
            {                           
                // CPDEObject_GetType picks the managed element subclass that matches the native
                // element's type, so the result may be text, path and so on.
                ret = ImGearPDEElement.CPDEObject_GetType(CPDEContent_GetElement( this.Native, index));
            }
            catch (Exception exc)
            {
                ProcessException(exc);
            }
            return ret;
        }

        /// <summary>
        /// Insert an element into a content object.
        /// </summary>
        /// <param name="precedingIndex">The index after which to insert the element.</param>
        /// <param name="element">The element to be inserted.</param>
        public void AddElement( int precedingIndex, ImGearPDEElement element)
        {
            try
            {
                CPDEContent_AddElement( this.Native, precedingIndex, element.Native);
            }
            catch (Exception exc)
            {
                ProcessException(exc);
            }
        }

        /// <summary>
        /// Removes an element from a content object.
        /// </summary>
        /// <param name="index">The index of the element to remove.</param>
        public void RemoveElement( int index)
        {
            try
            {
                CPDEContent_RemoveElement( this.Native, index);
            }
            catch (Exception exc)
            {
                ProcessException(exc);
            }
        }

        /// <summary>
        /// Get the attributes of a content object.
        /// </summary>
        /// <returns>The attributes of the object.</returns>
        public ImGearPDEContentAttrs GetAttributes()
        {
            ImGearPDEContentAttrs attrs = new ImGearPDEContentAttrs();

            try
            {
                CPDEContent_GetAttrs( this.Native, attrs);
            }
            catch (Exception exc)
            {
                ProcessException(exc);
            }
            return attrs;
        }

        /// <summary>
        /// Get the color space to use for any painting of a pattern that uses a
        ///	default color space.
        /// </summary>
        /// <param name="colorSpaceName">The default color space</param>
        /// <returns>The ImGearPDEColorspace used for painting a pattern.</returns>
        public ImGearPDEColorSpace GetDefaultColorSpace( 
                    ImGearPDFAtom colorSpaceName)
        {
            ImGearPDEColorSpace ret=null;
            try
            {                           
                ret = new ImGearPDEColorSpace (
                    CPDEContent_GetDefaultColorSpace( this.Native, 
                    colorSpaceName.Native)
                    );
            }
            catch (Exception exc)
            {
                ProcessException(exc);
            }
            return ret;
        }

   	    internal void GetCosDictionaries(PdfDocument doc,		// in 
		    ref ImGearPDFBasDict res, ref ImGearPDFBasDict gr) // out
        {
         try
         {
            // Both out handles start at zero so that a failing call leaves defined values before
            // they are wrapped.
            nint hRes=IntPtr.Zero; nint hGr=IntPtr.Zero;
            CPDEContent_ToCosDict( this.Native, doc.CosDoc, ref hRes, ref hGr);
            // Wrappers are assigned to the ref parameters only after the native call returns; if
            // it throws, the caller's values stay unchanged.
            res = new ImGearPDFBasDict(hRes);	// out 
		    gr  = new ImGearPDFBasDict (hGr);
         }
         catch (Exception exc)
         {
            ProcessException(exc);
         }
	   }
    }
#endregion
}
