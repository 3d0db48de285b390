using System;
using System.Security.Permissions;
using System.Runtime.InteropServices;
namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// A content represents a group of elements that draw a specific scene. Content elements encapsulate all of the attributes 
	/// necessary to control rendering single graphics on an output device. Each element is self-describing and 
	/// independent of printer coordinate mapping modes.
	/// </summary>
    public sealed class ImGearPDEContent : ImGearPDEObject
	{
        /// <summary>
        /// True only for content made by CreateEmptyContent; it decides whether PShutDown frees the
        /// native object.
        /// </summary>
        private bool HasDestructor;

        //Signatures of DLL functions
        [DllImport("igPDF20nu.dll")]
        private static extern int CPDEContent_GetElementCount(IntPtr hContent);

        [DllImport("igPDF20nu.dll")]
        private static extern IntPtr CPDEContent_Create();

        [DllImport("igPDF20nu.dll")]
        private static extern void CPDEContent_Delete(IntPtr hContent);
        
        [DllImport("igPDF20nu.dll")]
        private static extern IntPtr CPDEContent_GetElement(IntPtr hContent, int nIndex);

	    [DllImport("igPDF20nu.dll")]
	    private static extern void CPDEContent_AddElement(
		    IntPtr hContent,
		    int nPrecedingIndex,
		    IntPtr hElement);

		[DllImport("igPDF20nu.dll")]
	    private static extern void CPDEContent_RemoveElement(
		    IntPtr hContent,
		    int nIndex);

		[DllImport("igPDF20nu.dll")]
		private static extern void CPDEContent_GetAttrs(
			IntPtr hContent,
			[In, Out]ImGearPDEContentAttrs pContentAttr);

	    [DllImport("igPDF20nu.dll")]
	    private static extern IntPtr CPDEContent_GetDefaultColorSpace(
		    IntPtr hContent,
		    IntPtr hName);	

	    [DllImport("igPDF20nu.dll")]
	    private static extern void CPDEContent_ToCosDict(
		    IntPtr hContent,
		    IntPtr hDoc,
		    ref IntPtr ppResources,
		    ref IntPtr ppMediaReqs);


			   
		//-----------------------------------------------------------------------
		// Function Name : ImGearPDEContent
		//
		//
		// Parameters    : pointer to object that we are wrapping
		//
		// Returns       : nothing
		//
		// Description   : Constructor.
		//-----------------------------------------------------------------------
		internal ImGearPDEContent( IntPtr pObject )
		{
			// Content wrapped from an existing handle keeps HasDestructor false, so PShutDown
			// leaves the native object alone.
			m_pObject = pObject;
		}

		//-----------------------------------------------------------------------
		// Function Name : ElementCount
		//
		//
		// Parameters    : none
		//                 
		//
		// Returns       : element count
		//
		// Description   : Returns the total number of elements in this content.
		//-----------------------------------------------------------------------
		public int ElementCount
		{
			get
			{
				int _nCount = 0;
				try
				{
					// Zero is also what a failed call returns, so it cannot be told apart from
					// empty content.
					_nCount = CPDEContent_GetElementCount(m_pObject);
				}
				catch(Exception eX)
				{
					HandleException(eX);
				}
				return _nCount;
			}
	   
		}

	    //-----------------------------------------------------------------------
        // Function Name : CreateEmptyContent
        //
        //
        // Parameters    : none
        //                 
        //
        // Returns       : ImGearPDEContent 
        //
        // Description   : Creates an empty content 
        //-----------------------------------------------------------------------
        public static ImGearPDEContent CreateEmptyContent()
        {
            ImGearPDEContent pContent = null;
            try
            {
                // A zero handle from the native create yields a null result instead of a wrapper.
                IntPtr pContPtr = CPDEContent_Create();
                if (pContPtr != IntPtr.Zero)
                {
                    //Create an instance of content
                    pContent = new ImGearPDEContent(pContPtr);
                    //new content we've created
                    pContent.HasDestructor = true;
                }
            }
            catch (Exception)
            {
            }
            
            // Any exception is swallowed, so callers should treat null as the only failure signal.
            return (pContent);
        }

	    //****************************************************************************/
	    //
	    //  PShutDown( void )
	    //
	    //	This is the object-level destructor.
	    //
	    //  Parameters:
	    //      NONE 
	    //
	    //  Return Values:
	    //      void none
	    //
	    //
	    //  COMMENTS:
	    //		Only content created by this wrapper is deleted.
	    //****************************************************************************/
        internal override void PShutDown()
        {
            // Deleting borrowed content would free memory the native owner still uses, so only
            // owned content is deleted.
            if (this.HasDestructor == true)
                CPDEContent_Delete(m_pObject);
        }

	    //-----------------------------------------------------------------------
        // Function Name : GetElement
        //
        //
        // Parameters    : index	- index of element to get
        //
        // Returns       : element at specified index
        //
        // Description   : Retrieves an element at a particular index.
        //-----------------------------------------------------------------------
        public ImGearPDEElement GetElement(int index)
        {
            ImGearPDEElement pRetElement = null;
            try
            {
                // The factory picks the concrete element subclass for the returned handle.
                pRetElement = ImGearPDEElement.ConstructPDEElementObject(
                    CPDEContent_GetElement(m_pObject, index));
            }
            catch (Exception eX)
            {
                HandleException(eX);
            }
            return pRetElement;
        }


        //-----------------------------------------------------------------------
        // Function Name : AddElement
        //
        //
        // Parameters    : precedingIndex	- index of element that will directly precede element to insert
        //				   element			- element to insert
        //
        // Returns       : nothing
        //
        // Description   : Add an element a specified position within the content of the page
        //-----------------------------------------------------------------------
        public void AddElement(int precedingIndex, ImGearPDEElement element)
        {
            try
            {
                // The element's handle is passed as is, and the content keeps it after this call.
                CPDEContent_AddElement(m_pObject, precedingIndex, element.m_pObject);
            }
            catch (Exception eX)
            {
                HandleException(eX);
            }
        }


        //-----------------------------------------------------------------------
        // Function Name : RemoveElement
        //
        //
        // Parameters    : index	- index of element to remove
        //
        // Returns       : nothing
        //
        // Description   : Remove an element a specified position within the content of the page
        //-----------------------------------------------------------------------
        public void RemoveElement(int index)
        {
            try
            {
                // After removal, the indices of later elements shift, so old indices from
                // GetElement may be stale.
                CPDEContent_RemoveElement(m_pObject, index);
            }
            catch(Exception eX)
            {
                HandleException(eX);
            }
        }



        //-----------------------------------------------------------------------
        // Function Name : GetAttributes
        //
        //
        // Parameters    : none
        //
        // Returns       : content attributes
        //
        // Description   : retrieves attribute information from the content object
        //-----------------------------------------------------------------------
        public ImGearPDEContentAttrs GetAttributes()
        {
            ImGearPDEContentAttrs pAttrs = new ImGearPDEContentAttrs();
            try
            {
                CPDEContent_GetAttrs(m_pObject, pAttrs);
            }
            catch (Exception eX)
            {
                HandleException(eX);
            }
            return pAttrs;
        }

        //-----------------------------------------------------------------------
        // Function Name : GetDefaultColorSpace
        //
        //
        // Parameters    : colorSpaceName	- name of the color space
        //
        // Returns       : default color space for the specified name
        //
        // Description   : Gets the default color space of this content.
        //-----------------------------------------------------------------------
        public ImGearPDEColorSpace GetDefaultColorSpace(ImGearPDFAtom colorSpaceName)
        {
            ImGearPDEColorSpace pCS = null;
            try
            {
                // A failed lookup returns null; a zero native handle still produces a wrapper.
                pCS = new ImGearPDEColorSpace(CPDEContent_GetDefaultColorSpace(m_pObject, colorSpaceName.m_pObject));
            }
            catch(Exception eX)
            {
                HandleException(eX);
            }
            return pCS;
        }

		/// <summary>
		/// Both outputs are reassigned on success and left unchanged if the call throws.
		/// </summary>
		internal void ToCosDict( PDFDocumentCore pDoc, ref ImGearPDFBasDict ppResources,
			ref ImGearPDFBasDict ppMediaReqs )
		{
			try
			{
				IntPtr iResources = IntPtr.Zero;
				IntPtr iMediaReqs = IntPtr.Zero;
				// The native side writes both handles through the ref parameters.
				CPDEContent_ToCosDict( m_pObject,
					pDoc.Handle, ref iResources, ref iMediaReqs );
				// The wrappers are built even if a returned handle is zero.
				ppResources = new ImGearPDFBasDict( iResources );
				ppMediaReqs = new ImGearPDFBasDict( iMediaReqs );
			}
			catch( Exception eX )
			{
				HandleException(eX);
			}
		}
	}
}
