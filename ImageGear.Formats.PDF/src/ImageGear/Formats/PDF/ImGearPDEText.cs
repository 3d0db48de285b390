using System;
using System.Text;
using System.Runtime.InteropServices;
using FileStorage;

namespace ImageGear.Formats.PDF
{
#region ImGearPDEText

    /// <summary>
    /// PDF text object.
    /// </summary>
    public sealed class ImGearPDEText : ImGearPDEElement
    {
#region ImGearPDEText - DLLImports.

        /// <summary>
        /// The native engine signals failure by throwing or returning its own value; an exception
        /// here is caught and passed to ProcessException, so callers see 0 only if that handler
        /// returns.
        /// </summary>
        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEText_GetRunsCount")]
        static extern int CPDEText_GetRunsCount( nint thisHandle);

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEText_GetCharCount")]
        static extern int CPDEText_GetCharCount( nint thisHandle);

#endregion

        /// <summary>
        /// Get the number of text runs in the content.
        /// </summary>
        public int RunsCount { 
            get { 
                // Starts at 0 so that a call that throws, and whose error the handler swallows,
                // reports no runs rather than an undefined count.
                int ret = 0; 
                try
                {
                    ret = CPDEText_GetRunsCount(this.Native);
                }
                catch (Exception exc)
                {
                    ProcessException(exc);
                }
        
                return ret;
             }
        }

        /// <summary>
        /// Get the number of characters in this content element for all runs.
        /// </summary>
        public int CharCount { 
            get { 
               // Same fallback as RunsCount: 0 is returned when the native call fails and
               // ProcessException does not rethrow.
               int ret = 0; 
               try{
                ret = CPDEText_GetCharCount(this.Native);
                   }
               catch (Exception exc)
                 {
                    ProcessException(exc);
                 }
               return ret;
              } 
        }

