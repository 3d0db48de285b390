/*
 * Drives a native PostScript-to-PDF converter. The constructor creates the native engine,
 * registers resource, font, profile, startup, virtual memory and temporary paths, and only then
 * initializes it. Conversion runs either from a file path, returning the output path the native
 * side writes into a string buffer, or from an in-memory stream, using one call to size the result
 * and a second to fill it. Initialize and Terminate start and stop the engine separately from
 * ReleaseNative, which deletes the native handle, and each public member passes exceptions to
 * HandleException.
 */
using System;
using App.Metadata;
using System.Text;
using System.Runtime.InteropServices;

namespace FileStorage
{
    internal partial class PostScriptEngine : ImageGear.Formats.PDF.ImGearPDFObject
    {
        #region Private Constants
        /// <summary>
        /// These file and folder names are joined to the normalized resource folder in the
        /// constructor; the folder names end in a backslash so further names can be appended
        /// directly.
        /// </summary>
        private static readonly string ATMFile = @"superatm.db";
        private static readonly string startupNORMAL_File = @"startupNORM.ps";
        private static readonly string VirtualMemory_File = @"PS.VM";
        private static readonly string FontsDirectory     = @"Fonts\";
        private static readonly string ICCProfilesDirectory   = @"ICCProfiles\";
        #endregion

        #region Imported functions

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPSEngine_GetInitCount", CharSet = CharSet.Ansi)]
        private static extern int CPSEngine_GetInitCount(IntPtr handle);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPSEngine_Create", CharSet = CharSet.Ansi)]
        private static extern IntPtr CPSEngine_Create(uint flags);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPSEngine_AddResourcePath", CharSet = CharSet.Ansi)]
        private static extern void CPSEngine_AddResourcePath(IntPtr handle, int where, [MarshalAs(UnmanagedType.LPStr)] string path);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPSEngine_AddHostFontPath", CharSet = CharSet.Ansi)]
        private static extern void CPSEngine_AddHostFontPath(IntPtr handle, int where, [MarshalAs(UnmanagedType.LPStr)] string path);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPSEngine_SetATMFile", CharSet = CharSet.Ansi)]
        private static extern void CPSEngine_SetATMFile(IntPtr handle, [MarshalAs(UnmanagedType.LPStr)] string file);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPSEngine_SetICCProfilePath", CharSet = CharSet.Ansi)]
        private static extern void CPSEngine_SetICCProfilePath(IntPtr handle, [MarshalAs(UnmanagedType.LPStr)] string file);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPSEngine_SetStartupFile", CharSet = CharSet.Ansi)]
        private static extern void CPSEngine_SetStartupFile(IntPtr handle, [MarshalAs(UnmanagedType.LPStr)] string file);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPSEngine_SetVMFile", CharSet = CharSet.Ansi)]
        private static extern void CPSEngine_SetVMFile(IntPtr handle, [MarshalAs(UnmanagedType.LPStr)] string file);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPSEngine_SetTempDir", CharSet = CharSet.Ansi)]
        private static extern void CPSEngine_SetTempDir(IntPtr handle, [MarshalAs(UnmanagedType.LPStr)] string path);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPSEngine_Delete", CharSet = CharSet.Ansi)]
        private static extern void CPSEngine_Delete(IntPtr handle);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPS_HandleCatch", CharSet = CharSet.Ansi)]
        private static extern void CPS_HandleCatch();

        /// <summary>
        /// The output location comes back through dir_path, a StringBuilder whose capacity the
        /// caller sets before the call.
        /// </summary>
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPSEngine_ConvertPStoPDF_file", CharSet = CharSet.Ansi)]
        private static extern int CPSEngine_ConvertPStoPDF_file(IntPtr handle, [MarshalAs(UnmanagedType.LPStr)] string input, int firstPage, int lastPage, [MarshalAs(UnmanagedType.LPStr)] string flags,
                                                                 bool do_not_save, [MarshalAs(UnmanagedType.LPStr)] StringBuilder dir_path);

        /// <summary>
        /// Called with a null output buffer and zero length, the result is used as the size of the
        /// PDF; called again with a buffer of that size, the bytes are filled in.
        /// </summary>
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPSEngine_ConvertPStoPDF_buf", CharSet = CharSet.Ansi)]
        private static extern int CPSEngine_ConvertPStoPDF_buf(IntPtr handle, [MarshalAs(UnmanagedType.LPArray)] byte[] input_buf, int buf_length, 
            int firstPage, int lastPage, [MarshalAs(UnmanagedType.LPStr)] string flags, bool do_not_save, [MarshalAs(UnmanagedType.LPArray)] byte[] output_buf, int out_buf_length);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPSEngine_InitializePS", CharSet = CharSet.Ansi)]
        private static extern void CPSEngine_InitializePS(IntPtr handle);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPSEngine_TerminatePS", CharSet = CharSet.Ansi)]
        private static extern void CPSEngine_TerminatePS(IntPtr handle);
        #endregion

        /// <summary>
        /// Gets the initialization count
        /// </summary>
        public int RefCount
        {
            // Reads the engine's initialization count from the native side; zero comes back if the
            // read fails and HandleException returns.
            get
            {
                int refCount = 0;

                try
                {
                    refCount = CPSEngine_GetInitCount(m_handle);
                }
                catch (Exception e)
                {
                    this.HandleException(e);
                }

                return refCount;
            }
        }

