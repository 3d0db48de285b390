/*
 * Drives a native PostScript-to-PDF converter. The constructor creates the engine, registers
 * resource and host font paths, points the engine at files and folders under the product path,
 * sets the system temp directory and initializes the interpreter, so the object is ready to
 * convert once it is built. Conversion runs either from file to file, returning the name the
 * native side writes into a buffer, or from buffer to buffer through ImGearPDFIO, which first asks
 * for the output size and then converts again into a buffer of that size. Initialize and Terminate
 * control the interpreter apart from engine creation and deletion. IsResourceExists checks three
 * of the needed files under a path.
 */
using System;
using System.IO;
using System.Text;
using System.Runtime.InteropServices;
using System.Security.Permissions;

namespace ImageGear.Formats.PDF.Internal
{
	internal class PSEngine : ImageGear.Formats.PDF.ImGearPDFObject
	{
		/// <summary>
		/// Names read from the string table once, each joined directly to the product path in the
		/// constructor and in IsResourceExists.
		/// </summary>
		static readonly string AtmFileName = StringTable.Get(17435);
		static readonly string StartupFileName = StringTable.Get(17458);
		static readonly string VMFileName = StringTable.Get(17487);
		static readonly string ResourceFolder = StringTable.Get(17498);
		static readonly string ICCProfileFolder = StringTable.Get(17511);

		[DllImport("igPDF20nu.dll")]
		private static extern Int32 CPSEngine_GetInitCount(IntPtr psEngine);
		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CPSEngine_Create(UInt32 options);
		[DllImport("igPDF20nu.dll")]
		private static extern void CPSEngine_AddResourcePath(IntPtr psEngine, Int32 resType, [MarshalAs(UnmanagedType.LPStr)] String path);
		[DllImport("igPDF20nu.dll")]
		private static extern void CPSEngine_AddHostFontPath(IntPtr psEngine, Int32 resType, [MarshalAs(UnmanagedType.LPStr)] String path);
		[DllImport("igPDF20nu.dll")]
		private static extern void CPSEngine_SetATMFile(IntPtr psEngine, [MarshalAs(UnmanagedType.LPStr)] String atmFile);
		[DllImport("igPDF20nu.dll")]
		private static extern void CPSEngine_SetICCProfilePath(IntPtr psEngine, [MarshalAs(UnmanagedType.LPStr)] String profilePath);
		[DllImport("igPDF20nu.dll")]
		private static extern void CPSEngine_SetStartupFile(IntPtr psEngine, [MarshalAs(UnmanagedType.LPStr)] String startupFile);
		[DllImport("igPDF20nu.dll")]
		private static extern void CPSEngine_SetVMFile(IntPtr psEngine, [MarshalAs(UnmanagedType.LPStr)] String vmFile);
		[DllImport("igPDF20nu.dll")]
		private static extern void CPSEngine_SetTempDir(IntPtr psEngine, [MarshalAs(UnmanagedType.LPStr)] String dir);
		[DllImport("igPDF20nu.dll")]
		private static extern void CPSEngine_Delete(IntPtr psEngine);
		[DllImport("igPDF20nu.dll")]
		private static extern void CPS_HandleCatch();

		[DllImport("igPDF20nu.dll")]
		private static extern Int32 CPSEngine_ConvertPStoPDF_file(IntPtr psEngine,
			[MarshalAs(UnmanagedType.LPStr)] String PSFile,
			Int32 currentPage,
			Int32 pageCount,
			[MarshalAs(UnmanagedType.LPStr)] String PDFLibVersion,
			Boolean isAcro5,
			[MarshalAs(UnmanagedType.LPStr)] StringBuilder tempPDFFile);

		[DllImport("igPDF20nu.dll")]
		private static extern Int32 CPSEngine_ConvertPStoPDF_buf(IntPtr psEngine,
			[MarshalAs(UnmanagedType.LPArray)] Byte[] PSBuffer,
			Int32 PSSize,
			Int32 currentPage,
			Int32 pageCount,
			[MarshalAs(UnmanagedType.LPStr)] String PDFLibVersion,
			Boolean isAcro5,
			[MarshalAs(UnmanagedType.LPArray)] Byte[] PDFBuffer,
			Int32 PDFSize);

