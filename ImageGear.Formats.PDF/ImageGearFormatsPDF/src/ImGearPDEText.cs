using System;
using System.Runtime.InteropServices;
using System.Text;

using ImageGear.Formats.Vector;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// ImGearPDEText specifies a PDF text object that was loaded from a resource such as a file, buffer, or user data by an <see cref="ImGearPDFPage.GetElement"/> method.
	/// </summary>
	/// <remarks>
	/// <para><b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
	/// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP.
	/// Please refer to Float.pdf guide for more details on ImageGear 2017<br />
	/// <br />
	/// This class only works if the PDF Extension is installed.</para></remarks>
	/// <seealso cref="ImGearPDEElement"/>
	/// <seealso cref="ImGearText" />
	public sealed class ImGearPDEText : ImGearPDEElement
	{
		/// <summary>
		/// Entry points for text elements. Most take ImGearPDETextFlags, which selects how the
		/// index argument is interpreted, plus an index called texti.
		/// </summary>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDEText_GetRunsCount")]	
		private static extern Int32 iPDEText_GetRunsCount(
			IntPtr	imPDFText);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEText_GetCharCount")]	
		private static extern Int32 iPDEText_GetCharCount(
			IntPtr	imPDFText);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEText_Create")]	
		private static extern IntPtr iPDEText_Create();

		/// <summary>
		/// Receives a zero-terminated single-byte buffer along with its length, which excludes the
		/// terminator.
		/// </summary>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDEText_ReplaceChars")]	
		private static extern void iPDEText_ReplaceChars(
			IntPtr			imPDEText,
			ImGearPDETextFlags	options,
			Int32			offset,
			[MarshalAs(UnmanagedType.LPArray)] byte[]	imString,
			Int32			stringlen);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEText_GetFont")]	
		private static extern IntPtr iPDEText_GetFont(
			IntPtr	imPDEText,
			ImGearPDETextFlags	options,
			Int32	texti);

		/// <summary>
		/// Two-phase: with a null buffer and len 0 it returns the byte count of the text at texti.
		/// With a buffer it fills up to len bytes.
		/// </summary>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDEText_GetText")]	
		private static extern Int32 iPDEText_GetText(
			IntPtr	imPDEText,
			ImGearPDETextFlags	options,
			Int32	texti,
			[Out] [MarshalAs(UnmanagedType.LPArray)] byte[]	text,
			Int32	len);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEText_GetTextMatrix")]	
		private static extern void iPDEText_GetTextMatrix(
			IntPtr	imPDEText,
			ImGearPDETextFlags	options,
			Int32	texti,
			[In, Out] ImGearPDFFixedMatrix matrix);

		/// <summary>
		/// The matrix is marshalled as a pointer to the struct rather than passed by value.
		/// </summary>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDEText_RunSetMatrix")]	
		private static extern void iPDEText_RunSetMatrix(
			IntPtr	imPDEText,
			Int32	texti,
			[MarshalAs(UnmanagedType.LPStruct)] ImGearPDFFixedMatrix matrix);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEText_RunSetFont")]	
		private static extern void iPDEText_RunSetFont(
			IntPtr	imPDEText,
			Int32	texti,
			IntPtr	font);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEText_RunGetCharOffset")]	
		private static extern Int32 iPDEText_RunGetCharOffset(
			IntPtr	imPDEText,			
			Int32	texti);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEText_RunGetCharCount")]	
		private static extern Int32 iPDEText_RunGetCharCount(
			IntPtr	imPDEText,
			Int32	texti);

		/// <summary>
		/// Receives an already-encoded, zero-terminated byte buffer. No separate length is passed,
		/// so the terminator marks the end.
		/// </summary>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDEText_AddEncoded")]	
		private static extern Int32 iPDEText_AddEncoded(
			IntPtr	imPDEText,
			ImGearPDETextFlags	options,
			Int32	texti,
			byte[]	bytes,
			IntPtr	font,
			[In] NativeData.GraphicState	gstate,
			[In] ImGearPDETextState	textstate,
			[In] ImGearPDFFixedMatrix matrix);

    	/// <summary>
    	/// The string is marshalled as an ANSI LPStr, so characters outside the ANSI code page
    	/// cannot pass through this path unchanged.
    	/// </summary>
    	[DllImport("igPDF20nu.dll", EntryPoint = "CPDEText_Add")]
		private static extern Int32 iPDEText_Add(
			IntPtr	imPDEText,
			ImGearPDETextFlags	options,
			Int32	texti,
			[MarshalAs(UnmanagedType.LPStr)] string	text,
			Int32	len,
			IntPtr	font,
			[In] NativeData.GraphicState gstate,
			[In] ImGearPDETextState	textstate,
			[In] ImGearPDFFixedMatrix textMatrix,
			[In] ImGearPDFFixedMatrix strokeMatrix);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEText_GetAdvance")]	
		private static extern void iPDEText_GetAdvance(
			IntPtr	imPDEText,
			ImGearPDETextFlags	options,
			Int32	texti,
			[In, Out] ImGearPDFFixedPoint advance);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEText_GetBBox")]	
		private static extern void iPDEText_GetBBox(
			IntPtr	imPDEText,
			ImGearPDETextFlags	options,
			Int32	texti,
			[In, Out] ImGearPDFFixedRect rect);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEText_GetGState")]	
		private static extern void iPDEText_GetGState(
			IntPtr	imPDEText,
			ImGearPDETextFlags	options,
			Int32	texti,
			[In, Out] NativeData.GraphicState gstate);

		/// <summary>
		/// Returns the byte count for the text selected by options and texti.
		/// </summary>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDEText_GetByteCount")]	
		private static extern Int32 iPDEText_GetByteCount(
			IntPtr	imPDEText,
			ImGearPDETextFlags	options,
			Int32	texti);
	

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEText_GetQuad")]	
		private static extern void iPDEText_GetQuad(
			IntPtr	imPDEText,
			ImGearPDETextFlags	options,
			Int32	texti,
			[In, Out] ImGearPDFFixedQuad quad);

		/// <summary>
		/// Maps a character index to the index of the run that contains it.
		/// </summary>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDEText_GetRunForChar")]	
		private static extern Int32 iPDEText_GetRunForChar(
			IntPtr	imPDEText,
			Int32	texti);
		[DllImport("igPDF20nu.dll", EntryPoint="CPDEText_GetTextState")]	
		private static extern void iPDEText_GetTextState(
			IntPtr	imPDEText,
			ImGearPDETextFlags	options,
			Int32	texti,
			[In, Out] ImGearPDETextState textState);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEText_GetStrokeMatrix")]	
		private static extern void iPDEText_GetStrokeMatrix(

			IntPtr	imPDEText,
			ImGearPDETextFlags	options,
			Int32	texti,
			[In, Out] ImGearPDFFixedMatrix matrix);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEText_IsAtPoint")]	
		private static extern bool iPDEText_IsAtPoint(
			IntPtr	imPDEText,
			ImGearPDETextFlags	options,
			Int32	texti,
			[In] ImGearPDFFixedPoint point);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEText_IsAtRect")]	
		private static extern bool iPDEText_IsAtRect(
			IntPtr	imPDEText,
			ImGearPDETextFlags	options,
			Int32	texti,
			[In] ImGearPDFFixedRect	rect);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEText_Remove")]	
		private static extern void iPDEText_Remove(
			IntPtr	imPDEText,
			ImGearPDETextFlags	options,
			Int32	texti,
			Int32	len);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEText_RunSetGState")]	
		private static extern void iPDEText_RunSetGState(
			IntPtr	imPDEText,
			Int32	texti,
			[In] NativeData.GraphicState gstate);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEText_RunSetState")]	
		private static extern void iPDEText_RunSetState(
			IntPtr	imPDEText,
			Int32	texti,
			[In] ImGearPDETextState	textState);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEText_RunSetStrokeMatrix")]	
		private static extern void iPDEText_RunSetStrokeMatrix(
			IntPtr	imPDEText,
			Int32	texti,
			[In] ImGearPDFFixedMatrix matrix);

		/// <summary>
		/// splitLocation is a character position. After a split the run indices that follow shift
		/// by one.
		/// </summary>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDEText_SplitRunAt")]	
		private static extern void iPDEText_SplitRunAt(
			IntPtr	imPDEText,
			Int32	splitLocation);

		/// <summary>
		/// Text items are addressed by character index, as the wrappers below document.
		/// </summary>
		[DllImport("igPDF20nu.dll", EntryPoint = "CPDEText_AddItem")]
		private static extern void iPDEText_AddItem(
			IntPtr imPDEText,
			Int32 index,
			IntPtr imPDETextItem);

		[DllImport("igPDF20nu.dll", EntryPoint = "CPDEText_GetItem")]
		private static extern IntPtr iPDEText_GetItem(
			IntPtr imPDEText,
			Int32 index);

		[DllImport("igPDF20nu.dll", EntryPoint = "CPDEText_RemoveItems")]
		private static extern void iPDEText_RemoveItems(
			IntPtr imPDEText,
			Int32 index,
			Int32 num);
		/// <summary>
		/// Wraps an existing native text handle, such as one handed back by a page element
		/// enumeration.
		/// </summary>
		internal ImGearPDEText(IntPtr imPDFText)
		{
			this.m_resource = imPDFText;
		}

		/// <summary>
		/// Constructs a text instance. <br />
		/// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
		/// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP
		/// </summary>
		public ImGearPDEText()
		{
			try
			{
				// If creation fails, the error is recorded and m_resource stays unset.
				this.m_resource = iPDEText_Create();
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
		}

        /// <summary>
        /// Gets the number of segments in this text instance. <br />
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP
        /// </summary>
		public Int32 RunsCount
		{
			get
			{
				// A failed query returns 0 runs, which looks the same as empty text.
				Int32 runsCount = 0;
				try
				{
					runsCount = iPDEText_GetRunsCount(this.m_resource);
				}
				catch(Exception ex)
				{
					SetLastError(ex);
				}
				return runsCount;
			}
		}

        /// <summary>
        /// Gets the number of characters in this text instance. <br />
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP
        /// </summary>
		public Int32 CharCount
		{
			get
			{
				// A failed query returns 0 characters.
				Int32 charCount = 0;
				try
				{
					charCount = iPDEText_GetCharCount(this.m_resource);
				}
				catch(Exception ex)
				{
					SetLastError(ex);
				}
				return charCount;
			}
		} 

        /// <summary>
        /// Replaces the characters located at the specified index. <br />
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP
        /// </summary>
        /// <param name="index">The index</param>
        /// <param name="text">The text to insert into the Text.</param>
        /// <seealso cref="GetText(ImGearPDETextFlags, Int32)" />
        public void ReplaceChars(ImGearPDETextFlags options, Int32 index, string text)
        {
            try
            {
                // One extra byte leaves room for the zero terminator that the engine expects after
                // the characters.
                byte[] bytes = new byte[text.Length + 1];
                // Each UTF-16 char keeps only its low byte, so only characters in the 0–255 range
                // come through unchanged. For example, 'A' (65) becomes byte 65.
                for (int i = 0; i < text.Length; i++)
                    bytes[i] = (byte)text[i];
                // Zero-terminates the buffer. The length passed to the engine excludes this byte,
                // so "abc" sends 4 bytes with length 3.
                bytes[text.Length] = 0;
                // text must not be null, because its Length is read before this call.
                iPDEText_ReplaceChars(this.m_resource, options, index, bytes, text.Length);
            }
            catch (Exception ex)
            {
                SetLastError(ex);
            }
        }

		/// <summary>
        /// <para>
        /// Gets the font of characters located at the specified index. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <remarks>
		/// Retrieves an <see cref="ImGearPDEFont"/> object that represents the font of characters.
		/// </remarks>
		/// <returns>
        /// <para>
		/// The font of characters located at the specified index. </para>
        /// <para>
        /// May raise <see cref="ImGearPDFException"/>.</para>
        /// </returns>
		/// <seealso cref="ImGearPDEFont" />
		/// <seealso cref="GetText(ImGearPDETextFlags, Int32)" />
		/// <seealso cref="RunSetFont"/>
		public ImGearPDEFont GetFont(ImGearPDETextFlags options, Int32 index)
		{
			ImGearPDEFont retVal = null;
			try
			{
				// The font handle is wrapped without a null check.
				retVal = new ImGearPDEFont(iPDEText_GetFont(this.m_resource, options, index));
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
			return retVal;
		}

		/// <summary>
        /// <para>
        /// Gets the string located at the specified index. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <remarks>
        /// <para>
		/// Gets a portion of the text located in the segments starting at index and continuing into the following runs. </para>
        /// <para>
        /// For a better performance on retrieving the string, the <see cref="CharCount"/> returns the number of characters in this text instance and <see cref="RunGetCharOffset(Int32)"/> returns the character offset in the text instance specified by index.</para>
		/// </remarks>
		/// <returns>
        /// <para>
		/// The string located at the specified index. </para>
        /// <para>
        /// May raise <see cref="ImGearPDFException"/>.</para>
        /// </returns>
		/// <seealso cref="CharCount"/>
		public string GetText(ImGearPDETextFlags options, Int32 index)
		{
			// Starts empty, so a failure returns an empty string rather than null.
			StringBuilder text = new StringBuilder();
			try
			{
				// First pass: a null buffer asks for the byte length of the text at index.
				Int32 len = iPDEText_GetText(this.m_resource, options, index, null, 0);
				byte[] buffer = new byte[len];
				// Second pass fills the buffer sized from the first pass.
				iPDEText_GetText(this.m_resource, options, index, buffer, len);
				// Each byte is widened to one char, the reverse of the narrowing in ReplaceChars.
				// For example, byte 65 becomes 'A'.
				for (Int32 i = 0; i < len; i++)
				{
					text.Append((char)buffer[i]);
				}
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
			return text.ToString();
		}

		/// <summary>
        /// <para>
        /// Gets a text matrix of the characters starting at the given index. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <returns>
        /// <para>
		/// An <see cref="ImGearPDFFixedMatrix"/> struct that represents the text matrix.</para>
        /// <para>
        /// May raise <see cref="ImGearPDFException"/>.</para>
        /// </returns>
		/// <seealso cref="RunSetMatrix"/>
		public ImGearPDFFixedMatrix GetMatrix(ImGearPDETextFlags options, Int32 index)
		{
			// Filled in place. On failure the default matrix is returned.
			ImGearPDFFixedMatrix retVal = new ImGearPDFFixedMatrix();
			try
			{
				iPDEText_GetTextMatrix(this.m_resource, options, index, retVal);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
			return retVal;
		}

		/// <summary>
        /// <para>
        /// Sets a text matrix for the characters starting at the given index. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <param name="matrix">A value that specifies the text matrix for the characters starting at index.</param>
		/// <seealso cref="GetMatrix"/>
		public void RunSetMatrix(Int32 index, ImGearPDFFixedMatrix matrix)
		{
			try
			{
				iPDEText_RunSetMatrix(this.m_resource, index, matrix);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
		}

		/// <summary>
        /// <para>
        /// Sets the argument as the <see cref="ImGearPDEFont">font</see> for all the characters in the text object <see cref="Run" /> identified by the given index.</para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <param name="font">An <see cref="ImGearPDEFont"/> object that represents the font to set to the characters located at the specified index.</param>
		/// <seealso cref="GetFont(ImGearPDETextFlags, Int32)"/>
		public void RunSetFont(Int32 index, ImGearPDEFont font)
		{
			try
			{
				// font must not be null.
				iPDEText_RunSetFont(this.m_resource, index, font.Resource);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
 		}

		/// <summary>
        /// <para>
        /// Gets the strings of the characters' start located at the specified index. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <returns>
        /// <para>
		/// The offset of a character in the text object specified.</para>
        /// <para>
        /// May raise <see cref="ImGearPDFException"/>.</para>
        /// </returns>
		public Int32 RunGetCharOffset(Int32 index)	
		{
			// A failed query returns offset 0, which looks the same as the first run's offset.
			Int32 charOffSet = 0;
			try
			{
				charOffSet = iPDEText_RunGetCharOffset(this.m_resource, index);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
			return charOffSet;
		}

		/// <summary>
        /// <para>
        /// Gets the number of characters of the portion of string starting at the given index. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <returns>
        /// <para>
		/// The number of characters in the given index. </para>
        /// <para>
        /// May raise <see cref="ImGearPDFException"/>.</para>
        /// </returns>
		/// <seealso cref="RunGetCharOffset(Int32)"/>
		public Int32 RunGetCharCount(Int32 index)
		{
			Int32 charCount = 0;
			try
			{
				charCount = iPDEText_RunGetCharCount(this.m_resource, index);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
			return charCount;
		}

		/// <summary>
		/// <para>
        /// Adds a string to this text instance, given the string text in a specific encoding. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <param name="options">Specifies a <see cref="ImGearPDETextFlags" />.</param>
		/// <param name="index">Specifies an index value.</param>
		/// <param name="text">The string to add.</param>
		/// <param name="font">An <see cref="ImGearPDEFont"/> object that represents the font to use in drawing the string.</param>
		/// <param name="graphicsState">An <see cref="ImGearPDEGraphicState"/> object that represents the graphics state.</param>
        /// <param name="textState">The text state.</param>
		/// <param name="textMatrix">The transformation matrix of the text.</param>
		public void Add(ImGearPDETextFlags options, Int32 index, string text,
					   ImGearPDEFont font,  ImGearPDEGraphicState graphicsState,
					   ImGearPDETextState textState, ImGearPDFFixedMatrix textMatrix)
		{
			try
			{
                // UTF-16 little-endian. The true flag concerns a byte-order mark, but GetBytes
                // never writes that preamble, so the buffer holds only the characters.
                var encoding = new System.Text.UnicodeEncoding(false, true);
                // Two bytes per UTF-16 code unit. For example, "Hi" counts as 4 bytes, and a
                // surrogate pair counts as 4.
                var len = encoding.GetByteCount(text);

				// Two extra bytes are reserved at the end for a zero UTF-16 terminator.
				byte[] txt = new byte[len + 2];
                encoding.GetBytes(text, 0, text.Length, txt, 0);
				// The last two bytes are zeroed. The native call receives no length and locates the end
				// from this terminator.
				txt[len] = 0;
				txt[len + 1] = 0;

				// The returned position is not used. font and graphicsState must not be null,
				// because their Resource is read.
				Int32 position = iPDEText_AddEncoded(this.m_resource, options, index, 
					txt, font.Resource, graphicsState.Resource, textState, textMatrix);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
		}

        /// <summary>
        /// Adds a string to this text instance. <br />
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP
        /// </summary>
        /// <overloads>
        /// Adds a string to this text instance.
        /// </overloads>
        /// <param name="options">Specifies a <see cref="ImGearPDETextFlags"/> value.</param>
		/// <param name="index">Specifies an index value.</param>
        /// <param name="text">The string to add.</param>
        /// <param name="textMatrix">The transformation matrix of the text.</param>
        /// <param name="strokeMatrix">The transformation matrix of the stroke.</param>
		public void Add(ImGearPDETextFlags options, Int32 index, string text,	
					   ImGearPDEFont font,  ImGearPDEGraphicState graphicsState, 
					   ImGearPDETextState textState, ImGearPDFFixedMatrix textMatrix,
					   ImGearPDFFixedMatrix strokeMatrix)
		{
			try
			{
				// Sends the managed string through the ANSI marshalling of iPDEText_Add, with its
				// char count as len. Unlike the other overload, this one takes a separate stroke
				// matrix.
				Int32 position = iPDEText_Add(this.m_resource, options, index,
					text, text.Length, font.Resource, graphicsState.Resource,
					textState, textMatrix, strokeMatrix);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
		}

		/// <summary>
        /// <para>
        /// Gets the distance that the text position is advanced by the character at char_index.</para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <returns>
		/// An <see cref="ImGearPDFFixedPoint" /> struct that represents the distance in the x and y directions.
        /// <para>
        /// May raise <see cref="ImGearPDFException"/>.</para>
		/// </returns>
		/// <seealso cref="GetText(ImGearPDETextFlags, Int32)" />
		public ImGearPDFFixedPoint GetAdvance(ImGearPDETextFlags options, Int32 index)
		{
			// Filled in place by the engine. The zero default is returned on failure.
			ImGearPDFFixedPoint retVal = new ImGearPDFFixedPoint();
			try
			{
				iPDEText_GetAdvance(this.m_resource, options, index, retVal);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
			return retVal;
		}

		/// <summary>
        /// <para>
        /// Gets the bounding box of the character, given the character index.</para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <returns>
		/// An <see cref="ImGearPDFFixedRect" /> struct that represents the bounding box of the character.
        /// <para>
        /// May raise <see cref="ImGearPDFException"/>.</para>
		/// </returns>
		/// <seealso cref="GetText(ImGearPDETextFlags, Int32)" />
		public ImGearPDFFixedRect GetBBox(ImGearPDETextFlags options, Int32 index)
		{
			// Filled in place. On failure an empty rectangle is returned.
			ImGearPDFFixedRect retVal = new ImGearPDFFixedRect();
			try
			{
				iPDEText_GetBBox(this.m_resource, options, index, retVal);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
			return retVal;
		}

		/// <summary>
        /// <para>
        /// Gets a graphics state of the character at the given index. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <returns>
		/// An <see cref="ImGearPDEGraphicState"/> object that represents the graphics state of the given character.
        /// <para>
        /// May raise <see cref="ImGearPDFException"/>.</para>
		/// </returns>
		/// <seealso cref="GetText(ImGearPDETextFlags, Int32)" />
		public ImGearPDEGraphicState GetGState(ImGearPDETextFlags options, Int32 index)
		{
			ImGearPDEGraphicState retVal = null;
			try
			{
				// The native state is read into a marshalled struct first and only then wrapped.
				// On failure the result is null, not a default state.
				NativeData.GraphicState gstate = new NativeData.GraphicState();
				iPDEText_GetGState(this.m_resource, options, index, gstate);
				retVal = new ImGearPDEGraphicState(gstate);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
			return retVal;
		}

		/// <summary>
        /// <para>
        /// Gets the number of bytes in this text instance. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <returns>
        /// <para>
		/// The number of bytes in this text instance.</para>
        /// <para>
        /// May raise <see cref="ImGearPDFException"/>.</para>
        /// </returns>
		public Int32 GetByteCount(ImGearPDETextFlags options, Int32 index)
		{
			Int32 byteCount = 0;
			try
			{
				// Returns 0 on failure.
				byteCount = iPDEText_GetByteCount(this.m_resource, options, index);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
			return byteCount;
		}


		/// <summary>
        /// <para>
        /// Gets the quad that comes from the character bounds, adjusted for text rise. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <returns>
        /// <para>
		/// An <see cref="ImGearPDFFixedQuad" /> struct that represents the quad of the character.</para>
        /// <para>
        /// May raise <see cref="ImGearPDFException"/>.</para>
        /// </returns>
		/// <seealso cref="GetText(ImGearPDETextFlags, Int32)" />
		public ImGearPDFFixedQuad GetQuad(ImGearPDETextFlags options, Int32 index)
		{
			// Filled in place. On failure a default quad is returned.
			ImGearPDFFixedQuad retVal = new ImGearPDFFixedQuad();
			try
			{
				iPDEText_GetQuad(this.m_resource, options, index, retVal);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
			return retVal;
		}

		/// <summary>
        /// <para>
        /// Gets the <see cref="Run" /> that contains the given character. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <param name="characterIndex">The index of the character.</param>
		/// <returns>
        /// <para>
		/// The index of the <see cref="Run_s Run" /> that contains the given character is returned with methods related to <see cref="Run_s Run" />.</para>
        /// <para>
        /// May raise <see cref="ImGearPDFException"/>.</para>
        /// </returns>
		/// <seealso cref="GetText(ImGearPDETextFlags, Int32)" />
		public Int32 GetRunForChar(Int32 characterIndex)
		{
			// A failed lookup returns 0, which is also the valid index of the first run.
			Int32 texti = 0;
			try
			{
				texti = iPDEText_GetRunForChar(this.m_resource, characterIndex);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
			return texti;
		}
		

		/// <summary>
        /// <para>
        /// Gets the text state of characters starting at the specified index. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
        /// </summary>
        /// <remarks>
        /// Retrieves an <see cref="ImGearPDETextState"/> struct that represents the text state of characters.
        /// </remarks>
		/// <param name="index">The index of the first character in the given string or a value to return the character at the index of the given string</param>
		/// <returns>
        /// <para>
		/// An <see cref="ImGearPDETextState"/> object that represents the text state of characters starting at the given index.</para>
        /// <para>
        /// May raise <see cref="ImGearPDFException"/>.</para>
        /// </returns>
		/// <seealso cref="GetText(ImGearPDETextFlags, Int32)" />
		public ImGearPDETextState GetState(ImGearPDETextFlags options, Int32 index)
		{
			// Filled in place. The default state is returned on failure.
			ImGearPDETextState retVal = new ImGearPDETextState();
			try
			{
				iPDEText_GetTextState(this.m_resource, options, index, retVal);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
			return retVal;
		}

        /// <summary>
        /// Gets the stroke matrix located at the specified index. <br />
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP
        /// </summary>
		/// <returns>
		/// An <see cref="ImGearPDFFixedMatrix" /> struct that represents the stroke matrix.
        /// <para>
        /// May raise <see cref="ImGearPDFException"/>.</para>
		/// </returns>
		public ImGearPDFFixedMatrix GetStrokeMatrix(ImGearPDETextFlags options, Int32 index)
		{
			// Filled in place. On failure the default matrix is returned.
			ImGearPDFFixedMatrix retVal = new ImGearPDFFixedMatrix();
			try
			{
				iPDEText_GetStrokeMatrix(this.m_resource, options, index, retVal);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
			return retVal;
		}

		/// <summary>
        /// <para>
        /// Gets whether or not this object is at the given point.</para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <param name="point">An <see cref="ImGearPDFFixedPoint" /> struct that represents the point to test.</param>
		/// <returns>
        /// <para>
		/// true if this text instance is at the given point; otherwise, false.</para>
        /// <para>
        /// May raise <see cref="ImGearPDFException"/>.</para>
        /// </returns>
		public bool IsAtPoint(ImGearPDETextFlags options, Int32 index, ImGearPDFFixedPoint point)
		{
			// Defaults to false when the native call throws.
			bool bAtPoint = false;
			try
			{
				bAtPoint = iPDEText_IsAtPoint(this.m_resource, options, index, point);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
			return bAtPoint;
		}

 		/// <summary>
        /// <para>
        /// Gets whether or not this object is in the given rectangle.</para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <param name="rect">An <see cref="ImGearPDFFixedRect" /> struct that represents the given rectangular region.</param>
		/// <returns>
        /// <para>
		/// true if this object is in the given rectangle; otherwise, false.</para>
        /// <para>
        /// May raise <see cref="ImGearPDFException"/>.</para>
        /// </returns>
		public bool IsAtRect(ImGearPDETextFlags options, Int32 index, ImGearPDFFixedRect rect)
		{
			// Defaults to false when the native call throws.
			bool bAtRect = false;
			try
			{
				bAtRect = iPDEText_IsAtRect(this.m_resource, options, index, rect);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
			return bAtRect;
		}

        /// <summary>
        /// Removes the characters located at the specified index. <br />
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP
        /// </summary>
		/// <param name="index">The index of the character to start removing from the Text object</param>
		/// <param name="count">The number of characters to remove.</param>
		public void Remove(ImGearPDETextFlags options, Int32 index, Int32 count)
		{
			try
			{
				// count is forwarded without range checks. The engine decides what happens when
				// index plus count goes past the end.
				iPDEText_Remove(this.m_resource, options, index, count);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
		}

		/// <summary>
        /// <para>
        /// Sets the graphics state for all characters in the text object <see cref="Run" /> identified by the given index. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <param name="graphicsState">An <see cref="ImGearPDEGraphicState"/> object that represents the graphics state to set to the characters located at the specified index.</param>
		public void RunSetGState(Int32 index, ImGearPDEGraphicState graphicsState)
		{
			try
			{
				// graphicsState must not be null.
				iPDEText_RunSetGState(this.m_resource, index, graphicsState.Resource);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
		}

		/// <summary>
        /// <para>
        /// Sets the text state for all the characters in the text object <see cref="Run" /> identified by the given index. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <param name="textState">An <see cref="ImGearPDETextState"/> struct that represents the text state to set to the characters located at the specified index.</param>
		public void RunSetState(Int32 index, ImGearPDETextState textState)
		{
			try
			{
				iPDEText_RunSetState(this.m_resource, index, textState);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
		}

		/// <summary>
        /// <para>
        /// Sets the stroke matrix for all the characters in the text object <see cref="Run" /> identified by the given index. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <param name="matrix">An <see cref="ImGearPDFFixedMatrix" /> struct that represents the stroke matrix to set.</param>
		public void RunSetStrokeMatrix(Int32 index, ImGearPDFFixedMatrix matrix)
		{
			try
			{
				// Applies the matrix to the whole run at index, not to a single character.
				iPDEText_RunSetStrokeMatrix(this.m_resource, index, matrix);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
		}

		/// <summary>
        /// <para>
        /// Splits a Run at the given splitLocation. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		///<remarks>Splitting a <see cref="Run">Run object</see> means, for example, taking two segments of character data that should appear adjacent in a PDF file and breaking them up into two separate Run objects. This can mean the creation of an additional <see cref="ImGearPDEFont"> ImGearPDEFont object</see>.
		///</remarks>
		/// <seealso cref="ImGearPDEText.Run" />
		public void SplitRunAt(Int32 splitLocation)
		{
			try
			{
				// Run indices after splitLocation change, so any run indices held across this call
				// need to be looked up again.
				iPDEText_SplitRunAt(this.m_resource, splitLocation);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
		}

		/// <summary>
		/// Adds a text item to this text instance on a specified index. <br />
		/// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
		/// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP
		/// </summary>
		/// <param name="index">The index to insert the text item at.</param>
		/// <param name="textItem">The text item.</param>
		/// <seealso cref="ImGearPDETextItem" />
		/// <seealso cref="GetItem(Int32)" />
		/// <seealso cref="RemoveItems(Int32, Int32)" />
		public void AddItem(Int32 index, ImGearPDETextItem textItem)
		{
			try
			{
				// textItem must not be null, because its Resource is read before the call.
				iPDEText_AddItem(this.m_resource, index, textItem.Resource);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}	
		}

		/// <summary>
        /// <para>
        /// Gets a text item, given the character index where the item starts. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <param name="index">The character index where the item begins.</param>
		/// <returns>
        /// <para>
		/// The text item.</para>
        /// <para>
        /// May raise <see cref="ImGearPDFException"/>.</para>
        /// </returns>
		/// <seealso cref="ImGearPDETextItem" />
		/// <seealso cref="AddItem(Int32, ImGearPDETextItem)" />
		/// <seealso cref="RemoveItems(Int32, Int32)" />
		public ImGearPDETextItem GetItem(Int32 index)
		{
			ImGearPDETextItem retVal = null;
			try
			{
				// The handle is wrapped without checking that an item starts at index.
				retVal = new ImGearPDETextItem(iPDEText_GetItem(this.m_resource, index));
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
			return retVal;
		}

		/// <summary>
		/// Removes multiple items starting from the given character index. <br />
		/// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
		/// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP
		/// </summary>
		/// <param name="index">The character index where the item begins.</param>
		/// <param name="count">The number of items to remove.</param>
		/// <seealso cref="ImGearPDETextItem" />
		/// <seealso cref="AddItem(Int32, ImGearPDETextItem)" />
		/// <seealso cref="GetItem(Int32)" />
		public void RemoveItems(Int32 index, Int32 count)
		{
			try
			{
				// count is the number of items, not characters. index is the character position
				// where the first item begins.
				iPDEText_RemoveItems(this.m_resource, index, count);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
		}
	}
}