        /// <summary>
        /// Creates a new Converter instance.
        /// </summary>
        public PostScriptEngine(String PSResPath)
        {
            // Any failure during setup is passed to HandleException by the catch below.
            try
            {
                // The native engine is created first so every following setter has a handle to
                // configure.
                m_handle = CPSEngine_Create(0u);

                string PSEssentialFilesPath = PSResPath;
                // Adds a trailing backslash when missing, so res becomes res\ and the fonts path
                // below becomes res\Fonts\; a null path throws here and goes to HandleException.
                if (!PSEssentialFilesPath.EndsWith(@"\"))
                    PSEssentialFilesPath += @"\";

                // The resource folder is registered twice, once as itself with 0 and once for its
                // Fonts subfolder with 1 as the where argument.
                CPSEngine_AddResourcePath(m_handle, 0, PSEssentialFilesPath);
                CPSEngine_AddResourcePath(m_handle, 1, PSEssentialFilesPath + FontsDirectory);

                string WindowsDir = Environment.ExpandEnvironmentVariables("%WinDir%");
                if (!WindowsDir.EndsWith(@"\"))
                    WindowsDir += @"\";

                // Two host font folders are registered: the Fonts folder under the expanded WinDir
                // folder with 0 and the resource Fonts folder with 1.
                CPSEngine_AddHostFontPath(m_handle, 0, WindowsDir + FontsDirectory);
                CPSEngine_AddHostFontPath(m_handle, 1, PSEssentialFilesPath + FontsDirectory);

                // The font database, ICC profile folder, startup script and virtual memory file
                // all sit directly under the resource folder.
                CPSEngine_SetATMFile(m_handle, PSEssentialFilesPath + ATMFile);
                CPSEngine_SetICCProfilePath(m_handle, PSEssentialFilesPath + ICCProfilesDirectory);

                CPSEngine_SetStartupFile(m_handle, PSEssentialFilesPath + startupNORMAL_File);
                CPSEngine_SetVMFile(m_handle, PSEssentialFilesPath + VirtualMemory_File);

                // The temporary folder gets a trailing backslash only when the GetTempPath result
                // lacks one.
                string TempDir = System.IO.Path.GetTempPath();
                if (!TempDir.EndsWith(@"\"))
                    TempDir += @"\";

                CPSEngine_SetTempDir(m_handle, TempDir);

                // Initialization runs last, after every path and file has been handed to the
                // engine.
                Initialize();
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }
        }

        internal override void ReleaseNative()
        {
            try
            {
                // Deletes the native engine; Terminate is a separate call and is not made here.
                CPSEngine_Delete(m_handle);
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }
        }

        internal static void ReportCatch()
        {
            // Static pass-through to the native catch handler; it needs no engine instance.
            CPS_HandleCatch();
        }

        /// <summary>
        /// Coverts PostScript file to PDF
        /// </summary>
        public string ConvertToPdfText(string inFilePath, int firstPageValue, int lastPageValue, string flagsValue, bool noSave)
        {
            // The native call writes the output path into this buffer of capacity 256; its text is
            // returned even after a handled failure, so a failure before anything is written
            // returns an empty string.
            StringBuilder outFilePath = new StringBuilder(256);

            try
            {
                CPSEngine_ConvertPStoPDF_file(m_handle, inFilePath, firstPageValue, lastPageValue, flagsValue, noSave, outFilePath);
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }


            return outFilePath.ToString();
        }

        /// <summary>
        /// Converts PostScript file within a buffer to PDF
        /// </summary>
        public EndianStream ConvertToPdfStream(EndianStream inBuffer, int firstPageValue, int lastPageValue, string flagsValue, bool noSave)
        {
            long oldPosition = 0;
            EndianStream outBuffer = null;

            try
            {
                // The current position is saved so that only the bytes from it to the end are
                // converted and the caller's position can be restored afterwards.
                oldPosition = inBuffer.Position;
                inBuffer.ByteOrder = ImageGear.Core.IGByteOrder.LITTLE_ENDIAN;
                inBuffer.Seek(0, ImageGear.Core.IGSeekOrigin.END);
                // Seeking to the end and subtracting the saved position gives the remaining
                // length; for example, a saved position of 10 and an end at 110 give 100 bytes.
                int inBufLength = (int)(inBuffer.Position - oldPosition);
                // The read starts from the saved position and asks only for the bytes that remain
                // after it.
                inBuffer.Seek(oldPosition, ImageGear.Core.IGSeekOrigin.BEGIN);

                byte[] inputBuf = inBuffer.ReadBytes(inBufLength);

                // First pass: with no output buffer and length 0, the return value is taken as the
                // size the PDF needs.
                int psBufferLength = CPSEngine_ConvertPStoPDF_buf(m_handle, inputBuf, inBufLength, firstPageValue, lastPageValue, flagsValue, noSave, null, 0);

                byte[] psBuffer = new byte[psBufferLength];
                CPSEngine_ConvertPStoPDF_buf(m_handle, inputBuf, inBufLength, firstPageValue, lastPageValue, flagsValue, noSave, psBuffer, psBuffer.Length);

                outBuffer = EndianStream.OpenBuffer(psBuffer, 0, psBufferLength, ImageGear.Core.IGStreamAccess.READ);
                outBuffer.Seek(0, ImageGear.Core.IGSeekOrigin.BEGIN);
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }
            finally
            {
                // Runs on success and failure alike, returning the input stream to the position it
                // had on entry.
                inBuffer.Seek(oldPosition, ImageGear.Core.IGSeekOrigin.BEGIN);
            }

            return outBuffer;
        }

        /// <summary>
        /// Initialises the PS engine
        /// </summary>
        public void Initialize()
        {
            try
            {
                CPSEngine_InitializePS(m_handle);
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }
        }

        /// <summary>
        /// Terminates the PS engine
        /// </summary>
        public void Terminate()
        {
            try
            {
                // Stops the engine without deleting the native handle, which is only deleted by
                // ReleaseNative.
                CPSEngine_TerminatePS(m_handle);
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }
        }
    }
}
