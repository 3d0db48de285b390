using System;
using System.Text;
using System.Runtime.InteropServices;
using ImageGear.Formats.PDF;
using FileStorage;

namespace ImageGear.Formats.PDF
{
#region ImGearPDETextItem

    /// <summary>
    /// PDF text item.
    /// </summary>
    public sealed class ImGearPDETextItem: ImGearPDEElement
	{
#region ImGearPDETextItem - DLLImports.

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDETextItem_GetTextLen")]
        static extern int CPDETextItem_GetTextLen( nint thisHandle);

#endregion

        /// <summary>
        /// Get the text length.
        /// </summary>
        public int TextLength { 
                get{
                    int ret =0;
                    try
                    {
                        ret = CPDETextItem_GetTextLen( this.Native);
                    }
                    catch (Exception exc)
                    {
                        ProcessException(exc);
                    }
                    return ret;
                    }
        }
	
        /// <summary>
        /// Wraps an HCPDETextItem in an ImGearPDETextItem.
        /// </summary>
        /// <param name="handle">An HCPDETextItem.</param>
        internal ImGearPDETextItem( nint handle)
        {
            // Wraps an existing engine handle without copying or validating it.
            native = handle;
        }

#region ImGearPDETextItem - DLLImports.

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDETextItem_Create")]
        static extern nint CPDETextItem_Create([MarshalAs(UnmanagedType.LPStr)] string text, int len, nint   font,
		  [In]NativeGraphicState gs,  [In] ImGearPDETextState state, [In] ImGearPDFFixedMatrix matrix);

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDETextItem_CopyText")]
        static extern int CPDETextItem_CopyText( nint  thisHandle, [MarshalAs(UnmanagedType.LPStr)] StringBuilder text, int size);

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDETextItem_GetFont")]
        static extern nint CPDETextItem_GetFont( nint thisHandle);

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDETextItem_SetFont")]
        static extern void CPDETextItem_SetFont( nint thisHandle, nint font);

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDETextItem_GetGState")]
        static extern void CPDETextItem_GetGState( nint thisHandle, [In,Out] NativeGraphicState gs);

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDETextItem_SetGState")]
        static extern void CPDETextItem_SetGState( nint thisHandle, [In] NativeGraphicState gs);

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDETextItem_GetTextMatrix")]
        static extern void CPDETextItem_GetTextMatrix( nint thisHandle, int i, [In,Out] ImGearPDFFixedMatrix matrix);

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDETextItem_SetTextMatrix")]
        static extern void CPDETextItem_SetTextMatrix( nint thisHandle, [In] ImGearPDFFixedMatrix matrix);

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDETextItem_GetTextState")]
        static extern void CPDETextItem_GetTextState( nint thisHandle, [In,Out] ImGearPDETextState state);

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDETextItem_SetTextState")]
        static extern void CPDETextItem_SetTextState( nint thisHandle,  [In] ImGearPDETextState state);

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDETextItem_ReplaceChars")]
        static extern void CPDETextItem_ReplaceChars( nint thisHandle, int index, [MarshalAs(UnmanagedType.LPStr)] string text, int len);

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDETextItem_RemoveChars")]
        static extern void CPDETextItem_RemoveChars( nint thisHandle, int index, int count);

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDETextItem_ReplaceText")]
        static extern void CPDETextItem_ReplaceText( nint thisHandle, [MarshalAs(UnmanagedType.LPStr)] string text, int len);

#endregion

        /// <summary>
        /// Create an HCPDETextItem.
        /// </summary>
        /// <param name="text">Specifies the text of the item.</param>
        /// <param name="font">Specifies the font information that draws the text appearance.</param>
        /// <param name="graphicsState">Specifies the graphics state that sets the text appearance.</param>
        /// <param name="textState">Specifies the text state that sets the text appearance.</param>
        /// <param name="textMatrix">Specifies the text matrix that sets the text appearance.</param>
        public ImGearPDETextItem( string text,  ImGearPDEFont font,  ImGearPDEGraphicState graphicsState,
		      ImGearPDETextState textState, ImGearPDFFixedMatrix textMatrix) 
        {
            try
            {
                // The length sent is the byte count of the ANSI-marshalled string, not its char
                // count.
                native = CPDETextItem_Create( text, Encoding.Default.GetByteCount(text), font.Native, graphicsState.NativeObject, 
                    textState, textMatrix);
            }
            catch (Exception exc)
            {
                 ProcessException(exc);
            }
        }

        /// <summary>
        /// Returns a copy of the text contained in text item(CPDETextItem).
        /// </summary>
        /// <returns>Text contained in text item</returns>
	    public string CopyText()
        {
         StringBuilder ret = null;
        
         try
             {
               // Size query: a null builder and size 0 return the text length without copying.
               int nSize = CPDETextItem_CopyText (Native, null, 0);
               // One extra slot is reserved for the terminating zero the native side writes, e.g.
               // 5 characters need capacity 6.
               ret = new StringBuilder("", nSize+1);
               CPDETextItem_CopyText (Native, ret, ret.Capacity);          
              }
         catch (Exception exc)
            {
            ProcessException(exc);
            }
         // If the first native call throws, ret stays null and this line throws a
         // NullReferenceException outside the try unless the handler rethrows first.
         return ret.ToString();
        }

