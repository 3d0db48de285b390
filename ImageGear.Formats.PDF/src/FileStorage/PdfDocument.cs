/*
 * Wraps a native PDF document handle (m_hPDObject) and exposes page, layer, metadata, security,
 * save and PostScript export operations by forwarding each to a P/Invoke entry point, mostly
 * routing native exceptions to ProcessException. Documents come from Create, or from the static
 * open and PostScript conversion factories, which try to open by file path first and fall back to
 * passing the stream's bytes. Both opening constructors register AuthenticatorProc before the
 * native open, so the open can ask it for authorization and leave the outcome in
 * bWasAuthenticated. Dispose reads the native reference count to decide whether to give up the
 * handle. PrintToStream drives native printing through a delegate that feeds PdfWriteBuffer, which
 * batches output into the destination stream.
 */
using System;
using ImageGear.Core;
using ImageGear.Formats;
using System.IO;
using ImageGear.Formats.PDF;
using ImageGear.Formats.JPG;
using System.Runtime.InteropServices;
using System.Text;
using App.Metadata;
using Codecs;
using System.Collections;
namespace FileStorage
{
	/// <summary>
	/// Represents a PDF document, created by the PDFLib API.
	/// </summary>
	internal partial class PdfDocument : ImGearPDFObject
	{
		#region Fields
		/// <summary>
		/// Signature of the authentication callback handed to native code: it receives the native
		/// document pointer and a password marshalled as an ANSI string, and returns a ushort that
		/// AuthenticatorProc builds from a bool with ImGearPDF.BoolToUShort.
		/// </summary>
		public delegate ushort AuthProc(IntPtr pNativePDDoc, [MarshalAs(UnmanagedType.LPStr)] string Password);

		private const int AUTH_FAILED = 9;
		/// <summary>
		/// Holds the delegate registered by SetAuthenticator so it stays reachable as long as this
		/// object does; a delegate referenced only by a local could be collected while native code
		/// still holds its function pointer.
		/// </summary>
		private AuthProc Authenticator;
		/// <summary>
		/// Set by Dispose(bool) only when the handle was actually let go; it stays false while
		/// other native references remain, so a later Dispose runs the reference check again.
		/// </summary>
		private bool bDisposed;

		/// <summary>
		/// Whether or not the PDFLib authenticator has been needed and successful for the doc.
		/// </summary>
		private bool bWasAuthenticated = true;
		#endregion

