/*
 * Wraps a native PDF font object from igPDF20nu.dll in a managed class whose Instance field holds
 * the native handle. The public constructors build that handle from raw font data or from a system
 * font, and turn any failure into an ImGearException; the internal constructor adopts a handle
 * that already exists. Every other member passes Instance and converted arguments to one P/Invoke
 * call and sends failures to RaiseError, returning a default value if that returns. The methods
 * ending in Now act on a document through its Root handle, and FreeObject releases the native
 * font.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Runtime.InteropServices;
using System.Text;
using ImageGear.Core;
using ImageGear.Formats.PDF.Internal;





namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Sealed wrapper; the Instance set by a constructor is the handle that every native call below
	/// receives first.
	/// </summary>
	public sealed class ImGearPDEFont : ImGearPDEObject
	{
		/// <summary>
		/// Native entry points in igPDF20nu.dll; IntPtr parameters carry native handles taken from
		/// the Instance of other wrappers.
		/// </summary>
		[DllImport("igPDF20nu.dll")]
		private static extern ImGearPDEFontCreateNeedFlags CPDEFont_GetCreateNeedFlags(IntPtr /*void* */ font);
		[DllImport("igPDF20nu.dll")]
		private static extern bool CPDEFont_IsEmbedded(IntPtr /*void* */ font);
		[DllImport("igPDF20nu.dll")]
		private static extern bool CPDEFont_IsMultiByte(IntPtr /*void* */ font);
		
		/// <summary>
		/// Widths and glyphNames are marshalled as native arrays, while the atom and stream go as
		/// handles; fontStream may be IntPtr.Zero.
		/// </summary>
		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr /*void* */ CPDEFont_CreatePDEFont([In] ImGearPDEFontAttrs attributes, Int32 firstCharacterIndex, Int32 lastCharacterIndex, [MarshalAs(UnmanagedType.LPArray)] Int16[] widths, [MarshalAs(UnmanagedType.LPArray)] String[] glyphNames, IntPtr /*ImGearPDFAtom* */ encodingBaseName, IntPtr /*void* */ fontStream, Int32 length, Int32 encryptedPartLength, Int32 remainingPartLength);
		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr /*void* */ CPDEFont_CreatePDEFontFromSysFont(IntPtr /*void* */ systemFont, ImGearPDEFontCreateFlags options, IntPtr /*ImGearPDFAtom* */ snapshotName, [MarshalAs(UnmanagedType.LPArray)] Int32[] designVector);
		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr /*void* */ CPDEFont_CreatePDEFontFromSysFontAndEncoding(IntPtr /*void* */ systemFont, IntPtr /*void* */ systemEncoding, IntPtr /*ImGearPDFAtom* */ baseFontName, ImGearPDEFontCreateFlags options);
		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr /*void* */ CPDEFont_CreatePDEFontFromSysFontWithParams(IntPtr /*void* */ systemFont, [In] PDEFontSysFontParamsData parameters);
		
		[DllImport("igPDF20nu.dll")]
		private static extern void CPDEFont_Delete(IntPtr /*void* */ font);
		[DllImport("igPDF20nu.dll")]
		private static extern void CPDEFont_GetAttrs(IntPtr /*void* */ font, [In] [Out] ImGearPDEFontAttrs ans);
		
		/// <summary>
		/// Takes a zero-terminated UTF-16 byte buffer and a start offset; callers treat -1, or any
		/// negative result, as nothing unrepresentable found.
		/// </summary>
		[DllImport("igPDF20nu.dll")]
		private static extern Int32 CPDEFont_GetFirstUnrepresentableCharacterIndex(IntPtr /*void* */ font, byte[] textFixed, Int32 startOffset);

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr /*ImGearPDFSysEncoding* */ CPDEFont_GetSysEncoding(IntPtr /*void* */ font);
		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr /*ImGearPDFSysFont* */ CPDEFont_GetSysFont(IntPtr /*void* */ font);
		[DllImport("igPDF20nu.dll")]
		private static extern void CPDEFont_SetSysEncoding(IntPtr /*void* */ font, IntPtr /*void* */ systemEncoding);
		[DllImport("igPDF20nu.dll")]
		private static extern void CPDEFont_SetSysFont(IntPtr /*void* */ font, IntPtr /*void* */ systemFont);
		
		/// <summary>
		/// Fills a caller-supplied array of 256 ints; the boolean result decides whether
		/// GetOneByteEncoding builds atoms from it.
		/// </summary>
		[DllImport("igPDF20nu.dll")]
		private static extern bool CPDEFont_GetOneByteEncoding(IntPtr /*void* */ font, Int32[] encoding);
		[DllImport("igPDF20nu.dll")]
		private static extern void CPDEFont_GetWidths(IntPtr /*void* */ font, Int16[] width);
		
		[DllImport("igPDF20nu.dll")]
		private static extern void CPDEFont_CreateToUnicodeNow(IntPtr /*void* */ font, IntPtr /*void* */ doc);
		[DllImport("igPDF20nu.dll")]
		private static extern void CPDEFont_CreateWidthsNow(IntPtr /*void* */ font, IntPtr /*void* */ doc);
		[DllImport("igPDF20nu.dll")]
		private static extern void CPDEFont_EmbedNow(IntPtr /*void* */ font, IntPtr /*void* */ doc);
		[DllImport("igPDF20nu.dll")]
		private static extern void CPDEFont_EmbedNowDontSubset(IntPtr /*void* */ font, IntPtr /*void* */ doc);
		
		/// <summary>
		/// Text is marshalled as an ANSI string together with its byte count.
		/// </summary>
		[DllImport("igPDF20nu.dll")]
		private static extern Int32 CPDEFont_GetCodeByteCount(IntPtr /*void* */ font, [MarshalAs(UnmanagedType.LPStr)] String text, Int32 textLength);
		[DllImport("igPDF20nu.dll")]
		private static extern void CPDEFont_GetWidthsNow(IntPtr /*void* */ font, IntPtr /*void* */ doc);
		[DllImport("igPDF20nu.dll")]
		private static extern void CPDEFont_SubsetNow(IntPtr /*void* */ font, IntPtr /*void* */ doc);
		[DllImport("igPDF20nu.dll")]
		private static extern Int32 CPDEFont_SumWidths(IntPtr /*void* */ font, [MarshalAs(UnmanagedType.LPStr)] String text, Int32 textLength);
		
		
		/// <summary>
		/// Adopts an existing native handle without making any native call.
		/// </summary>
		internal ImGearPDEFont(IntPtr instance)
		{
			this.Instance = instance;
		}
		
		/// <summary>
		/// Creates a native font from raw font data. A null encodingBaseName is replaced by a new
		/// ImGearPDFAtom, and a null fontStream is sent as IntPtr.Zero. Any exception raised during
		/// the call is replaced by an ImGearException with ImGearErrorCodes.ImGearFormatsError and
		/// the message key PdfCreateFontError.
		/// </summary>
		public ImGearPDEFont(
			                ImGearPDEFontAttrs attributes,
			                int firstCharacterIndex,
			                int lastCharacterIndex,
			                short[] widths,
			                string[] glyphNames,
			                ImGearPDFAtom encodingBaseName,
			                ImGearPDFStream fontStream,
			                int length,
			                int encryptedPartLength,
			                int remainingPartLength
			                )
		{
			try
			{
				if (encodingBaseName==null)
				{
					encodingBaseName=new ImGearPDFAtom();
				}
				this.Instance=CPDEFont_CreatePDEFont(
					attributes, 
					firstCharacterIndex, 
					lastCharacterIndex, 
					widths, 
					glyphNames, 
					encodingBaseName.Instance, 
					fontStream!=null?fontStream.Instance:IntPtr.Zero, 
					length, 
					encryptedPartLength, 
					remainingPartLength);
			}
			catch (Exception)
			{
				ImGearException.ThrowError(ImGearErrorCodes.ImGearFormatsError, "PdfCreateFontError");
			}
		}
		/// <summary>
		/// Creates a font from a system font. A null snapshotName becomes a new atom, while a null
		/// systemFont throws inside the try and so also ends in PdfCreateFontError.
		/// </summary>
		public ImGearPDEFont(
			                ImGearPDFSysFont systemFont,
			                ImGearPDEFontCreateFlags options,
			                ImGearPDFAtom snapshotName,
			                int[] designVector)
		{
			try
			{
				if (snapshotName==null)
				{
					snapshotName=new ImGearPDFAtom();
				}
				this.Instance=CPDEFont_CreatePDEFontFromSysFont(
					systemFont.Instance, 
					options, 
					snapshotName.Instance, 
					designVector);
			}
			catch (Exception)
			{
				ImGearException.ThrowError(ImGearErrorCodes.ImGearFormatsError, "PdfCreateFontError");
			}
		}
		/// <summary>
		/// Creates a font from a system font and a system encoding. A null baseFontName becomes a
		/// new atom, and a null systemFont or systemEncoding ends in PdfCreateFontError.
		/// </summary>
		public ImGearPDEFont(
			                ImGearPDFSysFont systemFont,
			                ImGearPDFSysEncoding systemEncoding,
			                ImGearPDFAtom baseFontName,
			                ImGearPDEFontCreateFlags options)
		{
			try
			{
				if (baseFontName==null)
				{
					baseFontName=new ImGearPDFAtom();
				}
				this.Instance=CPDEFont_CreatePDEFontFromSysFontAndEncoding(
					systemFont.Instance,
					systemEncoding.Instance, 
					baseFontName.Instance, 
					options);
			}
			catch (Exception)
			{
				ImGearException.ThrowError(ImGearErrorCodes.ImGearFormatsError, "PdfCreateFontError");
			}
		}
		/// <summary>
		/// Creates a font from a system font and a parameter object, passing parameters.Data to the
		/// native call; a null argument ends in PdfCreateFontError.
		/// </summary>
		public ImGearPDEFont(
			                ImGearPDFSysFont systemFont,
			                ImGearPDEFontCreateFromSysFontParams parameters)
		{
			try
			{
				this.Instance=CPDEFont_CreatePDEFontFromSysFontWithParams(
					systemFont.Instance, 
					parameters.Data);
			}
			catch (Exception)
			{
				ImGearException.ThrowError(ImGearErrorCodes.ImGearFormatsError, "PdfCreateFontError");
			}
		}
		
		/// <summary>
		/// Queries the native font on every read; if the call throws and RaiseError returns, the
		/// result is 0, with no flags set.
		/// </summary>
		public ImGearPDEFontCreateNeedFlags CreateNeedFlags
		{
			get
			{
				ImGearPDEFontCreateNeedFlags retVal = 0;
				try
				{
					retVal=CPDEFont_GetCreateNeedFlags(this.Instance);
				}
				catch (Exception e)
				{
					RaiseError(e);
				}
				return retVal;
			}
		}
		/// <summary>
		/// Asks the native font on every read; the result is false if the call fails and RaiseError
		/// returns.
		/// </summary>
		public bool IsEmbedded
		{
			get
			{
				bool retVal=false;
				try
				{
					retVal=CPDEFont_IsEmbedded(this.Instance);
				}
				catch (Exception e)
				{
					RaiseError(e);
				}
				return retVal;
			}
		}
		/// <summary>
		/// Same pattern as IsEmbedded, calling CPDEFont_IsMultiByte.
		/// </summary>
		public bool IsMultibyte
		{
			get
			{
				bool retVal=false;
				try
				{
					retVal=CPDEFont_IsMultiByte(this.Instance);
				}
				catch (Exception e)
				{
					RaiseError(e);
				}
				return retVal;
			}
		}
		
		/// <summary>
		/// Releases the native font behind Instance through CPDEFont_Delete.
		/// </summary>
		internal override void FreeObject()
		{
			CPDEFont_Delete(this.Instance);
		}
		
		/// <summary>
		/// Passes a new attributes object for the native side to fill; if the call fails, the
		/// object is returned as it was constructed.
		/// </summary>
		public ImGearPDEFontAttrs GetAttributes()
		{
			ImGearPDEFontAttrs dreturn = new ImGearPDEFontAttrs();
			try
			{
				CPDEFont_GetAttrs(this.Instance, dreturn);
			}
			catch (Exception e)
			{
				RaiseError(e);
			}
			return dreturn;
		}
		/// <summary>
		/// Returns the characters of text that the font cannot represent, in order of position.
		/// Each native call starts one past the last hit, and the code treats its result as an
		/// index relative to that start, or -1 when nothing is found. Example for "aXbY" with X and
		/// Y unrepresentable: the call at start 0 returns 1, so startOffset becomes -1+1+1 = 1 and
		/// text[1] is added. The call at start 2 returns 1, so startOffset becomes 3 and text[3] is
		/// added. The call at start 4 returns -1 and the loop ends.
		/// </summary>
		public ReadOnlyCollection<char> FindUnrepresentableCharacters(string text)
		{
			List<char> characters = new List<char>();
			// Starting at -1 makes the first search begin at offset 0.
			int startOffset=-1;
			try
			{
				// Little-endian UTF-16; the second argument only affects GetPreamble, so GetBytes
				// writes no byte order mark.
				UnicodeEncoding encoding = new UnicodeEncoding(false, true);
				int byteCount = encoding.GetByteCount(text);
				// One extra byte holds a zero after the encoded text; empty text gives a one-byte
				// buffer holding only that zero.
				byte[] unfTextFixed = new byte[byteCount+1];
				encoding.GetBytes(text, 0, text.Length, unfTextFixed, 0);
				unfTextFixed[byteCount]=0;

				do
				{
					int retVal = CPDEFont_GetFirstUnrepresentableCharacterIndex(this.Instance, unfTextFixed, startOffset+1);
					if (retVal==-1)
					{
						break;
					}
					// Turns the relative result into an absolute index into text.
					startOffset+=retVal+1;
					characters.Add(text[startOffset]);
				}
				while (startOffset<text.Length);
			}
			catch (Exception e)
			{
				RaiseError(e);
			}
			// Characters found before a failure are still returned.
			return characters.AsReadOnly();
		}
		
		/// <summary>
		/// Returns true only when the native search from offset 0 gives a negative result; it
		/// returns false when the call fails and RaiseError returns.
		/// </summary>
		public bool IsTextRepresentable(string text)
		{
			try
			{
				UnicodeEncoding encoding = new UnicodeEncoding(false, true);
				int byteCount = encoding.GetByteCount(text);
				byte[] unfTextFixed = new byte[byteCount+1];
				encoding.GetBytes(text, 0, text.Length, unfTextFixed, 0);
				unfTextFixed[byteCount]=0;

				int retVal = CPDEFont_GetFirstUnrepresentableCharacterIndex(this.Instance, unfTextFixed, 0);
				return retVal<0;
			}
			catch (Exception e)
			{
				RaiseError(e);
			}
			return false;
		}
		
		/// <summary>
		/// Wraps the native encoding handle in a new ImGearPDFSysEncoding on each call; the result
		/// is null if the call fails and RaiseError returns.
		/// </summary>
		public ImGearPDFSysEncoding GetSysEncoding()
		{
			ImGearPDFSysEncoding systemEncoding = null;
			try
			{
				systemEncoding = new ImGearPDFSysEncoding(CPDEFont_GetSysEncoding(this.Instance));
			}
			catch (Exception e)
			{
				RaiseError(e);
			}
			return systemEncoding;
		}
		/// <summary>
		/// Same pattern as GetSysEncoding, returning a new ImGearPDFSysFont wrapper.
		/// </summary>
		public ImGearPDFSysFont GetSysFont()
		{
			ImGearPDFSysFont systemFont = null;
			try
			{
				systemFont = new ImGearPDFSysFont(CPDEFont_GetSysFont(this.Instance));
			}
			catch (Exception e)
			{
				RaiseError(e);
			}
			return systemFont;
		}
		/// <summary>
		/// Passes the encoding's handle to the native font; a null argument throws inside the try
		/// and goes to RaiseError.
		/// </summary>
		public void SetSysEncoding(ImGearPDFSysEncoding systemEncoding)
		{
			try
			{
				CPDEFont_SetSysEncoding(this.Instance, systemEncoding.Instance);
			}
			catch (Exception e)
			{
				RaiseError(e);
			}
		}
		/// <summary>
		/// Same pattern as SetSysEncoding, passing the system font's handle.
		/// </summary>
		public void SetSysFont(ImGearPDFSysFont systemFont)
		{
			try
			{
				CPDEFont_SetSysFont(this.Instance, systemFont.Instance);
			}
			catch (Exception e)
			{
				RaiseError(e);
			}
		}
		
		/// <summary>
		/// Returns 256 atoms, one for each byte value from 0 to 255, built from native int codes.
		/// The result is null when the native call returns false or fails, so callers must check
		/// for null.
		/// </summary>
		public ImGearPDFAtom[] GetOneByteEncoding()
		{
			ImGearPDFAtom[] encoding=null;
			try
			{
				int[] helpEncoding = new int[256];
				if(CPDEFont_GetOneByteEncoding(this.Instance, helpEncoding))
				{
					encoding = new ImGearPDFAtom[256];
					for(int i=0; i<256; i++)
					{
						// Each int code is widened to an IntPtr handle for its atom.
						encoding[i]=new ImGearPDFAtom((IntPtr)(helpEncoding[i]));
					}
				}
			}
			catch (Exception e)
			{
				RaiseError(e);
			}
			return encoding;
		}
		/// <summary>
		/// Returns a 256-entry array filled by native code; if the call fails, the array still
		/// returns, with zeros wherever nothing was written.
		/// </summary>
		public short[] GetWidths()
		{
			short[] width = new short[256];
			try
			{
				CPDEFont_GetWidths(this.Instance, width);
			}
			catch (Exception e)
			{
				RaiseError(e);
			}
			return width;
		}
		
		/// <summary>
		/// Calls the native routine with document.Root.Instance rather than a handle to the
		/// document itself; a null document throws inside the try and goes to RaiseError.
		/// </summary>
		public void CreateToUnicodeNow(ImGearPDFDocument document)
		{
			try
			{
				CPDEFont_CreateToUnicodeNow(this.Instance, document.Root.Instance);
			}
			catch (Exception e)
			{
				RaiseError(e);
			}
		}
		/// <summary>
		/// Same Root-handle pattern as CreateToUnicodeNow, calling CPDEFont_CreateWidthsNow.
		/// </summary>
		public void CreateWidthsNow(ImGearPDFDocument document)
		{
			try
			{
				CPDEFont_CreateWidthsNow(this.Instance, document.Root.Instance);
			}
			catch (Exception e)
			{
				RaiseError(e);
			}
		}
		/// <summary>
		/// Same Root-handle pattern, calling CPDEFont_EmbedNow.
		/// </summary>
		public void EmbedNow(ImGearPDFDocument document)
		{
			try
			{
				CPDEFont_EmbedNow(this.Instance, document.Root.Instance);
			}
			catch (Exception e)
			{
				RaiseError(e);
			}
		}
		/// <summary>
		/// Same Root-handle pattern, calling CPDEFont_EmbedNowDontSubset.
		/// </summary>
		public void EmbedNowDontSubset(ImGearPDFDocument document)
		{
			try
			{
				CPDEFont_EmbedNowDontSubset(this.Instance, document.Root.Instance);
			}
			catch (Exception e)
			{
				RaiseError(e);
			}
		}
		
		/// <summary>
		/// The string is marshalled as ANSI bytes, and the length passed is their count.
		/// </summary>
		public int GetCodeByteCount(string text)
		{
			// Stays 0 if the call fails and RaiseError returns.
			int size=0;
			try
			{
				size = CPDEFont_GetCodeByteCount(this.Instance, text, System.Text.Encoding.Default.GetByteCount(text));
			}
			catch (Exception e)
			{
				RaiseError(e);
			}
			return size;
		}
		/// <summary>
		/// Same Root-handle pattern, calling CPDEFont_GetWidthsNow.
		/// </summary>
		public void GetWidthsNow(ImGearPDFDocument document)
		{
			try
			{
				CPDEFont_GetWidthsNow(this.Instance, document.Root.Instance);
			}
			catch (Exception e)
			{
				RaiseError(e);
			}
		}
		/// <summary>
		/// Same Root-handle pattern, calling CPDEFont_SubsetNow.
		/// </summary>
		public void SubsetNow(ImGearPDFDocument document)
		{
			try
			{
				CPDEFont_SubsetNow(this.Instance, document.Root.Instance);
			}
			catch (Exception e)
			{
				RaiseError(e);
			}
		}
		/// <summary>
		/// Uses the same ANSI byte-count scheme as GetCodeByteCount; returns 0 if the call fails
		/// and RaiseError returns.
		/// </summary>
		public int SumWidths(string text)
		{
			int width=0;
			try
			{
				width = CPDEFont_SumWidths(this.Instance, text, System.Text.Encoding.Default.GetByteCount(text));
			}
			catch (Exception e)
			{
				RaiseError(e);
			}
			return width;
		}
	}
}
