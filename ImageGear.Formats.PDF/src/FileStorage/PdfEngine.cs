/*
 * Wraps a native PDF engine handle through calls into IGPDF17nu.dll. The constructor creates the
 * engine for a given thread, registers four resource subdirectories under a base path, then
 * initializes it. The count and thread-ID properties read back from the same handle, and
 * ReleaseNative deletes it. Each instance member passes native exceptions to
 * ProcessImGearPDFException, while the static Lock, Unlock and HandleCatch forward straight to
 * native functions that take no handle.
 */
using System;
using System.Runtime.InteropServices;

namespace FileStorage
{
    internal partial class PdfEngine : ImageGear.Formats.PDF.ImGearPDFObject
    {
        /// <summary>
        /// These names are appended to the base resource path to form the subdirectory paths given
        /// to the engine.
        /// </summary>
        private static readonly string FONT = "Font";
        private static readonly string CMAP = "CMap";
        private static readonly string CIDFONT = "CIDFont";
        private static readonly string UNICODE = "Unicode";

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDFEngine_GetInitCount")]
        private static extern int CPDFEngine_GetInitCount(IntPtr casobj);

        public int RefCount
        {
            get
            {
                // If ProcessImGearPDFException returns instead of throwing, the property yields
                // this default of 0.
                int count = 0;
                try
                {
                    count = CPDFEngine_GetInitCount(m_pASObj);
                }
                catch (Exception e)
                {
                    ProcessImGearPDFException(e);
                }
                return count;
            }
        }

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDFEngine_GetThreadID")]
        private static extern int CPDFEngine_GetThreadID(IntPtr casobj);

        public int ThreadID
        {
            get
            {
                // As with RefCount, 0 is returned when the native call fails and the exception
                // handler does not rethrow.
                int tId = 0;
                try
                {
                    tId = CPDFEngine_GetThreadID(m_pASObj);
                }
                catch (Exception e)
                {
                    ProcessImGearPDFException(e);
                }
                return tId;
            }
        }

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDFEngine_Create")]
        private static extern IntPtr CPDFEngine_Create(uint param, int threadId);

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDFEngine_AddResourcePath")]
        private static extern void CPDFEngine_AddResourcePath(IntPtr casobj, int type,
            [MarshalAs(UnmanagedType.LPStr)] string path);

        /// <summary>
        /// Create an engine object.
        /// </summary>
        /// <param name="threadID">
        /// Thread identifier passed to the engine.
        /// </param>
        /// <param name="PDFResPath">
        /// PDF resource paths. Should point to a directory containing the system encoding files.
        /// </param>
        public PdfEngine(int threadID, string PDFResPath) 
        {
            try
            {
                // The handle must exist before the AddResourcePath calls and InitializePdf, since
                // all of them use m_pASObj; paths are registered before initialization.
                m_pASObj = CPDFEngine_Create(0, threadID);
                string sysEncPath = PDFResPath;
                // Adds a trailing backslash so the names join as subdirectories, e.g. "Res"
                // becomes "Res\Font". A null PDFResPath throws here and goes to the catch, leaving
                // the handle created but unconfigured.
                if (!sysEncPath.EndsWith("\\"))
                    sysEncPath += "\\";

                CPDFEngine_AddResourcePath(m_pASObj, 0, sysEncPath + FONT);
                CPDFEngine_AddResourcePath(m_pASObj, 1, sysEncPath + CMAP);
                CPDFEngine_AddResourcePath(m_pASObj, 2, sysEncPath + CIDFONT);
                CPDFEngine_AddResourcePath(m_pASObj, -1, sysEncPath + UNICODE);
                InitializePdf();
            }
            catch (Exception e)
            {
                ProcessImGearPDFException(e);
            }
        }

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDFEngine_TerminatePDF")]
        private static extern void CPDFEngine_TerminatePDF(IntPtr casobj);

        [DllImport("IGPDF17nu.dll", EntryPoint="CPDFEngine_Delete")]
        private static extern IntPtr CPDFEngine_Delete(IntPtr casobj);

        /// <summary>
        /// Deletes the native engine without calling CPDFEngine_TerminatePDF; that call is made
        /// only through TerminatePdf.
        /// </summary>
        internal override void ReleaseNative()
        {
            try
            {
                CPDFEngine_Delete(m_pASObj);
            }
            catch (Exception e)
            {
                ProcessImGearPDFException(e);
            }
        }
        [DllImport("IGPDF17nu.dll")]
        private static extern void CPDF_HandleCatch();
        /// <summary>
        /// HandleCatch, Lock and Unlock take no engine handle and have no exception handling, so
        /// native failures reach the caller directly.
        /// </summary>
        internal static void HandleCatch()
        {
            CPDF_HandleCatch();
        }
        [DllImport("IGPDF17nu.dll")]
        private static extern void CPDF_Lock();
        internal static void Lock()
        {
            CPDF_Lock();
        }
        [DllImport("IGPDF17nu.dll")]
        private static extern void CPDF_Unlock();
        internal static void Unlock()
        {
            CPDF_Unlock();
        }
        [DllImport("IGPDF17nu.dll", EntryPoint="CPDFEngine_InitializePDF" )]
        private static extern void CPDFEngine_InitializePDF(IntPtr casobj);

        /// <summary>
        /// Initialize the engine.
        /// </summary>
        public void InitializePdf()
        {
            try
            {
                // The constructor already calls this once, after the resource paths are
                // registered.
                CPDFEngine_InitializePDF(m_pASObj);
            }
            catch (Exception e)
            {
                ProcessImGearPDFException(e);
            }
        }

        /// <summary>
        /// Terminate the engine.
        /// </summary>
        public void TerminatePdf()
        {
            try
            {
                CPDFEngine_TerminatePDF(m_pASObj);
            }
            catch (Exception e)
            {
                ProcessImGearPDFException(e);
            }
        }
    }
}