        /// <summary>
        /// Wraps an HCPDEText in an ImGearPDEText.
        /// </summary>
        /// <param name="handle">An HCPDEText.</param>
        internal ImGearPDEText( nint handle)
        {
            // Takes over a handle the engine already created; nothing is allocated here, and the
            // handle is not checked for zero.
            native = handle;
        }

#region ImGearPDEText - DLLImports.

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEText_Create")]
        static extern nint CPDEText_Create();

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEText_ReplaceChars")]
        static extern void CPDEText_ReplaceChars( nint thisHandle,
            ImGearPDETextFlags   options,    // in
            int                  index,      // in
            [MarshalAs (UnmanagedType.LPArray)]byte[]  text,    // in
            int                  len);     // in

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEText_GetFont")]
        static extern nint CPDEText_GetFont( nint thisHandle,
            ImGearPDETextFlags   options,    // in
            int                  index);     // in

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEText_GetText")]
        static extern int CPDEText_GetText( nint thisHandle,
            ImGearPDETextFlags   options,    // in
            int                  index,      // in
            [MarshalAs (UnmanagedType.LPArray)]byte[]  text,       // out
            int                  size);     // in

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEText_GetTextMatrix")]
        static extern void CPDEText_GetTextMatrix( nint thisHandle,
            ImGearPDETextFlags   options,    // in
            int                  index,      // in
            [In,Out] ImGearPDFFixedMatrix  matrix);   // out

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEText_RunSetMatrix")]
        static extern void CPDEText_RunSetMatrix( nint thisHandle,
            int                  index,      // in
            [MarshalAs(UnmanagedType.LPStruct)] ImGearPDFFixedMatrix   matrix);   // in

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEText_RunSetFont")]
        static extern void CPDEText_RunSetFont( nint thisHandle,
            int                  index,      // in
            nint                 font);     // in

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEText_RunGetCharOffset")]
        static extern int CPDEText_RunGetCharOffset( nint thisHandle,
            int                  index);     // in

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEText_RunGetCharCount")]
        static extern int CPDEText_RunGetCharCount( nint thisHandle,
            int                  index);     // in

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEText_Add")]
        static extern int CPDEText_Add( nint thisHandle,
            ImGearPDETextFlags   options,    // in
            int                  index,      // in
            [MarshalAs(UnmanagedType.LPStr)] string   text,       // in
            int                  len,       // in
            nint                 font,       // in
            [In] NativeGraphicState gs,         // in
            [In] ImGearPDETextState  state,        // in
            [In] ImGearPDFFixedMatrix matrix,       // in
            [In] ImGearPDFFixedMatrix strokeMatrix);  // in

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEText_GetAdvance")]
        static extern void CPDEText_GetAdvance( nint thisHandle,
            ImGearPDETextFlags   options,    // in
            int                  index,      // in
            [In,Out] ImGearPDFFixedPoint   point);    // out

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEText_GetBBox")]
        static extern void CPDEText_GetBBox( nint thisHandle,
            ImGearPDETextFlags   options,    // in
            int                  index,      // in
            [In,Out] ImGearPDFFixedRect     rect);     // out

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEText_GetGState")]
        static extern void CPDEText_GetGState( nint thisHandle,
            ImGearPDETextFlags   options,    // in
            int                  index,      // in
            [In,Out] NativeGraphicState gs);         // out

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEText_GetByteCount")]
        static extern int CPDEText_GetByteCount( nint thisHandle,
            ImGearPDETextFlags   options,    // in
            int                  index);     // in

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEText_GetQuad")]
        static extern void CPDEText_GetQuad( nint thisHandle,
            ImGearPDETextFlags   options,    // in
            int                  index,      // in
            [In,Out] ImGearPDFFixedQuad     quad);     // out

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEText_GetRunForChar")]
        static extern int CPDEText_GetRunForChar( nint thisHandle,
            int                  index);     // in

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEText_GetTextState")]
        static extern void CPDEText_GetTextState( nint thisHandle,
            ImGearPDETextFlags   options,    // in
            int                  index,      // in
            [In,Out] ImGearPDETextState    state);    // out

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEText_GetStrokeMatrix")]
        static extern void CPDEText_GetStrokeMatrix( nint thisHandle,
            ImGearPDETextFlags   options,    // in
            int                  index,      // in
            [In,Out] ImGearPDFFixedMatrix  matrix);   // out

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEText_IsAtPoint")]
        static extern bool CPDEText_IsAtPoint( nint thisHandle,
            ImGearPDETextFlags   options,    // in
            int                  index,      // in
            [In] ImGearPDFFixedPoint   point);    // in

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEText_IsAtRect")]
        static extern bool CPDEText_IsAtRect( nint thisHandle,
            ImGearPDETextFlags   options,    // in
            int                  index,      // in
            [In] ImGearPDFFixedRect    rect);     // in

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEText_Remove")]
        static extern void CPDEText_Remove( nint thisHandle,
            ImGearPDETextFlags   options,    // in
            int                  index,      // in
            int                  count);     // in

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEText_RunSetGState")]
        static extern void CPDEText_RunSetGState( nint thisHandle,
            int                  index,      // in
            [In] NativeGraphicState gs);         // in

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEText_RunSetState")]
        static extern void CPDEText_RunSetState( nint thisHandle,
            int                  index,      // in
            [In] ImGearPDETextState    state);    // in

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEText_RunSetStrokeMatrix")]
        static extern void CPDEText_RunSetStrokeMatrix( nint thisHandle,
            int                  index,      // in
            [In] ImGearPDFFixedMatrix  matrix);   // in

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEText_SplitRunAt")]
        static extern void CPDEText_SplitRunAt( nint thisHandle,
            int                  splitLocation);     // in

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEText_AddItem")]
        static extern void CPDEText_AddItem( nint thisHandle,
            int                  index,      // in
            nint                 textItem);    // in

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEText_GetItem")]
        static extern nint CPDEText_GetItem( nint thisHandle,
            int                  index);   // in

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDEText_RemoveItems")]
        static extern void CPDEText_RemoveItems( nint thisHandle,
            int                  index,      // in
            int                  count);     // in

#endregion

        /// <summary>
        /// Create a new text object.
        /// </summary>
        public ImGearPDEText() 
        {
            try
            {
                // If creation throws and the handler swallows it, native keeps its default value
                // and later calls pass that to the engine.
                native = CPDEText_Create();
            }
            catch (Exception exc)
            {
                ProcessException(exc);
            }
        }

        /// <summary>
        /// Replace characters of the run at the specified index.
        /// </summary>
        /// <param name="options">Options flag.</param>
        /// <param name="index">Index of the text run to replace the characters in.</param>
        /// <param name="text">New string to replace the old string.</param>
        public void ReplaceChars( ImGearPDETextFlags options, int index, string text)
        {
            try
            {
                // One extra byte holds the terminating zero written below; the length passed to
                // the engine excludes it, so "abc" gives a 4-byte buffer and len 3.
                byte[] buff = new byte[text.Length + 1];
                for (int i = 0; i < text.Length; i++)
                {
                    // Each UTF-16 char is cut to its low byte, so only characters up to U+00FF
                    // survive; anything higher is silently changed, e.g. U+0141 becomes 0x41.
                    buff[i] = (byte)text[i];
                }
                buff[text.Length] = 0;
                // A null text throws at text.Length above and is routed to ProcessException before
                // the engine is called.
                CPDEText_ReplaceChars( this.Native, options, index, buff, text.Length);
            }
            catch (Exception exc)
            {
                ProcessException(exc);
            }
        }

