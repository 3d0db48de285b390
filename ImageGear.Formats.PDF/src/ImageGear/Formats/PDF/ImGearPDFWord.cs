using System;
using System.Text;
using System.Runtime.InteropServices;
namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Specifies a text run that completely lies on one text line.
	/// </summary>
	public sealed class  ImGearPDFWord: ImGearPDFObject
	{
        //Constructors////////////////////////////////////////////////////////
		internal ImGearPDFWord(IntPtr obj, bool isUTF16)
		{
			// save the object
			m_obj = obj;																	
			// save byte type
			m_isUTF16 = isUTF16;	
		}
		/// <summary>
		/// Frees the native word through the engine's own delete call, so this wrapper owns the
		/// handle it was given.
		/// </summary>
		internal override void ReleaseHandle()
		{
			// release internal object
			CPDWord_Delete(m_obj);														
		}

		//Public Members///////////////////////////////////////////////////////
		#region	Public Properties
		// returns number of chars in the object text
		public  int Length																
		{
			get 
			{
				// Stays 0 if the native call throws and OnGearException returns, so callers see an
				// empty word rather than a stale count.
				int r  = 0;
				try
				{
					r = CPDWord_GetLength(m_obj);
				}
				catch (Exception e)
				{
					// Throw the exception
					this.OnGearException(e);
				}
				return r;
			}
		}
		// returns text first char offset in the document
		public int CharOffset
		{
			get
			{
                int r = 0;
                try
                {
                    // The native offset is an unsigned 16-bit value, so the cast to int is always
                    // non-negative and at most 65535.
                    r = (int)CPDWord_GetCharOffset(m_obj);
                }
                catch (Exception e)
                {
                    // Throw the exception
                    this.OnGearException(e);
                }
				return r;
			}
		}
		// returns the text of the word as a string
		public  String String															
		{
			get 																		
			{
				// The UTF-16 flag chosen at construction decides the decoding; raw bytes are read
				// as big-endian UTF-16, two bytes per character.
				if(m_isUTF16)
				{
					Encoding ae = Encoding.BigEndianUnicode;
					return ae.GetString(Bytes);
				}
				else
				{
                    // Capacity is Length + 1 so the native call has room for the terminating null
                    // after Length ANSI characters.
                    StringBuilder sb = new StringBuilder("", Length + 1);
					try
					{
						// The size passed includes the terminator; passing only Length could cut
						// off the last character.
						CPDWord_GetString(m_obj, sb, Length + 1);
					}
					catch (Exception e)
					{
						// Throw the exception
						this.OnGearException(e);
					}
					// Returns whatever was copied before any failure, possibly an empty string.
					return sb.ToString();
				}
			}
		}
		// returns the text of the word as raw bytes
		public  Byte[] Bytes															
		{
			get 																		
			{
                Byte[] byteArr = null;
                try
                {
                    // The buffer is exactly Length bytes with no terminator slot, since raw bytes
                    // are returned as they are.
                    byteArr = new Byte[Length];
                    CPDWord_GetString(m_obj, byteArr, Length);
                }
                catch (Exception e)
                {
                    // Throw the exception
                    this.OnGearException(e);
                }
				// Stays null if allocation or the native call throws and the handler returns.
				return byteArr;
			}
		}
		// returns the number of fixed quads
		public int QuadCount															
		{
			get 
			{
				int r = 0;
				try
				{
					// The native count is an unsigned 16-bit value, so the result is always in
					// 0..65535.
					r = (int)CPDWord_GetQuadCount(m_obj);
				}
				catch (Exception e)
				{
					// Throw the exception
					this.OnGearException(e);
				}
				return r;
			}
		}
		#endregion
		#region	Public Methods
		// Retrieve a fixed quad and return the fixed quad
		public  ImGearPDFFixedQuad GetQuad(int index)									
		{
			// The quad is filled in place by the native call through [In, Out] marshalling; on
			// failure the caller gets the default quad.
			ImGearPDFFixedQuad quad = new ImGearPDFFixedQuad();
			try
			{
				// The index is narrowed to short, so values above 32767 wrap before they reach the
				// native side.
				CPDWord_GetQuad(m_obj, (short)index, quad);
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			}
			return quad;
		}
		// Gets the index of the transition from the current style
		// according to the given transition table.
		public short GetStyleTransition(short[] transitionTable, short size)
		{
            short r = 0;
            try
            {
                // The size argument is passed as given and is not checked against
                // transitionTable.Length here.
                r = CPDWord_GetStyleTransition(m_obj, transitionTable, size);
            }
            catch (Exception e)
            {
                // Throw the exception
                this.OnGearException(e);
            }
			return r;
		}
		// Gets the font and size of the style of a char in m_object.
		// Style of a char is an interval that contains the char.
		public  ImGearPDFStyle GetCharStyle(ImGearPDFWordFinder wordFinder, int index)		
		{
			// Stays null when the engine returns no style for the character.
			ImGearPDFStyle style = null;
			try
			{
				// Needs the word finder's native handle, so wordFinder must not be null.
				IntPtr styleObj = CPDWord_GetCharStyle(m_obj, wordFinder.m_obj, index);
				if(styleObj != IntPtr.Zero)
				{
					style = new ImGearPDFStyle(styleObj);
				}
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			}
			return style;
		}
		
		#endregion
		#region	Private Members
		/// <summary>
		/// Set only by the constructor; decides whether String decodes Bytes or asks the engine for
		/// ANSI text.
		/// </summary>
		private bool m_isUTF16 = false;
		//+-CPDWord_GetLength
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDWord_GetLength")]
		private static extern int CPDWord_GetLength(IntPtr word);
		//+-CPDWord_GetCharOffset
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDWord_GetCharOffset")]
		private static extern ushort CPDWord_GetCharOffset(IntPtr word);
		//+-CPDWord_GetString
        [DllImport("IGPDF17nu.dll", CharSet = CharSet.Ansi, EntryPoint = "CPDWord_GetString")]
		private static extern void CPDWord_GetString(IntPtr word, [MarshalAs(UnmanagedType.LPStr)]StringBuilder buffer, int size);
		//+-CPDWord_GetString
        [DllImport("IGPDF17nu.dll", CharSet = CharSet.Ansi, EntryPoint = "CPDWord_GetString")]
        private static extern void CPDWord_GetString(IntPtr word, [MarshalAs(UnmanagedType.LPArray)] byte[] buffer, int size);
		//+-CPDWord_GetQuadCount
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDWord_GetQuadCount")]
		private static extern ushort CPDWord_GetQuadCount(IntPtr word);
		//+-CPDWord_Delete
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDWord_Delete")]
        private static extern void CPDWord_Delete(IntPtr word);
		//+-CPDWord_GetQuad
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDWord_GetQuad")]
		private static extern ushort CPDWord_GetQuad(IntPtr word, short index, 
            [In, Out] ImGearPDFFixedQuad fxQ);
		//+-CPDWord_GetStyleTransition
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDWord_GetStyleTransition")]
        private static extern short CPDWord_GetStyleTransition(IntPtr word, [MarshalAs(UnmanagedType.LPArray)]short[] transitionTable, short size);
		//+-CPDWord_GetCharStyle
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDWord_GetCharStyle")]
        private static extern IntPtr CPDWord_GetCharStyle(IntPtr word, IntPtr wordFinder, int index);
		#endregion
	}
}