        /// <summary>
        /// Returns the font associated with the text item(CPDETextItem).
        /// </summary>
        /// <returns>Font for this text item.</returns>
	    public ImGearPDEFont GetFont()
        {
         ImGearPDEFont font=null;
        
         try
             {   
               font = new ImGearPDEFont(CPDETextItem_GetFont(Native));
              }
         catch (Exception exc)
            {
            ProcessException(exc);
            }
         return font;
        }

        /// <summary>
        /// Assigns a ImGearPDEFont to a text item(CPDETextItem).
        /// </summary>
        /// <param name="font">New font for item.</param>
	    public void SetFont(ImGearPDEFont font)
        {
        try
            {   
               CPDETextItem_SetFont (Native, font.Native);
            }
        catch (Exception exc)
            {
            ProcessException(exc);
            }
        }

        /// <summary>
        /// Returns the graphics state that governs the appearance of the given character.
        /// </summary>
        /// <returns>Current graphics state of the text.</returns>
	    public ImGearPDEGraphicState GetGState()
        {
        ImGearPDEGraphicState graphicState=null;
        
         try
             {   
               NativeGraphicState gs = new NativeGraphicState();
               CPDETextItem_GetGState (Native,gs);
			   // Built only after the native fill succeeds; on failure null is returned.
			   graphicState = new ImGearPDEGraphicState(gs);
            }
         catch (Exception exc)
            {
            ProcessException(exc);
            }
          return graphicState;
        }

        /// <summary>
        /// Set a new graphics state to govern the appearance of the given character.
        /// </summary>
        /// <param name="graphicsState">New graphics state of the text.</param>
	    public void SetGState(ImGearPDEGraphicState graphicsState)
        {
        try
            {   
               CPDETextItem_SetGState (Native,graphicsState.NativeObject);
            }
         catch (Exception exc)
            {
            ProcessException(exc);
            }
        }

        /// <summary>
        /// Returns the character matrix that governs the appearance of the given character. 
        /// </summary>
        /// <param name="characterIndex">Index of character whose matrix is being retrieved.</param>
        /// <returns>The text matrix used to draw the characters.</returns>
	    public ImGearPDFFixedMatrix GetMatrix(int characterIndex)
        {
         ImGearPDFFixedMatrix matrix = new ImGearPDFFixedMatrix();
         try
             {   
              CPDETextItem_GetTextMatrix (Native, characterIndex,matrix);
             }
         catch (Exception exc)
             {
              ProcessException(exc);
             }
        return matrix;
        }

        /// <summary>
        /// Changes the text matrix for all of the text in the textItem object. 
        /// </summary>
        /// <param name="matrix">New text matrix of the character in the text item.</param>
	    public void SetMatrix(ImGearPDFFixedMatrix matrix)
        {
         try
             {   
              CPDETextItem_SetTextMatrix (Native,matrix);
             }
         catch (Exception exc)
             {
              ProcessException(exc);
             }
        }

        /// <summary>
        /// Returns the text state that governs the appearance of the given character.
        /// </summary>
        /// <returns>The text state used to draw the characters.</returns>
	    public ImGearPDETextState GetState()
        {
        ImGearPDETextState state = new ImGearPDETextState();
        try
            {   
              CPDETextItem_GetTextState (Native, state);
            }
         catch (Exception exc)
            {
            ProcessException(exc);
            }
        return state;
        }

        /// <summary>
        /// Changes the text state for all the text in the text item object(CPDETextItem).
        /// </summary>
        /// <param name="textState">The new text state object.</param>
	    public void SetState(ImGearPDETextState textState)
        {
        try
            {   
              CPDETextItem_SetTextState (Native, textState);
            }
         catch (Exception exc)
            {
            ProcessException(exc);
            }
        }


        /// <summary>
        /// Replace the characters beginning at the specified character with the new specified text.
        /// </summary>
        /// <param name="startIndex">The index at which the replacement text is to begin.</param>
        /// <param name="text">The new text to be placed into the original text.</param>
	    public void ReplaceChars(int startIndex, string text)
        {
        try
            {   
              // The same ANSI length rule as in the constructor applies to the replacement text.
              CPDETextItem_ReplaceChars ( Native, startIndex, text, Encoding.Default.GetByteCount(text));
            }
         catch (Exception exc)
            {
            ProcessException(exc);
            }
        }

        /// <summary>
        /// Removes characters in the textItem object(CPDETextItem) beginning at the location specified 
        /// by startIndex, for the length specified by count.
        /// </summary>
        /// <param name="startIndex">The index at which the character deletion is to begin.</param>
        /// <param name="count">The number of characters to be deleted.</param>
	    public void RemoveChars(int startIndex, int count)
        {
        try
            {   
              CPDETextItem_RemoveChars (Native,startIndex, count);
            }
         catch (Exception exc)
            {
            ProcessException(exc);
            }
        }
	
        /// <summary>
        /// Replaces all the text in the current text object(CPDETextItem).
        /// </summary>
        /// <param name="text">The new text.</param>
        public void ReplaceText(string text)
        {
        try
            {   
              // The same ANSI length rule applies; a null text fails at the byte count and goes to
              // the handler.
              CPDETextItem_ReplaceText (Native, text, Encoding.Default.GetByteCount(text));
            }
         catch (Exception exc)
            {
            ProcessException(exc);
            }
        }

    }
#endregion
}