        /// <summary>
        /// Get the font of the run at the specified index.
        /// </summary>
        /// <param name="options">Options flag.</param>
        /// <param name="index">Index of the text run to get the font of.</param>
        /// <returns>The font object.</returns>
        public ImGearPDEFont GetFont( ImGearPDETextFlags options, int index)
        {
            ImGearPDEFont font = null;
            try
            {
                // A wrapper is built even when the engine returns a zero handle; callers should
                // not assume a non-null result holds a valid font.
                font = new ImGearPDEFont(CPDEText_GetFont( this.Native, options, index));
            }
            catch (Exception exc)
            {
                ProcessException(exc);
            }
            return font;
        }

        /// <summary>
        /// Get the text of the run at the specified index.
        /// </summary>
        /// <param name="options">Options flag.</param>
        /// <param name="index">Index of the text run to get the text of.</param>
        /// <returns>Text of specified run.</returns>
        public string GetText( ImGearPDETextFlags options, int index)
        {
            // The builder is created outside the try so a failure still yields an empty string
            // rather than null.
            StringBuilder sb = new StringBuilder();
            try
            {
                // First call with a null buffer and size 0 asks only for the required byte count;
                // the second call fills a buffer of exactly that size.
                int nSize = CPDEText_GetText( this.Native, options, index, null, 0);
                // nSize is used unchanged, so a negative count from the engine throws here and
                // goes to the handler.
                byte[] buff = new byte[nSize];
                CPDEText_GetText( this.Native, options, index, buff, nSize);
                for (int i = 0; i < nSize; i++)
                {
                    // Each byte maps to the char of the same value (Latin-1 style), the inverse of
                    // the narrowing in ReplaceChars.
                    sb.Append(((char)buff[i]).ToString());
                }
            }
            catch (Exception exc)
            {
                ProcessException(exc);
            }
            return sb.ToString();
        }

        /// <summary>
        /// Get the text matrix that maps the text-encoding space into the device or user
        ///	space.  This matrix is an internally maintained concatenation of the
        /// currentTransformationMatrix of the current graphics scale, rotate, and translate state with the
        /// ImGearPDETextState matrix maintained by the ImGearPDETextState scale and transform
        /// functions.
        /// </summary>
        /// <param name="options">Options flag.</param>
        /// <param name="index">Index of the text item in the text object(CPDEText).</param>
        /// <returns>ImGearPDFFixedMatrix that maps the text-space into device or user space.</returns>
        public ImGearPDFFixedMatrix GetMatrix( ImGearPDETextFlags options, int index) 
        {
            ImGearPDFFixedMatrix ret = new ImGearPDFFixedMatrix();
            try
            {
                // The matrix is a class passed [In,Out], so the engine fills this instance in
                // place; on failure the default-constructed matrix is returned.
                CPDEText_GetTextMatrix( this.Native, options, index, ret);
            }
            catch (Exception exc)
            {
                ProcessException(exc);
            }       
            return ret;
        }

        /// <summary>
        /// Set the text matrix governing the appearance of the specified run.
        /// </summary>
        /// <param name="index">Index of the text run.</param>
        /// <param name="matrix">Text matrix.</param>
        public void RunSetMatrix( int index, ImGearPDFFixedMatrix matrix)
        {
            try
            {
                CPDEText_RunSetMatrix ( this.Native, index, matrix);
            }
            catch (Exception exc)
            {
                ProcessException(exc);
            }
        }

        /// <summary>
        /// Set the font governing the appearance of text in the specified run.
        /// </summary>
        /// <param name="index">Index of the text run.</param>
        /// <param name="font">Font governing the appearance of text in the run.</param>
        public void RunSetFont( int index, ImGearPDEFont font)
        {
            try
            {
                // A null font throws a NullReferenceException at font.Native, which is caught and
                // sent to ProcessException.
                CPDEText_RunSetFont ( this.Native, index, font.Native);
            }
            catch (Exception exc)
            {
                ProcessException(exc);
            }
        }

