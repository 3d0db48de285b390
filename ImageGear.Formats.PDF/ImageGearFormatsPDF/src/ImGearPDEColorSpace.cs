using System;
using System.Runtime.InteropServices;


namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// This class encapsulates a PDF color space.
	/// </summary>
    public sealed class ImGearPDEColorSpace : ImGearPDEObject
	{
        //DLL signatures
        [DllImport("igPDF20nu.dll")]
        private static extern int CPDEColorSpace_GetBaseColorComponents(IntPtr hColorSpace);

        [DllImport("igPDF20nu.dll")]
        private static extern int CPDEColorSpace_GetHiVal(IntPtr hColorSpace);

        [DllImport("igPDF20nu.dll")]
        private static extern int CPDEColorSpace_GetColorComponents(IntPtr hColorSpace);
        
        [DllImport("igPDF20nu.dll")]
        private static extern IntPtr CPDEColorSpace_GetBaseName(IntPtr hColorSpace);

        [DllImport("igPDF20nu.dll")]
        private static extern IntPtr CPDEColorSpace_GetName(IntPtr hColorSpace);

        [DllImport("igPDF20nu.dll")]
        private static extern IntPtr CPDEColorSpace_CreateFromName(IntPtr hName);
        
        [DllImport("igPDF20nu.dll")]
        private static extern IntPtr CPDEColorSpace_CreateFromParam(IntPtr hBaseName,
            [MarshalAs(UnmanagedType.LPStruct)]ColorDataStruct colorData);
        
        [DllImport("igPDF20nu.dll")]
        private static extern void CPDEColorSpace_Delete(IntPtr hColorSpace);

        /// <summary>
        /// The native call writes into the array, so it must be sized for the whole table first.
        /// </summary>
        [DllImport("igPDF20nu.dll")] 
        private static extern void CPDEColorSpace_GetCTable(IntPtr hColorSpace, [MarshalAs(UnmanagedType.LPArray)]byte[] pRetData);

			   
		//-----------------------------------------------------------------------
		// Function Name : ImGearPDEColorSpace
		//
		//
		// Parameters    : pointer to object that we are wrapping
		//
		// Returns       : nothing
		//
		// Description   : Constructor.
		//-----------------------------------------------------------------------
		internal ImGearPDEColorSpace( IntPtr pObject )
		{
			// Unlike content, this wrapper always deletes its handle in PShutDown, even when it
			// was wrapped from a handle it did not create.
			m_pObject = pObject;
		}

        //-----------------------------------------------------------------------
        // Function Name : ImGearPDEColorSpace
        //
        //
        // Parameters    : name		- color space name
        //
        // Returns       : nothing
        //
        // Description   : Constructor that creates a color space from a standard color space name
        //-----------------------------------------------------------------------
        public ImGearPDEColorSpace(ImGearPDFAtom name)
        {
            try
            {
                // On failure m_pObject keeps its default value, and PShutDown will still pass it
                // to the delete call.
                m_pObject = CPDEColorSpace_CreateFromName(name.m_pObject);
            }
            catch(Exception eX)
            {
                HandleException(eX);
            }
        }


        //-----------------------------------------------------------------------
        // Function Name : ImGearPDEColorSpace
        //
        //
        // Parameters    : name		- color space name
		//				   colorData	- array of color data
        //
        // Returns       : nothing
        //
        // Description   : Constructor that creates a color space from a standard color space name, plus extra parameters.
        //                 (currently used to specify base color space in ICC-based, Separation, or DeviceN color spaces)
        //-----------------------------------------------------------------------
        public ImGearPDEColorSpace(ImGearPDFAtom name, ImGearPDEColorData colorData)
        {
            try
            {
                // colorData.Data is marshalled as a pointer to the structure.
                m_pObject = CPDEColorSpace_CreateFromParam(name.m_pObject, colorData.Data);
            }
            catch(Exception eX)
            {
                HandleException(eX);
            }
        }

        //-----------------------------------------------------------------------
        // Function Name : BaseColorComponents
        //
        //
        // Parameters    : none
        //                 
        //
        // Returns       : number of color components per entry in this color space
        //
        // Description   : returns the number of color components that are associated with each entry in the color space
        //-----------------------------------------------------------------------
        public int BaseColorComponents
        {
            get
            {
                int iComp = 0;
                try
                {
                    iComp = CPDEColorSpace_GetBaseColorComponents(m_pObject);
                }
                catch (Exception eX)
                {
                    HandleException(eX);
                }
                return iComp;
            }
        }



        //-----------------------------------------------------------------------
        // Function Name : HiVal
        //
        //
        // Parameters    : none
        //                 
        //
        // Returns       : maximum allowable table entry
        //
        // Description   : returns the number of lookup table entries associated 
        //                 with this color space
        //-----------------------------------------------------------------------
        public int HiVal
        {
            get
            {
                int iHi = 0;
                try
                {
                    iHi = CPDEColorSpace_GetHiVal(m_pObject);
                }
                catch (Exception eX)
                {
                    HandleException(eX);
                }
                return iHi;
            }
        }



        //-----------------------------------------------------------------------
        // Function Name : ColorComponents
        //
        //
        // Parameters    : none
        //                 
        //
        // Returns       : number of color components that are associated with this color space
        //
        // Description   : returns the total number of color components that are associated with this color space
        //-----------------------------------------------------------------------
        public int ColorComponents
        {
            get
            {
                int iComp = 0;
                try
                {
                    iComp = CPDEColorSpace_GetColorComponents(m_pObject);
                }
                catch (Exception eX)
                {
                    HandleException(eX);
                }
                return iComp;
            }
        }



        //-----------------------------------------------------------------------
        // Function Name : BaseName
        //
        //
        // Parameters    : none
        //                 
        //
        // Returns       : base name
        //
        // Description   : returns the alternative color space name used for color conversions.
        //-----------------------------------------------------------------------
        public ImGearPDFAtom BaseName
        {
            get
            {
                ImGearPDFAtom _atom =null;
                try
                {
                    _atom = new ImGearPDFAtom(CPDEColorSpace_GetBaseName(m_pObject));
                }
                catch (Exception eX)
                {
                    HandleException(eX);
                }
                return _atom;
            }
        }


        //-----------------------------------------------------------------------
        // Function Name : Name
        //
        //
        // Parameters    : none
        //                 
        //
        // Returns       : ImGearPDFAtom
        //
        // Description   : returns the color space name
        //-----------------------------------------------------------------------
        public ImGearPDFAtom Name
        {
            get
            {
                ImGearPDFAtom aName = null;
                try
                {
                    aName = new ImGearPDFAtom(CPDEColorSpace_GetName(m_pObject));
                }
                catch (Exception eX)
                {
                    HandleException(eX);
                }
                return aName;
            }
        }



	    //****************************************************************************/
	    //
	    //  PShutDown( void )
	    //
	    //     This is the object-level destructor.
	    //
	    //  Parameters:
	    //      NONE 
	    //
	    //  Return Values:
	    //      void none
	    //****************************************************************************/
        internal override void PShutDown()
        {
            // Called for every colour space wrapper, including those built over handles returned
            // by other objects.
            CPDEColorSpace_Delete(m_pObject );
        }



        //-----------------------------------------------------------------------
        // Function Name : GetCTable
        //
        //
        // Parameters    : none
        //                 
        //
        // Returns       : returns array of bytes that represent this color space's lookup table.
        //
        // Description   : Gets the content of the lookup table for this color space.
        //-----------------------------------------------------------------------
        public byte[] GetCTable()
        {
            byte[] rgBytes = null;
            try
            {
                // The size is components times entries. For example, 3 components with HiVal 255
                // give 768 bytes.
                rgBytes = new byte[BaseColorComponents * (HiVal + 1)];
                // The native side is not given the buffer length, so the size computed above must
                // cover all it writes.
                CPDEColorSpace_GetCTable(m_pObject, rgBytes);
            }
            catch (Exception eX)
            {
                HandleException(eX);
            }

            return rgBytes;
        }
	}
}
