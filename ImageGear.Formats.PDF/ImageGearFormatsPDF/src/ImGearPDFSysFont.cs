using System;
using System.Runtime.InteropServices;
using System.Security.Permissions;



namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// A system font is a wrapper around an internal system where fonts for PDF processing are implemented.
    /// This font can be created and attributes read. This font can be looked up by an application and looked 
    /// up by ImageGear to use it when a request for a font is requested.
	/// </summary>
    public sealed class ImGearPDFSysFont : ImGearPDEObject
	{
		/// <summary>
		/// Returns a name atom handle, not a string, despite the Ansi CharSet.
		/// </summary>
		[DllImport("igPDF20nu.dll", CharSet=CharSet.Ansi)]
		private static extern IntPtr CPDFSysFont_GetName( IntPtr hSysFont);

		/// <summary>
		/// Three overloads of one native function let each property ask for a single out value
		/// while passing zero for the other two.
		/// </summary>
		[DllImport("igPDF20nu.dll")]
		private static extern void CPDFSysFont_GetCIDSystemInfo( IntPtr hSysFont,
			ref IntPtr hRegistry,
			IntPtr hOrdering,
			IntPtr nSupplement);

		[DllImport("igPDF20nu.dll")]
		private static extern void CPDFSysFont_GetCIDSystemInfo( IntPtr hSysFont,
			IntPtr hRegistry,
			ref IntPtr hOrdering,
			IntPtr nSupplement);


		[DllImport("igPDF20nu.dll")]
		private static extern void CPDFSysFont_GetCIDSystemInfo( IntPtr hSysFont,
			IntPtr hRegistry,
			IntPtr hOrdering,
			ref int nSupplement);

	
		/// <summary>
		/// Every wrapper deletes its handle in PShutDown, including those wrapping fonts passed to
		/// the enumeration callback.
		/// </summary>
		[DllImport("igPDF20nu.dll")]
		private static extern void CPDFSysFont_Delete( IntPtr hSysFont );

		//-------------------------------------------------
		// S T A T I C    F U N C T I O N S 


		[DllImport("igPDF20nu.dll")]
		private static extern void CPDFSysFont_EnumerateSysFont(
			[MarshalAs(System.Runtime.InteropServices.UnmanagedType.FunctionPtr)]
			UBD pProc,
			IntPtr pClientData);

		/// <summary>
		/// The attribute structure is passed by reference, and only its input values are read.
		/// </summary>
		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CPDFSysFont_FindSysFont(
			[In]ImGearPDEFontAttrs pAttrs,
			ImGearPDESysFontMatchFlags uOptions);
	

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CPDFSysFont_FindSysFontForPDEFont(
			IntPtr hFont,
			ImGearPDESysFontMatchFlags uOptions);

		[DllImport("igPDF20nu.dll")]
		private static extern void CPDFSysFont_GetAttrs(
			IntPtr hSysFont,
			[In,Out]ImGearPDEFontAttrs pAttrs );

		[DllImport("igPDF20nu.dll")]
		private static extern void CPDFSysFont_GetInfo(
			IntPtr hSysFont, 
			[In, Out]ImGearPDEFontInfo pInfo );

		[DllImport("igPDF20nu.dll")]
		private static extern ImGearPDEFontCreateFlags CPDFSysFont_GetCreateFlags(
			IntPtr hSysFont,
			IntPtr hSysEncoding);

		/// <summary>
		/// The array must hold the entries the native side fills; GetWidths allocates 256.
		/// </summary>
		[DllImport("igPDF20nu.dll")]
		private static extern void CPDFSysFont_GetWidths(
			IntPtr hSysFont, 
			[MarshalAs(UnmanagedType.LPArray)]short[] rgWidths);

		[DllImport("igPDF20nu.dll")]
		private static extern void CPDFSysFont_GetWidthsEx(
			IntPtr hSysFont, 
			[MarshalAs(UnmanagedType.LPArray)]short[] rgWidths, [MarshalAs(UnmanagedType.LPArray)]int[] rgDVector );


		//-----------------------------------------------------------------------
		// Function Name : ImGearPDFSysFont
		//
		//
		// Parameters    : pointer to system font that we will be wrapping
        //
        // Returns       : nothing
		//
		// Description   : Constructor.
		//-----------------------------------------------------------------------
		internal ImGearPDFSysFont( IntPtr pObject )
		{
			m_pObject = pObject;
		}

		//-----------------------------------------------------------------------
		// Function Name : Name
		//
		//
		// Parameters    : none
		//
		// Returns       : font name
		//
		// Description   : Gets The POSTSCRIPT-compliant name associated with this font.
		//-----------------------------------------------------------------------
		public ImGearPDFAtom Name
		{	
			get
			{	
				ImGearPDFAtom pAtom = null;
				try
				{
					pAtom = new ImGearPDFAtom(CPDFSysFont_GetName(m_pObject));
				}
				catch(Exception eX)
				{
				   HandleException(eX);
				}
				return pAtom;
			}
		}



		//-----------------------------------------------------------------------
		// Function Name : CIDRegistry
		//
		//
		// Parameters    : none
		//
		// Returns       : returns the character collection registry for this font
		//
		// Description   : property for this system font's character collection registry
		//-----------------------------------------------------------------------
        public ImGearPDFAtom CIDRegistry
		{	
			get
			{
				ImGearPDFAtom pRegistry = null;
				try
				{
					// The atom is created empty, and the native call stores the registry handle in
					// its m_pObject field.
					pRegistry = new ImGearPDFAtom();
					CPDFSysFont_GetCIDSystemInfo(m_pObject,ref pRegistry.m_pObject, IntPtr.Zero, IntPtr.Zero);
				}
				catch(Exception eX)
				{
					HandleException(eX);
				}
				return pRegistry;
			}
		}



		//-----------------------------------------------------------------------
		// Function Name : CIDOrdering
		//
		//
		// Parameters    : none
		//
		// Returns       : font CID ordering
		//
		// Description   : property for this system font's character collection registry order
		//-----------------------------------------------------------------------
        public ImGearPDFAtom CIDOrdering
		{	
			get
			{
				ImGearPDFAtom pOrder = null;
				try
				{
					pOrder = new ImGearPDFAtom();
					// Only the ordering slot is requested; the other two are passed as zero.
					CPDFSysFont_GetCIDSystemInfo(m_pObject, IntPtr.Zero, ref pOrder.m_pObject, IntPtr.Zero);
				}
				catch(Exception eX)
				{
					HandleException(eX);
				}
				return pOrder;
			}
		}



		//-----------------------------------------------------------------------
		// Function Name : CIDSupplement
		//
		//
		// Parameters    : none
		//
		// Returns       : font CID supplement
		//
		// Description   : property for the character collection supplement for this font
		//-----------------------------------------------------------------------
        public int CIDSupplement
		{
			get
			{
				int nSupp = 0;
				try
				{
					// The supplement is returned by value; zero is also the result on failure.
					CPDFSysFont_GetCIDSystemInfo(m_pObject, IntPtr.Zero, IntPtr.Zero, ref nSupp);
				}
				catch(Exception eX)
				{
					HandleException(eX);
				}
				return nSupp;
			}
		}

	    //****************************************************************************/
	    //
	    //  ShutDown()
	    //
	    //	This method is the object-level destructor.
	    //
	    //  Parameters:
	    //      NONE 
	    //
	    //  Return Values:
	    //      void none
	    //****************************************************************************/
        internal override void PShutDown()
        {
            //Delete SysFont object
            CPDFSysFont_Delete(m_pObject);
        }






        //-----------------------------------------------------------------------
        // Function Name : Enumerate
        //
        //
        // Parameters    : fontEnumerationCallback - callback funciton used to enumerate font list 
        //				   userData					- user data param for fontEnumerationCallback
        //
        // Returns       : nothing
        //
        // Description   : Enumerates the available fonts in the font system.
        //-----------------------------------------------------------------------
        public delegate bool ImGearPDFSysFontEnumerate(ImGearPDFSysFont systemFont, object userData);

		/// <summary>
		/// The managed callback and user data are kept in static fields because the native call
		/// carries no managed context. Concurrent calls to Enumerate overwrite each other's values.
		/// </summary>
		static ImGearPDFSysFontEnumerate g_fndCallback;
        static object g_userData;
        public static void Enumerate(ImGearPDFSysFontEnumerate fontEnumerationCallback, object userData)
        {
            try
            {
                // These must be set before the native call, since StaticPClbkCallback reads them
                // during enumeration.
                ImGearPDFSysFont.g_fndCallback = fontEnumerationCallback;
                ImGearPDFSysFont.g_userData = userData;
                // Client data is passed as zero because the user data goes through g_userData
                // instead.
                CPDFSysFont_EnumerateSysFont(ImGearPDFSysFont.StaticPClbk, IntPtr.Zero);
                // The fields are not cleared if enumeration throws, because the catch swallows the
                // exception.
                ImGearPDFSysFont.g_fndCallback = null;
                ImGearPDFSysFont.g_userData = null;
            }
            catch (Exception)
            {

            }
        }

		private delegate UInt16 UBD(IntPtr pSysFont, IntPtr pClientData);
        /// <summary>
        /// A static delegate field keeps the callback reachable, so the garbage collector cannot
        /// collect it while native code holds the pointer.
        /// </summary>
        private static UBD StaticPClbk = new UBD(StaticPClbkCallback);
        static UInt16 StaticPClbkCallback(IntPtr pSysFont, IntPtr pClientData)
        {
            bool fContinue = false;
            // Each native font gets a new wrapper, and its PShutDown deletes that handle.
            ImGearPDFSysFont ifSysFont = new ImGearPDFSysFont(pSysFont);
            // Returning false from the user callback asks the native side to stop enumerating.
            fContinue = g_fndCallback(ifSysFont, g_userData);
            // The boolean is converted to the 16-bit value the native callback signature expects.
            return ImGearPDF.s_ToUINT16(fContinue);
        }


        //-----------------------------------------------------------------------
        // Function Name : FindSysFont
        //
        //
        // Parameters    : attributes - font attributes used to find a matching font.
        //				   options	- bit flags for additional information to help search for
        //								  a matching font.
        //
        // Returns       : font
        //
        // Description   : returns a system font that most closely matches the specified parameters.
        //-----------------------------------------------------------------------
        public static ImGearPDFSysFont FindSysFont(ImGearPDEFontAttrs attributes, ImGearPDESysFontMatchFlags options)
        {
            ImGearPDFSysFont pFnt = null;
            try
            {
                // If no font matches, the zero handle gives null.
                IntPtr pSysFont = CPDFSysFont_FindSysFont(attributes, options);
                if (pSysFont != IntPtr.Zero)
                    pFnt = new ImGearPDFSysFont(pSysFont);
            }
            catch (Exception)
            {
            }
            return pFnt;
        }


		//-----------------------------------------------------------------------
		// Function Name : FindSysFont
		//
		//
		// Parameters    : font		- font whose characteristics are to be matched.
		//
		//				   options	- flags to help the system search for a font.
		//
		// Returns       : system font
		//
		// Description   : returns a system font that most closely matches the specified font.
		//-----------------------------------------------------------------------
        public static ImGearPDFSysFont FindSysFont( ImGearPDEFont font,
            ImGearPDESysFontMatchFlags options)
        {
            ImGearPDFSysFont pFnt = null;
            try
            {
                // A null font throws here, and the exception is swallowed, giving a null result.
                // No match gives a zero handle, and null too.
                IntPtr pSysFont = CPDFSysFont_FindSysFontForPDEFont(
                    font.m_pObject, options);
                if (pSysFont != IntPtr.Zero)
                    pFnt = new ImGearPDFSysFont(pSysFont);
            }
            catch (Exception)
            {
            }
            return pFnt;
        }



		//-----------------------------------------------------------------------
		// Function Name : GetAttributes
		//
		//
		// Parameters    : none
		//
		// Returns       : font attributes for this font
		//
		// Description   : gets font attributes for this font.
		//-----------------------------------------------------------------------
        public ImGearPDEFontAttrs GetAttributes() //Cals CPDFSysFont_GetAttrs
        {
            ImGearPDEFontAttrs attributes = new ImGearPDEFontAttrs();
            try
            {
                CPDFSysFont_GetAttrs(m_pObject, attributes);
            }
            catch (Exception eX)
            {
                HandleException(eX);
            }
            return attributes;
        }


		//-----------------------------------------------------------------------
		// Function Name : GetInfo
		//
		//
		// Parameters    : none
		//
		// Returns       : information
		//
		// Description   : Retrieves information about a system font.
		//-----------------------------------------------------------------------
        public ImGearPDEFontInfo GetInfo()
        {
            ImGearPDEFontInfo pFntInfo = new ImGearPDEFontInfo();
            try
            {
                CPDFSysFont_GetInfo(m_pObject, pFntInfo);
            }
            catch (Exception eX)
            {
                HandleException(eX);
            }
            return pFntInfo;
        }



		//-----------------------------------------------------------------------
		// Function Name : GetCreateFlags
		//
		//
		// Parameters    : systemEncoding				- the system encoding that is being requested for
		//                                                  a system font's font resource.
		//
		// Returns       : font creation flags
		//
		// Description   : Gets the flags that describe how a font can be created from this system font.
		//-----------------------------------------------------------------------

        public ImGearPDEFontCreateFlags GetCreateFlags(ImGearPDFSysEncoding systemEncoding)  //Calls CPDFSysFont_GetCreateFlags
        {
            // This is returned if the native call fails and HandleException returns.
            ImGearPDEFontCreateFlags create = ImGearPDEFontCreateFlags.CREATE_NOT_ALLOWED;
            try
            {
                create = CPDFSysFont_GetCreateFlags(m_pObject, systemEncoding.m_pObject);
            }
            catch (Exception eX)
            {
                HandleException(eX);
            }
            return create;
        }




        //-----------------------------------------------------------------------
        // Function Name : GetWidths
        //
        //
        // Parameters    : designVector		- optional design vector, may be null
        //
        // Returns       : font widths
        //
        // Description   : gets the width, in ems, of each char in the font encoding array.
        //-----------------------------------------------------------------------
        public short[] GetWidths(int[] designVector)   //Calls CPDFSysFont_GetWidths or CPDFSysFont_GetWidthsEx
        {
            // Fixed at 256 entries, one per single-byte code.
            short[] retVal = new short[256];
            try
            {
                // A null designVector uses the plain variant; otherwise the design vector is
                // passed to the extended call.
                if (designVector == null)
                    CPDFSysFont_GetWidths(m_pObject, retVal);
                else
                    CPDFSysFont_GetWidthsEx(m_pObject, retVal, designVector);
            }
            catch (Exception eX)
            {
                HandleException(eX);
            }
            return retVal;
        }

	}
}