        /// <summary>
        /// Get the first character offset of specified run.
        /// </summary>
        /// <param name="index">Index of the text run to get the character offset for.</param>
        /// <returns>The character offset in number of characters of the run.</returns>
        public int RunGetCharOffset( int index)
        {
            int nCharOffset = 0;
            try
            {
                nCharOffset = CPDEText_RunGetCharOffset( this.Native, index);
            }
            catch (Exception exc)
            {
                ProcessException(exc);
            }
            return nCharOffset;
        }

        /// <summary>
        /// Get the number of characters in the single run.
        /// </summary>
        /// <param name="index">Index of the text run to get the character count for.</param>
        /// <returns>The number of character in the run.</returns>
        public int RunGetCharCount( int index)
        {
            int nCharCount = 0;
            try
            {
                nCharCount = CPDEText_RunGetCharCount( this.Native, index);
            }
            catch (Exception exc)
            {
                ProcessException(exc);
            }
            return nCharCount;
        }

        /// <summary>
        /// Add a new run of text characters.
        /// </summary>
        /// <param name="options">Options flag.</param>
        /// <param name="index">The character index after which the new characters are to be inserted in the text item(CPDEText). 
        /// If index == -1 then characters are inserted at the beginning of the text item(CPDEText). </param>
        /// <param name="text">New text.</param>
        /// <param name="font">Specifies the font governing the appearance of text.</param>
        /// <param name="graphicsState">Specifies the graphics state governing the appearance of the character's stroking.</param>
        /// <param name="textState">Specifies the text state governing the appearance of text.</param>
        /// <param name="textMatrix">Sets parameters of the text matrix. The text matrix defines the text 
        /// space for text to be drawn on a page. The text matrix determines how text
        /// and non-text objects are related. </param>
        /// <param name="strokeMatrix">Sets the stroke matrix for stroking the characters in the run.</param>
        public void Add( ImGearPDETextFlags options, int index, string text, ImGearPDEFont font, 
                                            ImGearPDEGraphicState graphicsState, ImGearPDETextState textState,
                                            ImGearPDFFixedMatrix textMatrix, ImGearPDFFixedMatrix strokeMatrix)
        {
            try
            {
                // The string is marshalled as an ANSI LPStr, so its length is sent as the byte
                // count in the system code page.
                CPDEText_Add( this.Native, options, index, text, Encoding.Default.GetByteCount(text), font.Native, 
                    graphicsState.NativeObject, textState, textMatrix, strokeMatrix);
            }
            catch (Exception exc)
            {
                ProcessException(exc);
            }
        }


        /// <summary>
        /// Get the advance point for the insertion of the next character in the text item(CPDEText).
        /// </summary>
        /// <param name="options">Options flag.</param>
        /// <param name="index">Index of the text item in the text object(CPDEText).</param>
        /// <returns>The advance point for the insertion of the next character.</returns>
        public ImGearPDFFixedPoint GetAdvance( ImGearPDETextFlags options, int index) 
        {
            ImGearPDFFixedPoint pntRet = new ImGearPDFFixedPoint();
            try
            {
                CPDEText_GetAdvance( this.Native, options, index, pntRet);
            }
            catch (Exception exc)
            {
                ProcessException(exc);
            }
            return pntRet;
        }

        /// <summary>
        /// Get the rectangle that bounds text in this run when rendered.
        /// </summary>
        /// <param name="options">Options flag.</param>
        /// <param name="index">Index of the text item in the text object(CPDEText).</param>
        /// <returns>The bounding rectangle.</returns>
        public ImGearPDFFixedRect GetBBox( ImGearPDETextFlags options, int index) 
        {
            ImGearPDFFixedRect ret = new ImGearPDFFixedRect();
            try
            {
                CPDEText_GetBBox( this.Native, options, index, ret);
            }
            catch (Exception exc)
            {
                ProcessException(exc);
            }
            return ret;
        }

        /// <summary>
        /// Get the graphics state. This is used to govern painting of the outline around
        /// text glyphs when the text rendering mode specifies stroked text.
        /// </summary>
        /// <param name="options">Options flag.</param>
        /// <param name="index">Index of the text item in the text object(CPDEText).</param>
        /// <returns>Graphics state.</returns>
        public ImGearPDEGraphicState GetGState( ImGearPDETextFlags options, int index) 
        {
            ImGearPDEGraphicState ret = null;
            try
            {
                NativeGraphicState gs = new NativeGraphicState();
                // The engine fills the native struct first; only then is the managed graphic state
                // built from it, so a failed call leaves the result null.
                CPDEText_GetGState( this.Native, options, index, gs);
                ret = new ImGearPDEGraphicState(gs);
            }
            catch (Exception exc)
            {
                ProcessException(exc);
            }       
            return ret;
        }

