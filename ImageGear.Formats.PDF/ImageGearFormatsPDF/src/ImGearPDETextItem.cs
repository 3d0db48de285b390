using System;
using System.Runtime.InteropServices;
using System.Text;
using System.Security.Permissions;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// A text item is analogous to a &lt;UString&gt; tag, but it stores the character data in PDF compliant format.
	/// </summary>
	public sealed class ImGearPDETextItem : ImGearPDEElement
	{
	    /// <summary>
	    /// Returns the character count that CopyText uses to size its buffer.
	    /// </summary>
	    [DllImport("igPDF20nu.dll")]
	    private static extern int CPDETextItem_GetTextLen(IntPtr hTextItem);

	    /// <summary>
	    /// Ansi marshalling converts the managed string to a single-byte string, so characters
	    /// outside the current ANSI code page do not reach the native side unchanged.
	    /// </summary>
	    [DllImport("igPDF20nu.dll", CharSet=CharSet.Ansi)]
	    private static extern IntPtr CPDETextItem_Create(String pStr, int nLen, IntPtr hFont, 
        [In] GraphicStateData pGState, [In] ImGearPDETextState pTextSate, [In] ImGearPDFFixedMatrix pMatrix);

	    /// <summary>
	    /// Called once with a null buffer and zero size to get the length, then again with a buffer
	    /// of that capacity.
	    /// </summary>
	    [DllImport("igPDF20nu.dll")]
	    private static extern int CPDETextItem_CopyText(IntPtr hTextItem, 
        [MarshalAs(UnmanagedType.LPStr)] StringBuilder pBuffer, int nSize);

	    [DllImport("igPDF20nu.dll")]
	    private static extern IntPtr CPDETextItem_GetFont(IntPtr hTextItem);

	    [DllImport("igPDF20nu.dll")]
	    private static extern void CPDETextItem_SetFont(IntPtr hTextItem, IntPtr hFont);

	    [DllImport("igPDF20nu.dll")]
	    private static extern void CPDETextItem_GetGState(IntPtr hTextItem, 
        [In, Out] GraphicStateData pGState);

	    [DllImport("igPDF20nu.dll")]
	    private static extern void CPDETextItem_SetGState(IntPtr hTextItem,
        [In] GraphicStateData pGState);

	    /// <summary>
	    /// The matrix is filled in place, so the caller must pass an allocated instance.
	    /// </summary>
	    [DllImport("igPDF20nu.dll")]
	    private static extern void CPDETextItem_GetTextMatrix(IntPtr hTextItem, int nChar,
        [In, Out] ImGearPDFFixedMatrix pMatrix);

	    [DllImport("igPDF20nu.dll")]
	    private static extern void CPDETextItem_SetTextMatrix(IntPtr hTextItem,
        [In] ImGearPDFFixedMatrix pMatrix);

	    [DllImport("igPDF20nu.dll")]
	    private static extern void CPDETextItem_GetTextState(IntPtr hTextItem,
        [In, Out] ImGearPDETextState pState);

	    [DllImport("igPDF20nu.dll")]
	    private static extern void CPDETextItem_SetTextState(IntPtr hTextItem,
        [In] ImGearPDETextState pState);

	    /// <summary>
	    /// nCharsLen is the managed string length, which matches the Ansi byte count only for
	    /// single-byte code pages.
	    /// </summary>
	    [DllImport("igPDF20nu.dll", CharSet=CharSet.Ansi)]
	    private static extern void CPDETextItem_ReplaceChars(IntPtr hTextItem, int nFirstChar, 
        String pChars, int nCharsLen);

	    [DllImport("igPDF20nu.dll")]
	    private static extern void CPDETextItem_RemoveChars(IntPtr hTextItem, int nFirstChar, int nChars);

	    [DllImport("igPDF20nu.dll", CharSet=CharSet.Ansi)]
	    private static extern void CPDETextItem_ReplaceText(IntPtr hTextItem, String pChars, int nCharsLen);

		//-----------------------------------------------------------------------
		// Function Name : ImGearPDETextItem
		//
		//
		// Parameters    : pointer to object that we are wrapping
        //
        // Returns       : nothing
		//
		// Description   : Constructor.
		//-----------------------------------------------------------------------
		internal ImGearPDETextItem( IntPtr pObject )
		{
			// Wraps an existing native handle without taking ownership; nothing here deletes it.
			m_pObject = pObject;
		}

		//-----------------------------------------------------------------------
		// Function Name : ImGearPDETextItem
		//
		//
		// Parameters    : text			- string containing the text to store in PDF format.
		//                 
		//				   font			- Font that the designated text is to be represented in when displayed.
		//
		//				   graphicsState	- Graphics state values that are to be applied when drawing the 
		//                                designated text.
        //
		//				   textState	- Additional text specific parameters to apply to the designated text.
        //
        //                 textMatrix  - Any required horizontal coordinate scaling or 
        //	                              rotation of the text to be applied before any 
        //                                transformation of the text by the current user coordinate system.
        //
        // Returns       : nothing
		//
		// Description   : Constructor.
		//-----------------------------------------------------------------------
		public ImGearPDETextItem( String text, ImGearPDEFont font, ImGearPDEGraphicState graphicsState, 
            ImGearPDETextState textState, ImGearPDFFixedMatrix textMatrix)
		{
            // Every wrapper routes interop failures through HandleException, and the returned
            // value is whatever default was set before the call.
            try
            {
				// A null text, font or graphicsState throws here before the native call; that
				// exception also goes to HandleException, leaving m_pObject unset.
				m_pObject = CPDETextItem_Create(text, text.Length, font.m_pObject, graphicsState.Data, 
                    textState, textMatrix);
            }
            catch(Exception eX)
            {
                HandleException(eX);
            }
    

        }


		//-----------------------------------------------------------------------
		// Function Name : TextLength
		//
		//
		// Parameters    : none
        //
        // Returns       : length of the text in this element
		//
		// Description   : Gets the number of characters in this text item.
		//-----------------------------------------------------------------------
		public int TextLength
		{
			get
			{
				// Zero is returned if the native call throws and HandleException does not rethrow.
				int _nChars =0;
				try
				{
					_nChars = CPDETextItem_GetTextLen(m_pObject);
				}
				catch(Exception eX)
				{
					HandleException(eX);
				}
				return _nChars;
			}
	   
		}

        //-----------------------------------------------------------------------
        // Function Name : CopyText
        //
        //
        // Parameters    : none
        //
        // Returns       : text of this text item
        //
        // Description   : gets the text stored in this text item.
        //-----------------------------------------------------------------------
        public String CopyText( )
        {
            StringBuilder rStr = null;
            try
            {
                // The first call only measures, and nothing is written because the buffer is null.
                int nChars = CPDETextItem_CopyText(m_pObject, null, 0);
                // One extra slot leaves room for the terminating null. For example, 5 characters
                // give a capacity of 6.
                rStr = new StringBuilder("",nChars+1);
                // The count returned by this call is not used; the text comes from the buffer
                // contents.
                int nCount = CPDETextItem_CopyText(m_pObject, rStr,rStr.Capacity);
            }
            catch (Exception eX)
            {
                HandleException(eX);
            }
            // If the first call throws and HandleException returns, rStr is still null and this
            // line throws NullReferenceException.
            return rStr.ToString();
        }


        //-----------------------------------------------------------------------
        // Function Name : GetFont
        //
        //
        // Parameters    : none
        //
        // Returns       : return current PDE font
        //
        // Description   : returns the current font in affect for this text.
        //-----------------------------------------------------------------------
        public ImGearPDEFont GetFont()
        {
            ImGearPDEFont pFnt = null;
            try
            {
                // A new wrapper is made on each call, so two calls return distinct objects over
                // the same native handle.
                pFnt = new ImGearPDEFont(CPDETextItem_GetFont(m_pObject));
            }
            catch (Exception eX)
            {
                HandleException(eX);
            }
            return pFnt;
        }


        //-----------------------------------------------------------------------
        // Function Name : SetFont
        //
        //
        // Parameters    : font		- font to apply to this text
        //
        // Returns       : nothing
        //
        // Description   : Set the current font that this text is to be displayed with
        //-----------------------------------------------------------------------
        public void SetFont(ImGearPDEFont font)
        {
            try
            {
                // A null font throws NullReferenceException here; it is passed to HandleException.
                CPDETextItem_SetFont(m_pObject, font.m_pObject);
            }
            catch (Exception eX)
            {
                HandleException(eX);
            }
           
        }




        //-----------------------------------------------------------------------
        // Function Name : GetGState
        //
        //
        // Parameters    : none
        //
        // Returns       : returns the actual current graphic state
        //
        // Description   : Gets the current graphic state for this text.
        //-----------------------------------------------------------------------
        public ImGearPDEGraphicState GetGState()
        {
            ImGearPDEGraphicState pGS = null;
            try
            {
                // The native call fills this struct, and the wrapper is then built from the filled
                // copy.
                GraphicStateData pBasDict = new GraphicStateData();
                CPDETextItem_GetGState(m_pObject, pBasDict);
                // pGS stays null if the native call fails and HandleException returns.
                pGS = new ImGearPDEGraphicState(pBasDict);
            }
            catch (Exception eX)
            {
                HandleException(eX);
            }
            return pGS;
        }


        //-----------------------------------------------------------------------
        // Function Name : SetGState
        //
        //
        // Parameters    : graphicsState		- new text graphic state that is to override any other
        //											previous text graphic states.
        //
        // Returns       : nothing
        //
        // Description   : Sets the current graphic state for this text.
        //-----------------------------------------------------------------------
        public void SetGState(ImGearPDEGraphicState graphicsState)
        {
            try
            {
                CPDETextItem_SetGState(m_pObject, graphicsState.Data);
            }
            catch (Exception eX)
            {
                HandleException(eX);
            }
        }




        //-----------------------------------------------------------------------
        // Function Name : GetMatrix
        //
        //
        // Parameters    : characterIndex	- index of character to retrieve coordinate matrix for
        //
        // Returns       : matrix
        //
        // Description   : Gets the text transform scaling or rotation applied before any other
        //                 transformation is applied by the current user coordinate system.
        //-----------------------------------------------------------------------
        public ImGearPDFFixedMatrix GetMatrix(int characterIndex) //Calls CPDETextItem_GetTextMatrix
        {
            // The matrix is allocated before the try, so a failed call returns the
            // zero-initialised matrix rather than null.
            ImGearPDFFixedMatrix pMatrix = new ImGearPDFFixedMatrix();
            try
            {
                // characterIndex is passed through unchecked; the valid range is up to the native
                // library.
                CPDETextItem_GetTextMatrix(m_pObject, characterIndex, pMatrix);
            }
            catch (Exception eX)
            {
                HandleException(eX);
            }
            return pMatrix;
        }

        //-----------------------------------------------------------------------
        // Function Name : SetMatrix
        //
        //
        // Parameters    : matrix 
        //
        // Returns       : nothing
        //
        // Description   : sets the matrix that is to be applied to this text 
        //				   before any other transformation
        //				   is applied by the current user cooordinate system.
        //-----------------------------------------------------------------------
        public void SetMatrix(ImGearPDFFixedMatrix matrix)
        {
            try
            {
                CPDETextItem_SetTextMatrix(m_pObject, matrix);
            }
            catch (Exception eX)
            {
                HandleException(eX);
            }
        }




        //-----------------------------------------------------------------------
        // Function Name : GetState
        //
        //
        // Parameters    : none
        //
        // Returns       : state
        //
        // Description   : gets the text state ( <Tc>,<Tw>,<Ts>,<Tz>, <Tmode>, <Tf>) that
        //				   affects how the text is to be displayed.
        //			
        //-----------------------------------------------------------------------
        
        public ImGearPDETextState GetState()
        {
            // As with GetMatrix, a failure returns the default-constructed state, not null.
            ImGearPDETextState pstate = new ImGearPDETextState();
            try
            {
                CPDETextItem_GetTextState(m_pObject, pstate);
            }
            catch (Exception eX)
            {
                HandleException(eX);
            }
            return pstate;
        }


        //-----------------------------------------------------------------------
        // Function Name : SetState
        //
        //
        // Parameters    : textState
        //
        // Returns       : nothing
        //
        // Description   : sets the text state (<Tc> <Tw> <Ts> <Tz> <TL> <Tf> <Tr>)
        //                 that determines how the text is to be displayed.
        //-----------------------------------------------------------------------
        public void SetState(ImGearPDETextState textState)
        {
            try
            {
                CPDETextItem_SetTextState(m_pObject, textState);
            }
            catch (Exception eX)
            {
                HandleException(eX);
            }
        }


		//-----------------------------------------------------------------------
		// Function Name : ReplaceChars
		//
		//
        // Parameters    : startIndex		- zero-based index of the first character to modify
        //				   text		- the string that will be added to the PDF data
        //                                to represent the modified string.
		//                 
		// Returns       : nothing
		//
		// Description   : Replaces a number of characters and adding to the PDF data stream to represent
		//				   the modified string.
		//-----------------------------------------------------------------------
		public void ReplaceChars(int startIndex, String text)
		{
			try
			{
				// Only the replacement text's length is passed, so the number of characters
				// replaced equals text.Length starting at startIndex.
				CPDETextItem_ReplaceChars(m_pObject, startIndex, text, text.Length);
			}
			catch(Exception eX)
			{
				HandleException(eX);
			}

	   }


        //-----------------------------------------------------------------------
        // Function Name : RemoveChars
        //
        //
        // Parameters    : startIndex	    - index of the first character to remove
        //			       count		- the number of characters to remove
        //
        //
        // Returns       : nothing
        //
        // Description   : Removes a section of characters from the drawing text.
        //-----------------------------------------------------------------------
        public void RemoveChars(int startIndex, int count)
        {
		
            try
            {
                // Neither startIndex nor count is range-checked before the native call.
                CPDETextItem_RemoveChars(m_pObject, startIndex, count);
            }
            catch(Exception eX)
            {
                HandleException(eX);
            }
		
         }


        //-----------------------------------------------------------------------
        // Function Name : ReplaceText
        //
        //
        // Parameters    : text		- string that is to be stored as the
        //                                new text to be added to the PDF file.
        //
        // Returns       : nothing
        //
        // Description   : This function replaces the <Tj> text drawing string data
        //                 with a new string.
        //-----------------------------------------------------------------------
        public void ReplaceText(String text)
        {
            try
            {
                // The whole string replaces the current text; a null text throws before the native
                // call.
                CPDETextItem_ReplaceText(m_pObject, text, text.Length);
            }
            catch(Exception eX)
            {
                HandleException(eX);
            }
        }
	}
}