		#region Native methods
		/// <summary>
		/// Each import below binds to the same native library with stdcall; where EntryPoint is
		/// given, the managed name differs from the exported one, e.g. CPDDoc_Create calls
		/// CPDFDocument_Create.
		/// </summary>
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
		private static extern int CPDDoc_GetOCGsCount(IntPtr pNativePDObject);

		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
		private static extern int CPDDoc_GetHostEncoding();
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
		private static extern int CPDDoc_GetRefCount(IntPtr pNativePDObject);
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
		private static extern int CPDDoc_GetPageCount(IntPtr pNativePDObject);
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true, EntryPoint = "CPDFDocument_GetFormat")]
		private static extern IGNativeFormats CPDDoc_GetFormat(IntPtr pNativePDObject);
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
		private static extern IntPtr CPDDoc_GetCosDoc(IntPtr pNativePDObject);
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true, EntryPoint = "CPDFDocument_Create")]
		private static extern IntPtr CPDDoc_Create();
		/// <summary>
		/// Two CPDDoc_Open overloads: this one passes a byte buffer and its length, the next a file
		/// name; both take the format and password and return zero when the document cannot be
		/// opened.
		/// </summary>
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true, EntryPoint = "CPDFDocument_OpenBuffer")]
		private static extern IntPtr CPDDoc_Open(IGNativeFormats FileFormat, [MarshalAs(UnmanagedType.LPArray)] byte[] Data, int length, [MarshalAs(UnmanagedType.LPStr)] string Password);
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true, EntryPoint = "CPDFDocument_OpenFileName")]
		private static extern IntPtr CPDDoc_Open(IGNativeFormats FileFormat, [MarshalAs(UnmanagedType.LPStr)] string Name, [MarshalAs(UnmanagedType.LPStr)] string Password);
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
		private static extern int CPDDoc_TranslateToHostEncoding([MarshalAs(UnmanagedType.LPStr)] StringBuilder text, int length);
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true, EntryPoint = "CPDFDocument_RegisterAuthProc")]
		private static extern void CPDDoc_RegisterAuthProc([MarshalAs(UnmanagedType.FunctionPtr)] AuthProc AuthProcName, IntPtr pAuthProcData);
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true, EntryPoint = "CPDFDocument_Delete")]
		private static extern void CPDDoc_Delete(IntPtr pNativePDDoc);
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
		private static extern IntPtr CPDDoc_GetBookmarkRoot(IntPtr pNativePDDoc);

		/// <summary>
		/// The security getters return pointers to native structures or atoms; the Set variants
		/// return flags that the wrappers below discard.
		/// </summary>
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
		private static extern IntPtr CPDDoc_GetSecurityData(IntPtr pNativePDDoc);
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
		private static extern IntPtr CPDDoc_GetNewCryptHandler(IntPtr pNativePDDoc);
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
		private static extern IntPtr CPDDoc_GetNewSecurityData(IntPtr pNativePDDoc);
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
		private static extern ImGearPDFSecurityInfoFlags CPDDoc_GetNewSecurityInfo(IntPtr pNativePDDoc);
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
		private static extern ImGearPDFSecurityInfoFlags CPDDoc_SetNewCryptHandler(IntPtr pNativePDDoc, IntPtr pNewCryptHandler, IntPtr pNewSecurityData);
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
		private static extern ImGearPDFSecurityInfoFlags CPDDoc_SetNewSecurityData(IntPtr pNativePDDoc, [MarshalAs(UnmanagedType.LPStruct)] ImGearPDFSecurityData pNewSecurityData);

		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
		private static extern IntPtr CPDDoc_GetOCG(IntPtr pNativePDDoc, int nLayerIndex);

		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true, EntryPoint = "CPDFDocument_SetInfoAuto")]
		private static extern void CPDFDocument_SetInfoAuto(IntPtr pNativePDDoc, [MarshalAs(UnmanagedType.LPStr)] string pszAttrName, [MarshalAs(UnmanagedType.LPStr)] string pszAttrValue, int val_len);
		/// <summary>
		/// Used for the second call in GetInfo, filling a caller-sized StringBuilder; the IntPtr
		/// overload below shares the entry point and, given a zero buffer and size 0, returns the
		/// size needed.
		/// </summary>
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true, EntryPoint = "CPDFDocument_GetInfoAuto")]
		private static extern int CPDFDocument_GetInfoAuto(IntPtr pNativePDDoc, [MarshalAs(UnmanagedType.LPStr)] string pszAttrName, [MarshalAs(UnmanagedType.LPStr)] StringBuilder pbyAttrValue, int size);
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true, EntryPoint = "CPDFDocument_GetInfoAuto")]
		private static extern int CPDFDocument_GetInfoAuto(IntPtr pNativePDDoc, [MarshalAs(UnmanagedType.LPStr)] string pszAttrName, IntPtr pbyAttrValue, int size);

		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true, EntryPoint = "CPDFDocument_IsSame")]
		private static extern bool CPDFDocument_IsSame(IntPtr pNativePDDoc, [MarshalAs(UnmanagedType.LPStr)] string Filename);

		/// <summary>
		/// The print options are marshalled as a pointer to the managed structure, including the
		/// PrintStream that PrintToStream stores in it.
		/// </summary>
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
		private static extern void CPDDoc_Print(IntPtr pNativePDDoc, [MarshalAs(UnmanagedType.LPStruct)] ImGearPDFPrintOptions PrintParams);
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true, EntryPoint = "CPDFDocument_SetDrariVanCreator")]
		private static extern void CPDFDocument_SetDrariVanCreator(IntPtr pNativePDDoc);

		/// <summary>
		/// The root dictionary pointer comes back through the ref parameter rather than the return
		/// value.
		/// </summary>
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
		private static extern void CPDDoc_GetRoot(IntPtr pNativePDDoc, ref IntPtr RootDict);
		/// <summary>
		/// InsertPages and ReplacePages take a target index in this document plus a start page and
		/// count from the source document's handle.
		/// </summary>
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
		private static extern void CPDDoc_InsertPages(IntPtr pNativePDDoc, int index, IntPtr pSourceNativePDDoc, int pagenum, int count, ushort FistPageInNewDoc);
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
		private static extern void CPDDoc_ReplacePages(IntPtr pNativePDDoc, int index, IntPtr pSourceNativePDDoc, int pagenum, int count, ushort FistPageInNewDoc);
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
		private static extern void CPDDoc_DeletePages(IntPtr pNativePDDoc, int pagenum, int count);
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
		private static extern void CPDDoc_Release(IntPtr pNativePDDoc);
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
		private static extern IntPtr CPDDoc_AcquirePDPage(IntPtr pNativePDDoc, int index);
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
		private static extern ImGearPDFPermsFlags CPDDoc_Authorize(IntPtr pNativePDDoc, ImGearPDFPermsFlags Perms, [MarshalAs(UnmanagedType.LPStr)] string password);
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
		private static extern ImGearPDFPermReqStatus CPDDoc_PermRequest(IntPtr pNativePDDoc, ImGearPDFPermReqObj ReqObj, ImGearPDFPermReqOpr Op, [MarshalAs(UnmanagedType.LPStr)] string data);
		
		/// <summary>
		/// Writes the document into a native file and returns, through the two ref parameters, a
		/// native file stream and a path handle that SaveDocument reads and then removes.
		/// </summary>
		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true, EntryPoint = "CPDFDocument_SaveDocumentToFile")]
		private static extern void CPDFDocument_SaveDocumentToFile(IntPtr pNativePDDoc, ImGearPDFSaveFlags SaveFlags, int first_page, int last_page, ref IntPtr ppNativeFileStream, ref IntPtr ppNativePDFileWindow);

		[DllImport("IGPDF17nu", CallingConvention = CallingConvention.StdCall, SetLastError = true, EntryPoint = "CPDFDocument_SaveToPDFFile")]
		private static extern void CPDFDocument_SaveToPDFFile(
			IntPtr pNativePDDoc,
			[MarshalAs(UnmanagedType.LPStr)]string szFileName,
			IGNativeSaveModes nSaveMode,
			ImGearPDFSaveFlags nSaveFlags,
			int nFirstPage,
			int nLastPage);
		#endregion

		#region Properties
		/// <summary>
		/// Gets the number of layers defined by the OCG (Optional Content Groups) Catalog Dictonary
		/// </summary>
		public int LayerCount
		{
			// If the native call throws, the exception goes to ProcessException and, if that
			// returns, the count reported is 0.
			get
			{
				int res = 0;
				try
				{
					res = CPDDoc_GetOCGsCount(m_hPDObject);
				}
				catch (System.Exception ex)
				{
					ProcessException(ex);
				}
				return (res);
			}
		}

		public static int HostEncoding
		{
			// Static and unwrapped: it needs no document handle, and a native exception reaches
			// the caller directly.
			get { return CPDDoc_GetHostEncoding(); }
		}

		public int RefCount
		{
			get
			{
				int res = 0;
				try
				{
					// Guarded so a handle already zeroed by Dispose reports 0 without a native
					// call; Dispose relies on this count to choose between deleting and only
					// releasing.
					if (m_hPDObject != IntPtr.Zero)
						res = CPDDoc_GetRefCount(m_hPDObject);
				}
				catch (System.Exception ex)
				{
					ProcessException(ex);
				}
				return (res);
			}
		}

		public int PageCount
		{
			get
			{
				int res = 0;
				try
				{
					res = CPDDoc_GetPageCount(m_hPDObject);
				}
				catch (System.Exception ex)
				{
					ProcessException(ex);
				}
				return (res);
			}
		}

		public ImGearFormats Format
		{
			get
			{
				ImGearFormats res = 0;
				try
				{
					IGNativeFormats Format = CPDDoc_GetFormat(m_hPDObject);

					// Only PDF and PS are mapped; any other native format leaves the result at 0.
					switch (Format)
					{
						case IGNativeFormats.PDF:
							res = ImGearFormats.PDF;
							break;
						case IGNativeFormats.PS:
							res = ImGearFormats.PS;
							break;
					}
				}
				catch (System.Exception ex)
				{
					ProcessException(ex);
				}
				return (res);
			}
		}

		/// <summary>
		/// For internal use in ImageGear.
		/// </summary>
		internal IntPtr CosDoc
		{
			// Returns the native object-level document pointer behind this handle, or zero if the
			// call threw and ProcessException returned.
			get
			{
				IntPtr result = IntPtr.Zero;
				try
				{
					result = CPDDoc_GetCosDoc(m_hPDObject);
				}
				catch (System.Exception ex)
				{
					ProcessException(ex);
				}
				return result;
			}
		}
		#endregion

		#region Private Constructors1
		// returns empty PDF document
		private PdfDocument()
		{
			// A zero handle raises FILE_OPEN_FAILED inside the try, so that error is itself caught
			// and passed to ProcessException, the same as any native exception.
			try
			{
				m_hPDObject = CPDDoc_Create();
				if (m_hPDObject == IntPtr.Zero)
				{
					ImGearException.ThrowError(ImGearErrorCodes.FILE_OPEN_FAILED, "Cannot create document.");
				}
			}
			catch (System.Exception ex)
			{
				ProcessException(ex);
			}

		}

		public static PdfDocument Create()
		{
			return (new PdfDocument());
		}

		// returns PDF document from file (PDF or PS)
		public static PdfDocument OpenFile(string fileName)
		{
			// The format is detected from a read-only stream that stays open, shared for reading,
			// while the native side opens the file by name. A PDF opens with the PDF filter's
			// Password parameter; a PostScript file is converted with the PS filter's Width,
			// Height, JobOptionsFile and AutoPosition parameters; any other format returns null.
			ImGearMetadataFormats format = 0;
			PdfDocument result;
			using (FileStream fs = new FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.Read))
			{
				format = ImGearPDF.GetFileFormat(EndianStream.WrapStream(fs));
				switch (format)
				{
					case ImGearMetadataFormats.ImGearPDF:
						string password = (string)ImGearFileFormats.Filters.Get(ImGearFormats.PDF).Parameters.GetByName("Password").Value;
						result = OpenFileWithPassword(fs, password);
						break;

					case ImGearMetadataFormats.ImGearPS:
						int width = (int)ImGearFileFormats.Filters.Get(ImGearFormats.PS).Parameters.GetByName("Width").Value;
						int height = (int)ImGearFileFormats.Filters.Get(ImGearFormats.PS).Parameters.GetByName("Height").Value;
						string jobOptionsFile = (string)ImGearFileFormats.Filters.Get(ImGearFormats.PS).Parameters.GetByName("JobOptionsFile").Value;
						bool autoPosition = (bool)ImGearFileFormats.Filters.Get(ImGearFormats.PS).Parameters.GetByName("AutoPosition").Value;
						result = ConvertPostScriptFile(fs, width, height, jobOptionsFile, autoPosition);
						break;

					default:
						result = null;
						break;
				}
			}
			return result;
		}

		/// <summary>
		/// Opens by the stream's file name, not its contents, so the file must still exist at that
		/// path; the stream's position plays no part.
		/// </summary>
		public static PdfDocument OpenFileWithPassword(FileStream stream, string Password)
		{
			return new PdfDocument(ImGearFormats.PDF, stream.Name, Password);
		}

		/// <summary>
		/// Reports whether the stream is a FileStream whose file can be reopened by name for
		/// reading while others may hold it open for writing; any exception while reopening yields
		/// false, and the probe handle is closed at once.
		/// </summary>
		private static bool IsFileAccessible(Stream stream)
		{
			if (!(stream is FileStream))
			{
				return false;
			}

			FileStream file = null;
			try
			{
				file = new FileStream(((FileStream)stream).Name, FileMode.Open, FileAccess.Read, FileShare.ReadWrite);
			}
			catch (System.Exception)
			{
				return false;
			}
			file.Close();
			return true;
		}

		/// <summary>
		/// Opening by path is tried first; if it throws, that exception is discarded and the bytes
		/// from the current position to the end are read instead.
		/// </summary>
		public static PdfDocument OpenStreamWithPassword(EndianStream stream, string Password)
		{
			PdfDocument result = null;
			if (stream.BaseIO is FileStream && IsFileAccessible(stream.BaseIO))
			{
				try
				{
					result = new PdfDocument(ImGearFormats.PDF, ((FileStream)stream.BaseIO).Name, Password);
					return result;
				}
				catch (System.Exception)
				{
					// fall back to reading the stream contents
				}
			}

			// Example: position 100 on a 1,100-byte stream gives length 1,000, so bytes 100 to
			// 1,099 are copied into the buffer. A length of 0 leaves result null, and the finally
			// block puts the stream back at its starting position in every case.
			long position = 0;
			try
			{
				position = stream.Position;
				stream.Seek(0, IGSeekOrigin.END);
				int length = (int)(stream.Position - position);
				if (length > 0)
				{
					stream.Seek(position, IGSeekOrigin.BEGIN);
					byte[] data = new byte[length];
					stream.Read(data, 0, length);
					result = new PdfDocument(ImGearFormats.PDF, data, Password);
				}
			}
			finally
			{
				stream.Seek(position, IGSeekOrigin.BEGIN);
			}
			return result;
		}

		/// <summary>
		/// The PostScript file is converted by name, and the resulting file is opened as PS format
		/// with an empty password.
		/// </summary>
		public static PdfDocument ConvertPostScriptFile(FileStream stream, int width, int height, string jobOptionsFile, bool autoPosition)
		{
			string convertedFile = ImGearPDF.ConvertPostScript(stream.Name, width, height, jobOptionsFile, autoPosition);
			return new PdfDocument(ImGearFormats.PS, convertedFile, "");
		}

		/// <summary>
		/// Follows the same path-first order as OpenStreamWithPassword; the fallback converts the
		/// stream in memory, reads the converted stream from its current position to its end, and
		/// restores that position afterwards.
		/// </summary>
		public static PdfDocument ConvertPostScriptStream(EndianStream stream, int width, int height, string jobOptionsFile, bool autoPosition)
		{
			PdfDocument result = null;
			if (stream.BaseIO is FileStream && IsFileAccessible(stream.BaseIO))
			{
				try
				{
					string convertedFile = ImGearPDF.ConvertPostScript(((FileStream)stream.BaseIO).Name, width, height, jobOptionsFile, autoPosition);
					result = new PdfDocument(ImGearFormats.PS, convertedFile, "");
					return result;
				}
				catch (System.Exception)
				{
					// fall back to converting the stream contents
				}
			}

			EndianStream converted = ImGearPDF.ConvertPostScript(stream, width, height, jobOptionsFile, autoPosition);
			long position = 0;
			try
			{
				position = converted.Position;
				converted.Seek(0, IGSeekOrigin.END);
				int length = (int)(converted.Position - position);
				if (length > 0)
				{
					converted.Seek(position, IGSeekOrigin.BEGIN);
					byte[] data = new byte[length];
					converted.Read(data, (int)position, length);
					result = new PdfDocument(ImGearFormats.PS, data, "");
				}
			}
			finally
			{
				converted.Seek(position, IGSeekOrigin.BEGIN);
			}
			return result;
		}

		private bool bArgumentsPassded_unused_placeholder_removed;

		/// <summary>
		/// Opens from an in-memory buffer. SetAuthenticator must run before CPDDoc_Open because the
		/// native open may call AuthenticatorProc, which sets bWasAuthenticated; formats other than
		/// PDF and PS are passed as UNKNOWN.
		/// </summary>
		private PdfDocument(ImGearFormats Format, byte[] source, string Password)
		{
			SetAuthenticator();

			IGNativeFormats FileFormat = IGNativeFormats.UNKNOWN;
			switch (Format)
			{
				case ImGearFormats.PDF:
					FileFormat = IGNativeFormats.PDF;
					break;

				case ImGearFormats.PS:
					FileFormat = IGNativeFormats.PS;
					break;
			}
			try
			{
				m_hPDObject = CPDDoc_Open(FileFormat, source, source.Length, Password);
				if (m_hPDObject == IntPtr.Zero)
				{
					ImGearException.ThrowError(ImGearErrorCodes.FILE_OPEN_FAILED, "Cannot open document.");
				}
			}
			catch (System.Exception exception)
			{
				// Order matters: failed authentication is checked before a zero handle, so a
				// password problem is reported as such even though the handle is also zero. The
				// FILE_OPEN_FAILED thrown in the try for a zero handle lands here and is raised
				// again with the same message.
				if (!bWasAuthenticated)
					ImGearException.ThrowError(
						ImGearErrorCodes.FILE_OPEN_FAILED,
						"This document requires authentication (e.g. a password)."
					);

				//Otherwise, it was authenticated if it was needed. Check what happened with
				//the object handle.
				if (m_hPDObject == IntPtr.Zero)
					ImGearException.ThrowError(ImGearErrorCodes.FILE_OPEN_FAILED, "Cannot open document.");

				//DON'T touch m_hPDObject, because doing so could corrupt an already valid reference.
				ProcessException(exception);
			}
		}

		/// <summary>
		/// Same open sequence as the buffer constructor, except that the native side reads the
		/// named file.
		/// </summary>
		private PdfDocument(ImGearFormats Format, string sourceFile, string Password)
		{
			SetAuthenticator();

			IGNativeFormats FileFormat = IGNativeFormats.UNKNOWN;
			switch (Format)
			{
				case ImGearFormats.PDF:
					FileFormat = IGNativeFormats.PDF;
					break;

				case ImGearFormats.PS:
					FileFormat = IGNativeFormats.PS;
					break;
			}
			try
			{
				m_hPDObject = CPDDoc_Open(FileFormat, sourceFile, Password);
				if (m_hPDObject == IntPtr.Zero)
				{
					ImGearException.ThrowError(ImGearErrorCodes.FILE_OPEN_FAILED, "Cannot open document.");
				}
			}
			catch (System.Exception exception)
			{
				if (!bWasAuthenticated)
					ImGearException.ThrowError(
						ImGearErrorCodes.FILE_OPEN_FAILED,
						"This document requires authentication (e.g. a password)."
					);

				//Otherwise, it was authenticated if it was needed. Check what happened with
				//the object handle.
				if (m_hPDObject == IntPtr.Zero)
					ImGearException.ThrowError(ImGearErrorCodes.FILE_OPEN_FAILED, "Cannot open document.");

				//DON'T touch m_hPDObject, because doing so could corrupt an already valid reference.
				ProcessException(exception);
			}
		}
		#endregion

		#region Private Constructors2
		void SetAuthenticator()
		{
			// The delegate is stored in the Authenticator field before registration so it remains
			// reachable after this call returns.
			Authenticator = new AuthProc(AuthenticatorProc);
			this.SetAuthCallback(Authenticator);
		}
		#endregion

		#region Methods

		/// <summary>
		/// Runs the native host-encoding translation over a StringBuilder copy of the text.
		/// </summary>
		public static void TranslateToHostEncoding(String text)
		{
			StringBuilder sb = new StringBuilder(text);
			CPDDoc_TranslateToHostEncoding(sb, sb.Length);
			text = sb.ToString();
		}


		/// <summary>
		/// Registration takes no document handle and passes zero as user data; AuthenticatorProc
		/// works from the native document pointer it is given.
		/// </summary>
		public void SetAuthCallback(AuthProc authenticator)
		{
			try
			{
				CPDDoc_RegisterAuthProc(authenticator, IntPtr.Zero);
			}
			catch (System.Exception ex)
			{
				ProcessException(ex);
			}
		}

		/// <summary>
		/// The finalizer path never calls the native delete; Dispose(false) only clears the handle
		/// when no other references remain.
		/// </summary>
		~PdfDocument()
		{
			Dispose(false);
		}

		/// <summary>
		/// Finalization is suppressed even when the handle was kept because other native references
		/// exist.
		/// </summary>
		public override void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize(this);
		}

		private void Dispose(bool disposing)
		{
			// Example: with RefCount 2, doDelete is false, so Dispose(true) calls ReleaseHandle
			// but keeps m_hPDObject and leaves bDisposed false; with RefCount 1 or 0, base.Dispose
			// runs and the handle is zeroed.
			bool doDelete = true;

			if (!bDisposed)
			{
				if (RefCount > 1)
				{
					doDelete = false;
				}

				if (disposing)
				{
					if (doDelete)
					{
						base.Dispose();
					}
					else
					{
						ReleaseHandle();
					}
				}

				if (doDelete)
				{
					m_hPDObject = IntPtr.Zero;
				}

			}

			// Assigned outside the if, yet once bDisposed is true it stays true, because doDelete
			// starts true and is only cleared inside the block.
			bDisposed = doDelete;
		}

		/// <summary>
		/// A native failure is passed to ProcessException rather than thrown directly.
		/// </summary>
		internal override void ReleaseHandle()
		{
			try
			{
				CPDDoc_Delete(m_hPDObject);
			}
			catch (System.Exception ex)
			{
				ProcessException(ex);
			}
		}

		/// <summary>
		/// Removes a nine-character marker from the user and owner passwords.
		/// </summary>
		/// <param name="sd"></param>
		private void RemoveNuAd(ref ImGearPDFSecurityData sd)
		{
			// A null structure is left as it is. Each password is scanned left to right for the
			// nine-character marker and only the first match is cut out, e.g. "abc" + marker +
			// "xyz" becomes "abcxyz"; passwords shorter than nine characters are not scanned.
			if (sd == null)
				return;

			const int MAX_SIZE = 9;
			if (sd.UserPW.Length >= MAX_SIZE)
			{
				// The upper bound Length - 9 keeps i + 8 inside the string.
				for (int i = 0; i <= sd.UserPW.Length - MAX_SIZE; i++)
				{
					if (sd.UserPW[i] == '(' &&
						sd.UserPW[i + 1] == (char)0x457 &&
						sd.UserPW[i + 2] == 'N' &&
						sd.UserPW[i + 3] == '^' &&
						sd.UserPW[i + 4] == 'N' &&
						sd.UserPW[i + 5] == 'u' &&
						sd.UserPW[i + 6] == (char)0x409 &&
						sd.UserPW[i + 7] == 'A' &&
						sd.UserPW[i + 8] == 'd')
					{
						sd.UserPW = sd.UserPW.Remove(i, MAX_SIZE);
						break; // only one occurrence
					}
				}
			}

			if (sd.OwnerPW.Length >= MAX_SIZE)
			{
				for (int i = 0; i <= sd.OwnerPW.Length - MAX_SIZE; i++)
				{
					if (sd.OwnerPW[i] == '(' &&
						sd.OwnerPW[i + 1] == (char)0x457 &&
						sd.OwnerPW[i + 2] == 'N' &&
						sd.OwnerPW[i + 3] == '^' &&
						sd.OwnerPW[i + 4] == 'N' &&
						sd.OwnerPW[i + 5] == 'u' &&
						sd.OwnerPW[i + 6] == (char)0x409 &&
						sd.OwnerPW[i + 7] == 'A' &&
						sd.OwnerPW[i + 8] == 'd')
					{
						sd.OwnerPW = sd.OwnerPW.Remove(i, MAX_SIZE);
						break; // only one occurrence
					}
				}
			}
		}

		/// <summary>
		/// Maps the JPEG filter's Quality parameter to a QFactor along two pieces that meet at 75:
		/// below 75 a logarithmic curve falling from 25 at quality 1 to 0.54234 at 75; from 75 a
		/// straight line down to about 0.00833 at 100. Example: quality 50 gives 25 - 5.6648 ×
		/// 3.9120 ≈ 2.84. Quality 0 gives positive infinity, since Math.Log(0) is negative
		/// infinity.
		/// </summary>
		private double Quality()
		{
			int quality = (int)ImGearFileFormats.Filters.Get(ImGearFormats.JPG).Parameters.GetByName("Quality").Value;
			double fQuality = 0.0;
			if (quality < 75)
				fQuality = -24.45766 / Math.Log(75) * Math.Log(quality) + 25;
			else
				fQuality = (quality - 75) * -0.5340066666666667 / 25 + 0.54234;
			return fQuality;
		}

		/// <summary>
		/// Called twice by GetDecodeParams: first with null arrays only to learn the sizes, always
		/// 3 and 3, then with arrays of that size to fill. Entry 0 gets the first component's
		/// sampling factor and entries 1 and 2 the other two; e.g. Decim_2x2_2x1_2x1 writes
		/// HSamples 2,2,2 and VSamples 2,1,1. A decimation type not listed leaves both arrays
		/// unfilled.
		/// </summary>
		private void GetDecimationParams(ImGearPDFBasArray HSamples, ref uint hsSize, ImGearPDFBasArray VSamples, ref uint vsSize)
		{
			ImGearDecimationTypes DecimationType = (ImGearDecimationTypes)ImGearFileFormats.Filters.Get(ImGearFormats.JPG).Parameters.GetByName("DecimationType").Value;

			if (HSamples != null && VSamples != null)
			{
				switch (DecimationType)
				{
					case ImGearDecimationTypes.Decim_1x1_1x1_1x1:
						HSamples.PutInt(0, false, 1);
						HSamples.PutInt(1, false, 1);
						HSamples.PutInt(2, false, 1);

						VSamples.PutInt(0, false, 1);
						VSamples.PutInt(1, false, 1);
						VSamples.PutInt(2, false, 1);
						break;

					case ImGearDecimationTypes.Decim_2x1_1x1_1x1:
						HSamples.PutInt(0, false, 2);
						HSamples.PutInt(1, false, 1);
						HSamples.PutInt(2, false, 1);

						VSamples.PutInt(0, false, 1);
						VSamples.PutInt(1, false, 1);
						VSamples.PutInt(2, false, 1);
						break;

					case ImGearDecimationTypes.Decim_1x2_1x1_1x1:
						HSamples.PutInt(0, false, 1);
						HSamples.PutInt(1, false, 1);
						HSamples.PutInt(2, false, 1);

						VSamples.PutInt(0, false, 2);
						VSamples.PutInt(1, false, 1);
						VSamples.PutInt(2, false, 1);
						break;

					case ImGearDecimationTypes.Decim_2x2_1x1_1x1:
						HSamples.PutInt(0, false, 2);
						HSamples.PutInt(1, false, 1);
						HSamples.PutInt(2, false, 1);

						VSamples.PutInt(0, false, 2);
						VSamples.PutInt(1, false, 1);
						VSamples.PutInt(2, false, 1);
						break;

					case ImGearDecimationTypes.Decim_4x1_1x1_1x1:
						HSamples.PutInt(0, false, 4);
						HSamples.PutInt(1, false, 1);
						HSamples.PutInt(2, false, 1);

						VSamples.PutInt(0, false, 1);
						VSamples.PutInt(1, false, 1);
						VSamples.PutInt(2, false, 1);
						break;

					case ImGearDecimationTypes.Decim_1x4_1x1_1x1:
						HSamples.PutInt(0, false, 1);
						HSamples.PutInt(1, false, 1);
						HSamples.PutInt(2, false, 1);

						VSamples.PutInt(0, false, 4);
						VSamples.PutInt(1, false, 1);
						VSamples.PutInt(2, false, 1);
						break;

					case ImGearDecimationTypes.Decim_4x2_1x1_1x1:
						HSamples.PutInt(0, false, 4);
						HSamples.PutInt(1, false, 1);
						HSamples.PutInt(2, false, 1);

						VSamples.PutInt(0, false, 2);
						VSamples.PutInt(1, false, 1);
						VSamples.PutInt(2, false, 1);
						break;

					case ImGearDecimationTypes.Decim_2x4_1x1_1x1:
						HSamples.PutInt(0, false, 2);
						HSamples.PutInt(1, false, 1);
						HSamples.PutInt(2, false, 1);

						VSamples.PutInt(0, false, 4);
						VSamples.PutInt(1, false, 1);
						VSamples.PutInt(2, false, 1);
						break;

					case ImGearDecimationTypes.Decim_2x2_2x1_2x1:
						HSamples.PutInt(0, false, 2);
						HSamples.PutInt(1, false, 2);
						HSamples.PutInt(2, false, 2);

						VSamples.PutInt(0, false, 2);
						VSamples.PutInt(1, false, 1);
						VSamples.PutInt(2, false, 1);
						break;

					case ImGearDecimationTypes.Decim_4x1_2x1_2x1:
						HSamples.PutInt(0, false, 4);
						HSamples.PutInt(1, false, 2);
						HSamples.PutInt(2, false, 2);

						VSamples.PutInt(0, false, 1);
						VSamples.PutInt(1, false, 1);
						VSamples.PutInt(2, false, 1);
						break;

					case ImGearDecimationTypes.Decim_1x4_1x2_1x2:
						HSamples.PutInt(0, false, 1);
						HSamples.PutInt(1, false, 1);
						HSamples.PutInt(2, false, 1);

						VSamples.PutInt(0, false, 4);
						VSamples.PutInt(1, false, 2);
						VSamples.PutInt(2, false, 2);
						break;

					case ImGearDecimationTypes.Decim_4x4_2x2_2x2:
						HSamples.PutInt(0, false, 4);
						HSamples.PutInt(1, false, 2);
						HSamples.PutInt(2, false, 2);

						VSamples.PutInt(0, false, 4);
						VSamples.PutInt(1, false, 2);
						VSamples.PutInt(2, false, 2);
						break;
				}
			}
			// The sizes are set after the switch, so they come back as 3 even when the arrays are
			// null.
			hsSize = 3;
			vsSize = 3;
		}

		/// <summary>
		/// Picks the filter name for the compression and builds its parameter dictionary; that one
		/// dictionary becomes both DecodeParams and EncodeParams. PACKED_BITS, LZW and RLE get a
		/// name but no dictionary, and a compression not listed keeps filter.Name unchanged with a
		/// null dictionary.
		/// </summary>
		ImGearPDFBasDict GetDecodeParams(ref ImGearPDEFilterSpec filter, ImGearCompressions codecPDF, ImGearDIB dib, int colors)
		{
			ImGearPDFBasDict dict = null;
			ImGearPDFBasArray HSamples = null;
			ImGearPDFBasArray VSamples = null;
			uint hsSize = 0;
			uint vsSize = 0;

			switch (codecPDF)
			{
				case ImGearCompressions.CCITT_G3:
					filter.Name = new ImGearPDFAtom("CCITTFaxDecode");
					dict = new ImGearPDFBasDict(this, false, 2);
					// K differs per case: 0 here, 4 for CCITT_G4 and -1 for CCITT_G32D; Columns is
					// always the DIB width.
					dict.PutInt(new ImGearPDFAtom("K"), false, 0); //(int)IGCCITT::CCITT_GROUP_31D
					dict.PutInt(new ImGearPDFAtom("Columns"), false, dib.Width);
					break;

				case ImGearCompressions.CCITT_G4:
					filter.Name = new ImGearPDFAtom("CCITTFaxDecode");
					dict = new ImGearPDFBasDict(this, false, 2);
					dict.PutInt(new ImGearPDFAtom("K"), false, 4); //(int)IGCCITT::CCITT_GROUP_4
					dict.PutInt(new ImGearPDFAtom("Columns"), false, dib.Width);
					break;

				case ImGearCompressions.CCITT_G32D:
					filter.Name = new ImGearPDFAtom("CCITTFaxDecode");
					dict = new ImGearPDFBasDict(this, false, 2);
					dict.PutInt(new ImGearPDFAtom("K"), false, -1); //(int)IGCCITT::CCITT_GROUP_32D
					dict.PutInt(new ImGearPDFAtom("Columns"), false, dib.Width);
					break;

				case ImGearCompressions.JPEG:
					filter.Name = new ImGearPDFAtom("DCTDecode");
					dict = new ImGearPDFBasDict(this, false, 6);
					dict.PutInt(new ImGearPDFAtom("Columns"), false, dib.Width);
					dict.PutInt(new ImGearPDFAtom("Rows"), false, dib.Height);
					dict.PutInt(new ImGearPDFAtom("Colors"), false, colors);
					// QFactor is stored as a fixed-point number converted from Quality().
					dict.PutFixed(new ImGearPDFAtom("QFactor"), false, ImGearPDF.DoubleToFixed(Quality()));

					// The first call only reports the array sizes, so the arrays can be allocated
					// before the second call fills them.
					GetDecimationParams(null, ref hsSize, null, ref vsSize);

					HSamples = new ImGearPDFBasArray(this, false, hsSize);
					VSamples = new ImGearPDFBasArray(this, false, vsSize);

					GetDecimationParams(HSamples, ref hsSize, VSamples, ref vsSize);

					dict.Put(new ImGearPDFAtom("HSamples"), HSamples);
					dict.Put(new ImGearPDFAtom("VSamples"), VSamples);
					break;

				case ImGearCompressions.PACKED_BITS:
					filter.Name = new ImGearPDFAtom("FlateDecode");
					break;

				case ImGearCompressions.JPEG2K:
					filter.Name = new ImGearPDFAtom("JPXDecode");
					dict = new ImGearPDFBasDict(this, false, 2);
					dict.PutInt(new ImGearPDFAtom("Width"), false, dib.Width);   //required
					dict.PutInt(new ImGearPDFAtom("Height"), false, dib.Height);  //required
					break;

				case ImGearCompressions.LZW:
					filter.Name = new ImGearPDFAtom("LZWDecode");
					break;

				case ImGearCompressions.RLE:
					filter.Name = new ImGearPDFAtom("RunLengthDecode");
					break;
			}

			filter.DecodeParams = dict;
			filter.EncodeParams = dict;
			return dict;
		}


		/// <summary>
		/// Sets ASCII85Decode or ASCIIHexDecode; any other encoding keeps the existing name. Both
		/// parameter fields are cleared whichever branch runs.
		/// </summary>
		void GetASCIIParams(ref ImGearPDEFilterSpec filter, ImGearPDFTextEncoding encoding)
		{
			switch (encoding)
			{
				case ImGearPDFTextEncoding.ASCII_85:
					filter.Name = new ImGearPDFAtom("ASCII85Decode");
					break;
				case ImGearPDFTextEncoding.ASCII_HEX:
					filter.Name = new ImGearPDFAtom("ASCIIHexDecode");
					break;
			}

			filter.DecodeParams = null;
			filter.EncodeParams = null;
		}

		private ConversionResult GetImageCodecsMapForConversion(ImGearPage image, bool bIsMask, ImGearColorSpaceIDs force_cs)
		{
			/* map color spaces to corresponding codecs, & bits/pixel */
			ArrayList Codecs = new ArrayList();

			for (int nBits = 1; nBits <= 8; ++nBits)
			{
				Codecs.Add(new PixelFormat(ImGearColorSpaceIDs.I, nBits, 0, null));
			}

			Codecs.Add(new PixelFormat(ImGearColorSpaceIDs.Grayscale, 8, 0, null));
			Codecs.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 8, 0, null));
			Codecs.Add(new PixelFormat(ImGearColorSpaceIDs.RGB, 8, 0, null));
			Codecs.Add(new PixelFormat(ImGearColorSpaceIDs.RGB, 16, 0, null));

			ImGearSaveOptions saveOptions = ImGearSaveOptions.Default;
			saveOptions.ForceColorspace = force_cs;

			ConversionResult dictImageCodecs = RasterConversion.PrepareForSaveWithBlending(image, Codecs, saveOptions, bIsMask, true);

			return dictImageCodecs;
		}


		/// <summary>
		/// Rendering offers a single target, 8-bit RGB, and uses PrepareForSave without blending.
		/// </summary>
		ConversionResult GetImageCodecsMapForRendering(ImGearPage image, bool bIsMask)
		{
			ArrayList Codecs = new ArrayList();
			Codecs.Add(new PixelFormat(ImGearColorSpaceIDs.RGB, 8, 0, null));
			return RasterConversion.PrepareForSave(image, Codecs, ImGearSaveOptions.Default, bIsMask);
		}

		/// <summary>
		/// Returns null when the native side gives no bookmark root or the call threw and
		/// ProcessException returned.
		/// </summary>
		public ImGearPDFBookmark GetBookmarkRoot()
		{
			ImGearPDFBookmark result = null;
			try
			{
				IntPtr hObj = CPDDoc_GetBookmarkRoot(m_hPDObject);
				if (hObj != IntPtr.Zero)
				{
					result = new ImGearPDFBookmark(hObj);
				}
			}
			catch (System.Exception ex)
			{
				ProcessException(ex);
			}
			return (result);
		}

		/// <summary>
		/// The native structure is copied into a managed ImGearPDFSecurityData by
		/// Marshal.PtrToStructure, and the marker is stripped from that copy's passwords before it
		/// is returned; null when there is no native data.
		/// </summary>
		public ImGearPDFSecurityData GetSecurityData()
		{
			ImGearPDFSecurityData result = null;
			try
			{
				IntPtr ppNativeSecurityData = CPDDoc_GetSecurityData(m_hPDObject);
				if (ppNativeSecurityData != IntPtr.Zero)
				{
					result = (ImGearPDFSecurityData)Marshal.PtrToStructure(ppNativeSecurityData, typeof(ImGearPDFSecurityData));

					RemoveNuAd(ref result);
				}
			}
			catch (System.Exception ex)
			{
				ProcessException(ex);
			}
			return (result);
		}

		/// <summary>
		/// Wraps the native atom pointer; null when the native side returns zero.
		/// </summary>
		public ImGearPDFAtom GetNewCryptHandler()
		{
			ImGearPDFAtom result = null;
			try
			{
				IntPtr ppNativeNewCryptAtom = CPDDoc_GetNewCryptHandler(m_hPDObject);
				if (ppNativeNewCryptAtom != IntPtr.Zero)
				{
					result = new ImGearPDFAtom(ppNativeNewCryptAtom);
				}
			}
			catch (System.Exception ex)
			{
				ProcessException(ex);
			}
			return (result);
		}

		/// <summary>
		/// Same copy-and-strip handling as GetSecurityData, applied to the pending security data.
		/// </summary>
		public ImGearPDFSecurityData GetNewSecurityData()
		{
			ImGearPDFSecurityData result = null;
			try
			{
				IntPtr ppNativeNewSecurityData = CPDDoc_GetNewSecurityData(m_hPDObject);
				if (ppNativeNewSecurityData != IntPtr.Zero)
				{
					result = (ImGearPDFSecurityData)Marshal.PtrToStructure(ppNativeNewSecurityData, typeof(ImGearPDFSecurityData));

					RemoveNuAd(ref result);
				}
			}
			catch (System.Exception ex)
			{
				ProcessException(ex);
			}
			return (result);
		}

		public ImGearPDFSecurityInfoFlags GetNewSecurityInfo()
		{
			ImGearPDFSecurityInfoFlags result = 0;
			try
			{
				result = CPDDoc_GetNewSecurityInfo(m_hPDObject);
			}
			catch (System.Exception ex)
			{
				ProcessException(ex);
			}
			return (result);
		}

		public void SetCryptHandler(ImGearPDFAtom pCryptHandler)
		{
			try
			{
				// Only the handler atom is passed; the security data argument is zero, and
				// SetSecurityData supplies data separately.
				CPDDoc_SetNewCryptHandler(m_hPDObject, pCryptHandler.m_hPDObject, IntPtr.Zero);
			}
			catch (System.Exception ex)
			{
				ProcessException(ex);
			}
		}

		/// <summary>
		/// Sets new security data to the PDFLib document.
		/// </summary>
		/// <param name="pInfo"></param>
		public void SetSecurityData(ImGearPDFSecurityData pInfo)
		{
			try
			{
				// The managed structure is marshalled as a pointer; the flags the native call
				// returns are discarded.
				CPDDoc_SetNewSecurityData(m_hPDObject, pInfo);
			}
			catch (System.Exception ex)
			{
				ProcessException(ex);
			}
		}

		/// <summary>
		/// Gets layer information for given Index.
		/// </summary>
		/// <param name="nLayerIndex"></param>
		/// <returns></returns>
		public ImGearPDFLayer GetLayer(int nLayerIndex)
		{
			ImGearPDFLayer result = null;
			try
			{
				// The index is passed unchecked; null comes back when no OCG dictionary exists at
				// it.
				IntPtr hOCGDictionary = CPDDoc_GetOCG(m_hPDObject, nLayerIndex);
				if (hOCGDictionary != IntPtr.Zero)
				{
					result = new ImGearPDFLayer(hOCGDictionary);
				}
			}
			catch (System.Exception ex)
			{
				ProcessException(ex);
			}
			return (result);
		}

		/// <summary>
		/// Gets layer information having the Name OCGName.
		/// </summary>
		/// <param name="OCGName"></param>
		/// <returns></returns>
		public ImGearPDFLayer FindLayer(string OCGName)
		{
			ImGearPDFLayer result = null;
			try
			{
				// The lookup by name is done by ImGearPDFLayer.Create with this document.
				result = ImGearPDFLayer.Create(this, OCGName);
			}
			catch (System.Exception ex)
			{
				ProcessException(ex);
			}
			return (result);
		}

		/// <summary>
		/// Removes the given OCG (Optional Content Groups) Layer.
		/// </summary>
		/// <param name="pLayer"></param>
		public void RemoveLayer(ImGearPDFLayer pLayer)
		{
			// Removal is handled by the layer itself; this document is not consulted.
			pLayer.Remove();
		}

		/// <summary>
		/// Creates a dictionary that combines the given optional content 
		/// groups under the given visibility policy.
		/// </summary>
		/// <param name="pLayersArray"></param>
		/// <param name="Policy"></param>
		/// <returns></returns>
		public ImGearPDFDictionary CreateVisibilityDictionary(ImGearPDFLayer[] pLayersArray, ImGearPDFOCMDVisPolicy Policy)
		{
			// Building the dictionary is delegated to ImGearPDFDictionary.Create with this
			// document, the layers and the policy.
			return ImGearPDFDictionary.Create(this, pLayersArray, Policy);
		}

		public void SetInfo(string pszAttrName, string pszAttrValue)
		{
			try
			{
				// The length passed is the value's byte count in Encoding.Default rather than its
				// character count.
				CPDFDocument_SetInfoAuto(m_hPDObject, pszAttrName, pszAttrValue, Encoding.Default.GetByteCount(pszAttrValue));
			}
			catch (System.Exception ex)
			{
				ProcessException(ex);
			}
		}

		public String GetInfo(string pszAttrName)
		{
			StringBuilder result = null;
			try
			{
				// Two-call pattern: the first call, with no buffer and size 0, returns the size
				// required; the second fills a StringBuilder whose capacity is that size.
				int size = CPDFDocument_GetInfoAuto(m_hPDObject, pszAttrName, IntPtr.Zero, 0);

				result = new StringBuilder(size);

				CPDFDocument_GetInfoAuto(m_hPDObject, pszAttrName, result, result.Capacity);
			}
			catch (System.Exception ex)
			{
				ProcessException(ex);
			}
			return (result.ToString());
		}

		/// <summary>
		/// Returns true if the passed filename is the same as the filename originally opened by this object.
		/// </summary>
		/// <param name="Filename"></param>
		/// <returns></returns>
		public bool IsSameDocument(string Filename)
		{
			bool result = false;
			try
			{
				result = CPDFDocument_IsSame(m_hPDObject, Filename);
			}
			catch (System.Exception ex)
			{
				ProcessException(ex);
			}
			return (result);
		}

		public PdfPage GetPage(int index)
		{
			// The index is zero-based; anything outside 0 to PageCount - 1 raises
			// PARAMETER_HAS_INVALID_VALUE before the page is opened.
			if (index < 0 || index >= this.PageCount)
			{
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
			}

			PdfPage result = PdfPage.Open(this, index);
			return (result);
		}

		public PdfPage CreatePage(int page, IImGearRectangle rect)
		{
			ImGearPDFFixedRect Rect32 = new ImGearPDFFixedRect();

			// Page is one-based here and becomes the index PdfPage.Create expects. Example with 5
			// pages: 0 becomes -1, 3 becomes 2, and 5 or more becomes -2; in an empty document any
			// value becomes -1.
			if (PageCount > 0)
			{
				if (page < 1)
				{
					page = -1; // last page
				}
				else if (page >= this.PageCount)
				{
					page = -2; // append page
				}
				else  // correct page number
				{
					page--;
				}
			}
			else
			{
				page = -1; // last page
			}

			// The integer rectangle is converted to fixed point edge by edge.
			Rect32.Top = ImGearPDF.IntToFixed(rect.Top);
			Rect32.Left = ImGearPDF.IntToFixed(rect.Left);
			Rect32.Right = ImGearPDF.IntToFixed(rect.Right);
			Rect32.Bottom = ImGearPDF.IntToFixed(rect.Bottom);

			PdfPage result = PdfPage.Create(this, page, Rect32);
			return (result);
		}

		public void InsertPage(int page, PdfPage pPageObj) // page here  is number (1..n), (0..n-1)
		{
			// This rectangle is used only for the placeholder page created when this document is
			// empty.
			ImGearPDFFixedRect rFixedRect = new ImGearPDFFixedRect();

			rFixedRect.Left = 0;
			rFixedRect.Top = 0;
			rFixedRect.Right = 1;
			rFixedRect.Bottom = 1;

			// With pages present, the same mapping as CreatePage applies and one page is copied
			// from the source page's document at its IndexInDoc, with flag 0. An empty document
			// first gets a placeholder page, whose wrapper is disposed at once, and page 0 is then
			// replaced by the source page with the flag set true.
			if (this.PageCount > 0)
			{
				if (page < 1)
				{
					page = -1; // last page
				}
				else if (page >= this.PageCount)
				{
					page = -2; // append page
				}
				else  // correct page number
				{
					page--;
				}
				InsertPages(page, pPageObj.PDFDoc, pPageObj.IndexInDoc, 1, 0);
			}
			else
			{
				PdfPage pDummyPage = PdfPage.Create(this, -1, rFixedRect);
				pDummyPage.Dispose();

				ReplacePages(0, pPageObj.PDFDoc, pPageObj.IndexInDoc, 1, true);
			}
		}

		/// <summary>
		/// RLE and PACKED_BITS pass through; every other compression, JPEG, JPEG2K and NONE
		/// included, maps to PACKED_BITS.
		/// </summary>
		ImGearCompressions SupportedCompression(ImGearCompressions codec)
		{
			switch (codec)
			{
				case ImGearCompressions.RLE:
				case ImGearCompressions.PACKED_BITS:
					return codec;
				case ImGearCompressions.JPEG:
				case ImGearCompressions.JPEG2K:
				case ImGearCompressions.NONE:
					return ImGearCompressions.PACKED_BITS;
				default:
					return ImGearCompressions.PACKED_BITS;
			}
		}

		/// <summary>
		/// PdfEngine.HandleCatch runs before the exception goes to ProcessException.
		/// </summary>
		public void PrintWithOptions(ImGearPDFPrintOptions PrintParams)
		{
			try
			{
				CPDDoc_Print(m_hPDObject, PrintParams);
			}
			catch (System.Exception ex)
			{
				PdfEngine.HandleCatch();
				ProcessException(ex);
			}
		}

		/// <summary>
		/// PrintToStream calls this before it sets up the print options.
		/// </summary>
		public void ApplyDrariVanCreator()
		{
			try
			{
				CPDFDocument_SetDrariVanCreator(m_hPDObject);
			}
			catch (System.Exception ex)
			{
				ProcessException(ex);
			}
		}

		public ImGearPDFBasDict GetRoot()
		{
			System.IntPtr NativeImGearPDFBasDict = System.IntPtr.Zero;
			ImGearPDFBasDict result = null;
			try
			{
				// The pointer arrives through the ref argument and is wrapped as returned.
				CPDDoc_GetRoot(m_hPDObject, ref NativeImGearPDFBasDict);
				result = new ImGearPDFBasDict(NativeImGearPDFBasDict);
			}
			catch (System.Exception ex)
			{
				ProcessException(ex);
			}
			return (result);
		}

		public void InsertPages(int index, PdfDocument doc, int pagenum, int count, ushort FirstPageInNewDoc)
		{
			try
			{
				// FirstPageInNewDoc is passed through unchanged as a ushort, while ReplacePages
				// converts its bool with BoolToUShort.
				CPDDoc_InsertPages(m_hPDObject, index, doc.m_hPDObject, pagenum, count, FirstPageInNewDoc);
			}
			catch (System.Exception ex)
			{
				ProcessException(ex);
			}
		}

		public void ReplacePages(int index, PdfDocument doc, int pagenum, int count, bool FirstPageInNewDoc)
		{
			try
			{
				CPDDoc_ReplacePages(m_hPDObject, index, doc.m_hPDObject, pagenum, count, ImGearPDF.BoolToUShort(FirstPageInNewDoc));
			}
			catch (System.Exception ex)
			{
				ProcessException(ex);
			}
		}

		public void DeletePages(int pagenum, int count)
		{
			try
			{
				// The page number and count go to the native side unchecked.
				CPDDoc_DeletePages(m_hPDObject, pagenum, count);
			}
			catch (System.Exception ex)
			{
				ProcessException(ex);
			}
		}

		public void ReleaseDocument()
		{
			try
			{
				// Forwards the handle to the native release call; m_hPDObject itself is not
				// cleared.
				CPDDoc_Release(m_hPDObject);
			}
			catch (System.Exception ex)
			{
				ProcessException(ex);
			}
		}

		/// <summary>
		/// Returns the raw pointer from the native acquire call; zero if the call threw and
		/// ProcessException returned.
		/// </summary>
		public IntPtr GetPdPage(int index)
		{
			IntPtr result = IntPtr.Zero;
			try
			{
				result = CPDDoc_AcquirePDPage(m_hPDObject, index);
			}
			catch (System.Exception ex)
			{
				ProcessException(ex);
			}
			return (result);
		}

		/// <summary>
		/// Authentication callback registered with PDFLib. Uses the document authorization
		/// callback when one is set, otherwise authorizes with the given password.
		/// </summary>
		/// <param name="pNativePDDoc">Native document handle</param>
		/// <param name="password">Password of the document</param>
		/// <returns></returns>
		private ushort AuthenticatorProc(IntPtr pNativePDDoc, string password)
		{
			// Every permission is requested; the password path counts as authenticated only if all
			// of them are granted.
			ImGearPDFPermsFlags requestedPerms = ImGearPDFPermsFlags.ALL;

			ImGearPDFPermsFlags currentPerms = ImGearPDFPermsFlags.NONE;

			// When ImGearPDFDocument.authProc is set, the native pointer is lent to this object
			// just long enough to wrap it in an ImGearPDFDocument for that callback, then reset to
			// zero, leaving m_hPDObject for the constructor to set from the open call; the
			// password argument is not used in this branch.
			if (ImGearPDFDocument.authProc != null)
			{
				m_hPDObject = pNativePDDoc;
				ImGearPDFDocument doc = new ImGearPDFDocument(this);
				bWasAuthenticated =
				ImGearPDFDocument.authProc(doc, ImGearPDFDocument.authUserData);
				m_hPDObject = IntPtr.Zero;
				doc.Dispose();

			}
			else
			{
				currentPerms = CPDDoc_Authorize(pNativePDDoc, requestedPerms, password);
				bWasAuthenticated = requestedPerms == currentPerms;
			}

			// The outcome also stays in bWasAuthenticated, which the opening constructors read if
			// the open fails.
			return ImGearPDF.BoolToUShort(bWasAuthenticated);
		}


		/// <summary>
		/// Authorizes on this document with the given password and the specified PDF permission.
		/// </summary>
		/// <param name="Perms"></param>
		/// <param name="password">Password of the document</param>
		/// <returns></returns>
		public ImGearPDFPermsFlags Authorize(ImGearPDFPermsFlags Perms, string password)
		{
			// Returns the permissions the native side grants, or NONE if the call threw and
			// ProcessException returned.
			ImGearPDFPermsFlags result = ImGearPDFPermsFlags.NONE;
			try
			{
				result = CPDDoc_Authorize(m_hPDObject, Perms, password);
			}
			catch (System.Exception ex)
			{
				ProcessException(ex);
			}
			return (result);
		}

		public ImGearPDFPermReqStatus RequestPermission(ImGearPDFPermReqObj ReqObj, ImGearPDFPermReqOpr Op, string data)
		{
			// Starts as DENIED, which is what comes back if the native call throws and
			// ProcessException returns.
			ImGearPDFPermReqStatus result = ImGearPDFPermReqStatus.DENIED;
			try
			{
				result = CPDDoc_PermRequest(m_hPDObject, ReqObj, Op, data);
			}
			catch (System.Exception ex)
			{
				ProcessException(ex);
			}
			return (result);
		}

		/// <summary>
		/// The native side saves the page range to a temporary native file; its whole length is
		/// copied into pStream from offset 0, after which the file is removed and its path
		/// released. Any exception along the way is replaced by a single FILE_OPEN_FAILED "Cannot
		/// save document." error.
		/// </summary>
		public void SaveDocument(ImGearPDFSaveFlags SaveFlags, int first_page, int last_page, EndianStream pStream)
		{
			CasFile casFile;
			CasPathName pathName;
			CasFileSystem fileSystem;
			int fileSize = 0;
			try
			{
				IntPtr pNativeFileStream = IntPtr.Zero;
				IntPtr pNativePathName = IntPtr.Zero;
				CPDFDocument_SaveDocumentToFile(m_hPDObject, SaveFlags, first_page, last_page, ref pNativeFileStream, ref pNativePathName);

				casFile = new CasFile(pNativeFileStream);
				// The position is set to 0 both before measuring the length and before copying, so
				// the copy starts at offset 0 whatever position GetLength leaves.
				casFile.SetPosition(0);
				fileSize = casFile.GetLength();
				casFile.SetPosition(0);
				casFile.ReadToStream(fileSize, pStream);
				casFile.Dispose();

				fileSystem = new CasFileSystem();
				pathName = new CasPathName(pNativePathName);
				fileSystem.RemoveFile(pathName);
				fileSystem.ReleasePath(pathName);
				pathName.Dispose();
				fileSystem.Dispose();
			}
			catch (System.Exception)
			{
				ImGearException.ThrowError(ImGearErrorCodes.FILE_OPEN_FAILED, "Cannot save document.");
			}
		}

		public void SaveToPdfFile(IGNativeSaveModes SaveMode, ImGearPDFSaveFlags SaveFlags, int first_page, int last_page, string sourceFileName)
		{
			try
			{
				// Unlike SaveDocument, native errors here go to ProcessException rather than a
				// fixed message.
				CPDFDocument_SaveToPDFFile(m_hPDObject, sourceFileName, SaveMode, SaveFlags, first_page, last_page);
			}
			catch (System.Exception ex)
			{
				ProcessException(ex);
			}
		}

		/// <summary>
		/// Stream-writer callback: appends each chunk to the PdfWriteBuffer passed as param and
		/// reports the chunk length as written; any other param writes nothing and returns 0.
		/// </summary>
		int PrintWriter(byte[] pData, object param)
		{
			int res = 0;

			if (param is PdfWriteBuffer)
			{
				PdfWriteBuffer buf = param as PdfWriteBuffer;
				buf.Append(pData);
				res = pData.Length;
			}
			return res;
		}

		/// <summary>
		/// This method is to export a pdf document to PostScript 
		/// with specified parameters:
		/// </summary>
		/// <param name="OutputType">one of the vector output types included in ImGear</param>
		/// <param name="PSLevel">one of the PostScript levels included in ImGear</param>
		/// <param name="Encoding">text encoding of the output</param>
		/// <param name="destination"></param>
		public void PrintToStream(ImGearPSType OutputType, ImGearPSLevel PSLevel, ImGearPDFTextEncoding Encoding, EndianStream destination)
		{
			// Fills the options for PostScript emitted to a stream and runs native printing, with
			// output reaching destination through PrintWriter and PdfWriteBuffer. Base fonts are
			// never included, Type 3 fonts go on every page, and the other font and resource kinds
			// once per document.
			ImGearPDFPrintOptions PrintParams = new ImGearPDFPrintOptions();
			ImGearPDFStream.ImGearPDFStreamWriter StreamWriter = new ImGearPDFStream.ImGearPDFStreamWriter(PrintWriter);
			ImGearPDFStream PrintStream = null;
			PdfWriteBuffer writer = new PdfWriteBuffer();

			ApplyDrariVanCreator();

			PrintParams.ShrinkToFit = true;

			PrintParams.PrintParams_PSLevel = PSLevel;
			PrintParams.PrintParams_OutputType = OutputType;
			PrintParams.PrintParams_IncBaseFonts = ImGearPDFInclusion.NEVER;
			PrintParams.PrintParams_IncEmbeddedFonts = ImGearPDFInclusion.ONCE_PER_DOC;
			PrintParams.PrintParams_IncType1Fonts = ImGearPDFInclusion.ONCE_PER_DOC;
			PrintParams.PrintParams_IncType3Fonts = ImGearPDFInclusion.ON_EVERY_PAGE;
			PrintParams.PrintParams_IncTrueTypeFonts = ImGearPDFInclusion.ONCE_PER_DOC;
			PrintParams.PrintParams_IncCIDFonts = ImGearPDFInclusion.ONCE_PER_DOC;
			PrintParams.PrintParams_IncProcsets = ImGearPDFInclusion.ONCE_PER_DOC;
			PrintParams.PrintParams_IncOtherResources = ImGearPDFInclusion.ONCE_PER_DOC;
			PrintParams.PrintParams_EmitShowPage = true;
			PrintParams.PrintParams_SetPageSize = true;

			PrintParams.PrintParams_EmitDSC = true;
			PrintParams.PrintParams_SetupProcsets = true;
			PrintParams.PrintParams_EmitColorSeps = false;
			PrintParams.PrintParams_EmitRawData = false;
			PrintParams.PrintParams_TTasT42 = true;

			PrintParams.PrintParams_Scale = 100.0f;
			PrintParams.PrintParams_EmitExternalStreamRef = true;
			PrintParams.PrintParams_EmitHalftones = false;
			PrintParams.PrintParams_CenterCropBox = true;
			PrintParams.PrintParams_EmitSeparableImagesOnly = false;
			PrintParams.PrintParams_EmitDeviceExtGState = true;
			PrintParams.PrintParams_UseFontAliasNames = false;
			PrintParams.PrintParams_EmitPageRotation = false;    /* ignore page rotation */
			PrintParams.PrintParams_Reverse = false;
			PrintParams.PrintParams_EmitPageClip = true;
			PrintParams.PrintParams_EmitTransfer = true;
			PrintParams.PrintParams_EmitBG = true;
			PrintParams.PrintParams_EmitUCR = true;

			// Encoding NONE allows binary output and both ASCII encodings forbid it; any other
			// value leaves both BinaryOK fields at the options' defaults. The two fields are
			// always set together.
			switch (Encoding)
			{
				case ImGearPDFTextEncoding.NONE:
					PrintParams.PrintParams_BinaryOK = true;
					PrintParams.BinaryOK = true;
					break;

				case ImGearPDFTextEncoding.ASCII_85:
				case ImGearPDFTextEncoding.ASCII_HEX:
					PrintParams.PrintParams_BinaryOK = false;
					PrintParams.BinaryOK = false;
					break;
			}

			// The target must be set before printing starts, because Append copies into
			// destinationStream as soon as its buffer fills.
			writer.SetTarget(destination);
			// The buffer object is given to the stream alongside PrintWriter; PrintWriter writes
			// only when it receives a PdfWriteBuffer as its param.
			PrintStream = new ImGearPDFStream(StreamWriter, null, writer);

			PrintParams.Method = ImGearPDFPrintMethod.EMIT_TO_FILE;
			PrintParams.PrintStream = PrintStream;

			try
			{
				try
				{
					PrintWithOptions(PrintParams);
				}
				catch (ImGearException exception)
				{
					// An ImGearException is raised again as a new error with the same code and
					// message; other exception types pass through unchanged.
					ImGearException.ThrowError(exception.ErrorCode, exception.Message);
				}
			}
			finally
			{
				// The finally block disposes the stream and then flushes whatever is still
				// buffered, so the tail of the output reaches destination even when printing
				// fails.
				PrintStream.Dispose();
				writer.FlushBuffer();
			}
		}

		/// <summary>
		/// This method is to export a pdf document to PostScript 
		/// with specified parameters:
		/// </summary>
		/// <param name="OutputType">one of the vector output types included in ImGear</param>
		/// <param name="PSLevel">one of the PostScript levels included in ImGear</param>
		/// <param name="Encoding">text encoding of the output</param>
		/// <param name="sourceFileName"></param>
		public void PrintToFile(ImGearPSType OutputType, ImGearPSLevel PSLevel, ImGearPDFTextEncoding Encoding, string sourceFileName)
		{
			// FileMode.Create truncates an existing file; the file is closed once PrintToStream
			// returns or throws.
			using (FileStream fs = new FileStream(sourceFileName, FileMode.Create, FileAccess.Write, FileShare.None))
			{
				PrintToStream(OutputType, PSLevel, Encoding, EndianStream.WrapStream(fs));
			}
		}

		/// <summary>
		/// Batches printed output in a temporary stream and copies it to the destination whenever
		/// it reaches memLen bytes, 32768 by default; FlushBuffer copies whatever remains.
		/// </summary>
		private class PdfWriteBuffer
		{
			EndianStream internalMemStream;
			EndianStream destinationStream;
			long memLen = 32768;

			public PdfWriteBuffer()
			{
				this.internalMemStream = EndianStream.CreateTempStream();
			}

			public PdfWriteBuffer(long memLen)
			{
				this.memLen = memLen;
				this.internalMemStream = EndianStream.CreateTempStream();
			}

			/// <summary>
			/// The destination is flushed at the moment it is set.
			/// </summary>
			public void SetTarget(EndianStream stream)
			{
				this.destinationStream = stream;
				this.destinationStream.Flush();
			}

			public void Append(byte[] buffer)
			{
				this.internalMemStream.WriteBytes(buffer);
				// Example: with 10,000-byte chunks the buffer holds 40,000 bytes after the fourth
				// Append, which passes 32,768, so all 40,000 are copied out and the buffer length
				// is reset to 0.
				if (internalMemStream.Length >= this.memLen)
				{
					this.internalMemStream.CopyTo(this.destinationStream);
					this.internalMemStream.Length = 0;
				}
			}

			/// <summary>
			/// Copies whatever is buffered, even nothing, and then empties the buffer.
			/// </summary>
			public void FlushBuffer()
			{
				this.internalMemStream.CopyTo(this.destinationStream);
				this.internalMemStream.Length = 0;
			}
		}
		#endregion
	}
}
