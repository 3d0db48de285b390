using System;
using System.Runtime.InteropServices;
using System.Security.Permissions;



namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// A ImGearPDFSysEncoding encapsulates character char, cid, etc conversions.
	/// </summary>
    public sealed class ImGearPDFSysEncoding : ImGearPDEObject
	{
        [DllImport("igPDF20nu.dll")]
        private static extern short CPDFSysEncoding_GetWMode(IntPtr hSysEncoding);

        /// <summary>
        /// The default bool marshalling reads a 4-byte native BOOL.
        /// </summary>
        [DllImport("igPDF20nu.dll")]
        private static extern bool CPDFSysEncoding_IsIdentity(IntPtr hSysEncoding);

        [DllImport("igPDF20nu.dll")]
        private static extern bool CPDFSysEncoding_IsMultiByte(IntPtr hSysEncoding);

		//-----------------------------------------------------------------------
		// S T A T I C    F U N C T I O N S 


		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CPDFSysEncoding_CreateSysEncodingFromBaseName(IntPtr hBaseEncodingName, 
            [MarshalAs(UnmanagedType.LPArray)]string[] pEncodingDifference);


        /// <summary>
        /// The returned handle becomes owned and is deleted in PShutDown.
        /// </summary>
        [DllImport("igPDF20nu.dll")]
        private static extern IntPtr CPDFSysEncoding_CreateSysEncodingFromCMapName(IntPtr hEncodingName);

   		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CPDFSysEncoding_CreateSysEncodingFromCodePage(
            ImGearPDFCodePages uCodePage, Int16 uWMode);

        [DllImport("igPDF20nu.dll")]
        private static extern void CPDFSysEncoding_Delete(IntPtr hSysEncoding);



		//-----------------------------------------------------------------------
		// Function Name : ImGearPDFSysEncoding
		//
		//
		// Parameters    : pointer to object that we will be wrapping
		//
		// Returns       : nothing
		//
		// Description   : Constructor.
		//-----------------------------------------------------------------------
		internal ImGearPDFSysEncoding( IntPtr pObject )
		{
			// This wrapper deletes the handle in PShutDown even though it did not create it.
			m_pObject = pObject;
		}

        //-----------------------------------------------------------------------
        // Function Name : ImGearPDFSysEncoding
        //
        //
        // Parameters    : baseEncodingName			- name of base encoding
        //				   encodingDifference		- differences to the base encoding
        //
        // Returns       : nothing
        //
        // Description   : constructor.
        //-----------------------------------------------------------------------
        public ImGearPDFSysEncoding(ImGearPDFAtom baseEncodingName, String[] encodingDifference)
        {
            try
            {
                // The difference strings are marshalled as an array of string pointers; exceptions
                // are passed to HandleException.
                m_pObject = CPDFSysEncoding_CreateSysEncodingFromBaseName(
                    baseEncodingName.m_pObject, encodingDifference);
            }
            catch (Exception eX)
            {
                HandleException(eX);
            }
        }


        //-----------------------------------------------------------------------
        // Function Name : ImGearPDFSysEncoding
        //
        //
        // Parameters    : encodingName - CMap name of the encoding
        //
        // Returns       : nothing
        //
        // Description   : Constructor
        //-----------------------------------------------------------------------
        public ImGearPDFSysEncoding(ImGearPDFAtom encodingName)
        {
            try
            {
                // A failure leaves m_pObject at its default value, and the exception is passed to
                // HandleException.
                m_pObject = CPDFSysEncoding_CreateSysEncodingFromCMapName(encodingName.m_pObject);
            }
            catch (Exception eX)
            {
                HandleException(eX);
            }
        }



        //-----------------------------------------------------------------------
        // Function Name : ImGearPDFSysEncoding
        //
        //
        // Parameters    : codePage		- code page value to base the system encoding on.
        //				   writeMode				- the writing mode for the encoding. 0 = horizontal, 1 = vertical 
        //
        // Returns       : nothing
        //
        // Description   : Constructor.
        //-----------------------------------------------------------------------
        public ImGearPDFSysEncoding(ImGearPDFCodePages codePage, Int16 writeMode)
        {
            try
            {
                // writeMode is 0 for horizontal and 1 for vertical; other values go to the native
                // side unchecked.
                m_pObject = CPDFSysEncoding_CreateSysEncodingFromCodePage(codePage, writeMode);
            }
            catch (Exception eX)
            {
                HandleException(eX);
            }
        }


        //-----------------------------------------------------------------------
        // Function Name : WritingMode
        //
        //
        // Parameters    : none
        //
        // Returns       : writing mode, 0 = horizontal, 1 = vertical
        //
        // Description   : Gets the write mode ( horizontal or vertical) for this system encoding.
        //-----------------------------------------------------------------------
        public Int16 WritingMode
        {
            get
            {
                // Zero means horizontal, so a failed call reads as horizontal.
                Int16 mode = 0;
                try
                {
                    mode = CPDFSysEncoding_GetWMode(m_pObject);
                }
                catch (Exception eX)
                {
                    HandleException(eX);
                }

                return mode;
            }
        }



        //-----------------------------------------------------------------------
        // Function Name : IsIdentity
        //
        //
        // Parameters    : none
        //
        // Returns       : flag
        //
        // Description   : Sees if the underlying character encoding is a direct
        //                 identity map meaning there is no character translation needed.
        //-----------------------------------------------------------------------
        public bool IsIdentity
        {
            get
            {
                // False is returned on failure, as well as for encodings that are not identity
                // maps.
                bool fIdentity = false;
                try
                {
                    fIdentity = CPDFSysEncoding_IsIdentity(m_pObject);
                }
                catch (Exception eX)
                {
                    HandleException(eX);
                }
                return fIdentity;
            }
        }



        //-----------------------------------------------------------------------
        // Function Name : IsMultiByte
        //
        //
        // Parameters    : none
        //
        // Returns       : flag
        //
        // Description   : determines if the encoding table represents a multi-byte
        //                 encoding
        //-----------------------------------------------------------------------
        public bool IsMultiByte
        {
            get
            {
                bool fIsMultiByte = false;
                try
                {
                    fIsMultiByte = CPDFSysEncoding_IsMultiByte(m_pObject);
                }
                catch (Exception eX)
                {
                    HandleException(eX);
                }
                return fIsMultiByte;
            }
        }



	    //****************************************************************************/
	    //
	    //  ShutDown()
	    //
	    //	this is the object-level destructor.
	    //
	    //  Parameters:
	    //      NONE 
	    //
	    //  Return Values:
	    //      void none
	    //****************************************************************************/
        internal override void PShutDown()
        {
            //Destroy system underlying encoding
            CPDFSysEncoding_Delete( m_pObject);
            
        }
	}
}