		[DllImport("igPDF20nu.dll")]
		private static extern void CPSEngine_InitializePS(IntPtr psEngine);
		[DllImport("igPDF20nu.dll")]
		private static extern void CPSEngine_TerminatePS(IntPtr psEngine);

		/// <summary>
		/// Constructs the object.
		/// </summary>
		public PSEngine(String product)
		{
			// create the engine
			try
			{
				// Any failure from here on is passed to HandleException by the catch below.
				peer = CPSEngine_Create(0);

				// The string-table suffix is added only if the path does not already end with it,
				// so the names appended below join without repeating it.
				String igPath = product;
				if (!igPath.EndsWith(StringTable.Get(281))) igPath += StringTable.Get(281);
				// Resource type 0 gets the product path itself, and type 1 gets its resource
				// folder.
				CPSEngine_AddResourcePath(peer, 0, igPath);
				CPSEngine_AddResourcePath(peer, 1, igPath + ResourceFolder);

				// The host font root comes from a string-table entry with environment variables
				// expanded, and it then gets the same suffix.
				String hostFontPath = Environment.ExpandEnvironmentVariables(StringTable.Get(17418));
				if (!hostFontPath.EndsWith(StringTable.Get(281))) hostFontPath += StringTable.Get(281);
				// Host fonts are registered under two folders: the expanded root's resource folder
				// as type 0 and the product's resource folder as type 1.
				CPSEngine_AddHostFontPath(peer, 0, hostFontPath + ResourceFolder);
				CPSEngine_AddHostFontPath(peer, 1, igPath + ResourceFolder);

				CPSEngine_SetATMFile(peer, igPath + AtmFileName);
				CPSEngine_SetICCProfilePath(peer, igPath + ICCProfileFolder);
				CPSEngine_SetStartupFile(peer, igPath + StartupFileName);
				CPSEngine_SetVMFile(peer, igPath + VMFileName);

				// Path.GetTempPath becomes the engine's temp directory, with the suffix added if
				// it is missing.
				String tempDir = System.IO.Path.GetTempPath();
				if (!tempDir.EndsWith(StringTable.Get(281))) tempDir += StringTable.Get(281);
				CPSEngine_SetTempDir(peer, tempDir);
				
				//Call Initialize method to initialize PS interpreter right away.
				this.Initialize();
			}
			catch (Exception e)
			{
				HandleException(e);
			}
		}

		/// <summary>
		/// Reports the native initialization count, or 0 if the call throws and HandleException
		/// returns.
		/// </summary>
		public Int32 InitCount
		{
			get
			{
				Int32 result = 0;
				try
				{
					result = CPSEngine_GetInitCount(peer);
				}
				catch (Exception e)
				{
					HandleException(e);
				}
				return result;
			}
		}