        /// <summary>
        /// Get the number of bytes in a single run.
        /// </summary>
        /// <param name="options">Options flag.</param>
        /// <param name="index">Index of the text item in the text object(CPDEText).</param>
        /// <returns>The number of bytes.</returns>
        public int GetByteCount( ImGearPDETextFlags options, int index) 
        {
           int ret = 0; 
           try
            {
               ret = CPDEText_GetByteCount( this.Native, options, index);
            }
           catch (Exception exc)
           {
               ProcessException(exc);
            }
        
           return ret;
         }

        /// <summary>
        /// Get the quadrilateral defining the position of this text run on the page.
        /// </summary>
        /// <param name="options">Options flag.</param>
        /// <param name="index">Index of the text item in the text object(CPDEText).</param>
        /// <returns>The ImGearPDFFixedQuad.</returns>
        public ImGearPDFFixedQuad GetQuad( ImGearPDETextFlags options, int index) 
        {
            ImGearPDFFixedQuad quad = new ImGearPDFFixedQuad();
            try
            {
                CPDEText_GetQuad( this.Native, options, index, quad);
            }
            catch (Exception exc)
            {
                ProcessException(exc);
            }
            return quad;
         }

        /// <summary>
        /// Get the run index of a character.
        /// </summary>
        /// <param name="characterIndex">Index of the character.</param>
        /// <returns>The index of the run containing the character.</returns>
        public int GetRunForChar( int characterIndex) 
        {
            int ret = 0;
            try
            {
                ret = CPDEText_GetRunForChar( this.Native, characterIndex);
            }
            catch (Exception exc)
            {
                ProcessException(exc);
            }        
            return ret;
       }

        /// <summary>
        /// Get the state governing text output.
        /// </summary>
        /// <param name="options">Options flag.</param>
        /// <param name="index">Index of the text item in the text object(CPDEText).</param>
        /// <returns>Text state.</returns>
        public ImGearPDETextState GetState( ImGearPDETextFlags options, int index) 
        {
            ImGearPDETextState ret = new ImGearPDETextState();
            try
            {
               CPDEText_GetTextState( this.Native, options, index, ret);
            }
            catch (Exception exc)
            {
                ProcessException(exc);
            }        
            return ret;
         }

        /// <summary>
        /// Get the stroke matrix of the specified run.
        /// </summary>
        /// <param name="options">Options flag.</param>
        /// <param name="index">Index of the text item in the text object(CPDEText).</param>
        /// <returns>Stroke matrix.</returns>
        public ImGearPDFFixedMatrix GetStrokeMatrix( ImGearPDETextFlags options, int index) 
        {
            ImGearPDFFixedMatrix ret = new ImGearPDFFixedMatrix();
            try
            {
                CPDEText_GetStrokeMatrix( this.Native, options, index, ret);
            }
            catch (Exception exc)
            {
                ProcessException(exc);
            }
            return ret;
         }


        /// <summary>
        /// Determine if a text item(a run) contains the specified point. If the item contains more (or fewer)
        /// than a single run, the function returns FALSE.
        /// </summary>
        /// <param name="options">Options flag.</param>
        /// <param name="index">Index of the text item in the text object(CPDEText).</param>
        /// <param name="point">Point to be hit tested.</param>
        /// <returns>TRUE if the item contains the specified point else FALSE.</returns>
        public bool IsAtPoint( ImGearPDETextFlags options, int index, ImGearPDFFixedPoint point) 
        {
            bool ret = false;
            try
            {
                // False is also returned when the native call throws and the handler swallows the
                // error, so false does not prove the point is outside.
                ret = CPDEText_IsAtPoint( this.Native, options, index, point);
            }
            catch (Exception exc)
            {
                ProcessException(exc);
            }
            return ret;
         }

        /// <summary>
        /// Determine if a text item(a run) is contained by the specified rectangle.If the item contains more (or fewer) than a single
        /// run, the function returns FALSE.
        /// </summary>
        /// <param name="options">Options flag.</param>
        /// <param name="index">Index of the text item in the text object(CPDEText).</param>
        /// <param name="rect">Rectangle to be hit tested.</param>
        /// <returns>TRUE if within the rectangle else FALSE.</returns>
        public bool IsAtRect( ImGearPDETextFlags options, int index, ImGearPDFFixedRect rect) 
        {
            bool ret = false;
            try
            {
                ret = CPDEText_IsAtRect( this.Native, options, index, rect);
            }
            catch (Exception exc)
            {
                ProcessException(exc);
            }
            return ret;
	    }

       /// <summary>
       /// Removes the item text from the object.
       /// </summary>
       /// <param name="options">Options flag.</param>
       /// <param name="index">Index of the text item in the text object(CPDEText).</param>
       /// <param name="count">The number of character to remove.</param>
       public void Remove( ImGearPDETextFlags options, int index, int count) 
       {
            try
            {
                CPDEText_Remove( this.Native, options, index, count);
            }
            catch (Exception exc)
            {
                ProcessException(exc);
            }
	    }

        /// <summary>
        /// Set the graphics state governing the appearance of glyph outlines text in the specified run.
        /// </summary>
        /// <param name="index">Index of the text item in the text object(CPDEText).</param>
        /// <param name="graphicsState">Graphics state governing the appearance of glyph outlines in the run.</param>
        public void RunSetGState( int index, ImGearPDEGraphicState graphicsState)
        {
            try
            {
                CPDEText_RunSetGState( this.Native, index, graphicsState.NativeObject);
            }
            catch (Exception exc)
            {
                ProcessException(exc);
            }
        }

        /// <summary>
        /// Set the text state governing the text in the specified run.
        /// </summary>
        /// <param name="index">Index of the text item in the text object(CPDEText).</param>
        /// <param name="textState">Text state governing the text in the run.</param>
        public void RunSetState( int index, ImGearPDETextState textState)
        {
            try
            {
                CPDEText_RunSetState( this.Native, index, textState);
            }
            catch (Exception exc)
            {
                 ProcessException(exc);
            }
        }

        /// <summary>
        /// Set the stroke matrix governing the appearance of the specified run.
        /// </summary>
        /// <param name="index">Index of the text item in the text object(CPDEText).</param>
        /// <param name="matrix">Stroke matrix.</param>
        public void RunSetStrokeMatrix( int index, ImGearPDFFixedMatrix matrix)
        {
            try
            {
                CPDEText_RunSetStrokeMatrix( this.Native, index, matrix);
            }
            catch (Exception exc)
            {
                 ProcessException(exc);
            }
        }

        /// <summary>
        /// Split the run at the specified character.
        /// </summary>
        /// <param name="splitLocation">The character index where to split the run.</param>
        public void SplitRunAt( int splitLocation)
        {
            try
            {
                CPDEText_SplitRunAt( this.Native, splitLocation);
            }
            catch (Exception exc)
            {
                 ProcessException(exc);
            }
        }

        /// <summary>
        /// Insert a text item into a text object.
        /// </summary>
        /// <param name="index">Index after which to insert the item.</param>
        /// <param name="textItem">Item to be inserted.</param>
        public void AddItem( int index, ImGearPDETextItem textItem)
        {
            try
            {
                // Only the item's handle is passed; the managed wrapper keeps its own reference to
                // the same native item after insertion.
                CPDEText_AddItem( this.Native, index, textItem.Native);
            }
            catch (Exception exc)
            {
                 ProcessException(exc);
            }
        }

        /// <summary>
        /// Get an item from the text object.
        /// </summary>
        /// <param name="index">Index of the text item in the text object(CPDEText).</param>
        /// <returns>The item at the specified index.</returns>
        public ImGearPDETextItem GetItem( int index)
        {
            ImGearPDETextItem item=null;
            try
            {
                // Like GetFont, this wraps whatever handle comes back, including zero.
                item = new ImGearPDETextItem (CPDEText_GetItem (this.Native, index));
            }
            catch (Exception exc)
            {
                 ProcessException(exc);
            }
            return item;
        }

        /// <summary>
        /// Remove items from a text object.
        /// </summary>
        /// <param name="index">Index of the text item in the text object(CPDEText).</param>
        /// <param name="count">Number of items to remove.</param>
        public void RemoveItems( int index, int count)
        {
            try
            {
                CPDEText_RemoveItems( this.Native, index, count);
            }
            catch (Exception exc)
            {
                 ProcessException(exc);
            }
        }
    }
#endregion
}