		internal override void InternalDesoryImpl()
		{
			try
			{
				CPSEngine_Delete(peer);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
		}

		/// <summary>
		/// Static, so it needs no engine instance, and it passes straight to the native handler
		/// with no try/catch.
		/// </summary>
		internal static void HandleCatch()
		{
            CPS_HandleCatch();
		}

		public String ConvertPStoPDF(
			String PSFileName,
			int currentPage,
			int pageCount,
			String PDFVersion,
			Boolean isAcro5)
		{
			// The native side writes the output file name into this buffer of 256 characters.
			StringBuilder tempPDFFile = new StringBuilder(256);

			try
			{
				Int32 result = CPSEngine_ConvertPStoPDF_file(peer, PSFileName, currentPage, pageCount, PDFVersion, isAcro5, tempPDFFile);
			}
			catch (Exception e)
			{
				HandleException(e);
			}

			// The buffer's text is returned even if the conversion threw and HandleException
			// returned.
			return tempPDFFile.ToString();
		}

		public ImGearPDFIO ConvertPStoPDF(
			ImGearPDFIO PSIO,
			int currentPage,
			int pageCount,
			String PDFVersion,
			Boolean isAcro5)
		{
			long oldPosition = 0;
			ImGearPDFIO newIo = null;

			try
			{
				// The flags are cleared before seeking, and the finally block restores the old
				// position however the conversion ends.
				oldPosition = PSIO.Position;
				PSIO.Flags = IOFlags.None;
				PSIO.Seek(0, IOSeekOrigin.End);
				// The size is the length remaining after the old position, where reading starts.
				// With position 0 and length 1000, the buffer holds 1000 bytes.
				int PSSize = (int)(PSIO.Position - oldPosition);
				PSIO.Seek(oldPosition, IOSeekOrigin.Begin);
                Byte[] PSBuffer = PSIO.ReadAll(PSSize);
				// A null buffer of size 0 asks only for the PDF size, and the second call converts
				// again into a buffer of exactly that size.
				int newSize = CPSEngine_ConvertPStoPDF_buf(peer, PSBuffer, PSSize, currentPage, pageCount, PDFVersion, isAcro5, null, 0);
				Byte[] newBuffer = new Byte[newSize];
				CPSEngine_ConvertPStoPDF_buf(peer, PSBuffer, PSSize, currentPage, pageCount, PDFVersion, isAcro5, newBuffer, newBuffer.Length);
				// The result becomes a new IO of exactly newSize bytes, set to position 0. null is
				// returned if any step throws and HandleException returns.
				newIo = ImGearPDFIO.Create(newBuffer, 0, newSize, IOMode.BIG);
				newIo.Seek(0, IOSeekOrigin.Begin);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
			finally
			{
				PSIO.Seek(oldPosition, IOSeekOrigin.Begin);
			}

			return newIo;
		}

		/// <summary>
		/// The constructor already calls this once, and InitCount reports the native count.
		/// </summary>
		public void Initialize()
		{
			try
			{
				CPSEngine_InitializePS(peer);
			}
			catch (Exception e)
			{
				HandleException(e);
			}
		}

		/// <summary>
		/// Stops the interpreter without deleting the engine, which is left to InternalDesoryImpl.
		/// </summary>
		public void Terminate()
		{
			try
			{
				CPSEngine_TerminatePS(peer);
			}
			catch (Exception e)
			{
				HandleException(e);
			}
		}

		/// <summary>
		/// Checks the ATM, startup and VM files under igPath, which must already carry the suffix
		/// the constructor adds, because the names are appended directly. All three checks run even
		/// after one fails, so each missing file raises its own warning.
		/// </summary>
		static internal Boolean IsResourceExists(String igPath)
		{
			Boolean isResourcesExists = true;

			if (!File.Exists(igPath + AtmFileName))
			{
				// A warning is raised only when AddWarning is non-null.
				if (null != ImageGear.Core.ImGearWarning.AddWarning)
					ImageGear.Core.ImGearWarning.RaiseWarning(ImageGear.Core.ImGearErrorCodes.FILENOTEXIST, StringTable.Get(17313) + AtmFileName + StringTable.Get(3977));
				isResourcesExists = false;
			}
			if (!File.Exists(igPath + StartupFileName))
			{
				if (null != ImageGear.Core.ImGearWarning.AddWarning)
					ImageGear.Core.ImGearWarning.RaiseWarning(ImageGear.Core.ImGearErrorCodes.FILENOTEXIST, StringTable.Get(17313) + StartupFileName + StringTable.Get(3977));
				isResourcesExists = false;
			}
			if (!File.Exists(igPath + VMFileName))
			{
				if (null != ImageGear.Core.ImGearWarning.AddWarning)
					ImageGear.Core.ImGearWarning.RaiseWarning(ImageGear.Core.ImGearErrorCodes.FILENOTEXIST, StringTable.Get(17313) + VMFileName + StringTable.Get(3977));
				isResourcesExists = false;
			}
			// True only when all three files exist.
			return isResourcesExists;
		}
	}
}
