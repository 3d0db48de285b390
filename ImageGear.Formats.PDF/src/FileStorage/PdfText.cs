using System;
using System.Runtime.InteropServices;
using System.Text;
using ImageGear.Formats.PDF;


namespace FileStorage
{
    /// <summary>
    /// Wrapper class for ImGearPDFText.
    /// </summary>
    /// <remarks>
    /// This managed wrapper is very nearly identical in operation to the
    /// ImGearPDFText managed class, except it
    /// operates on Strings rather than strictly Unicode strings; this
    /// provides an easier programming interface to .NET developers.
    /// </remarks>
    internal class PdfText : ImGearPDFObject
    {        

        /// <summary>
        /// Constructor for objects created from a call to the native library.
        /// </summary>
        /// <param name="pASText">
        /// An unmanaged ASText object.
        /// </param>
        public PdfText(IntPtr pASText)
        {
            // Takes over an existing native ASText handle; ReleaseNative deletes it later, so the
            // handle must not also be freed elsewhere.
            m_pASObj = pASText;
        }

        [DllImport("IGPDF17nu.dll")]
        private static extern IntPtr CASText_Create([MarshalAs(UnmanagedType.LPStr)] string text, int size);

        /// <summary>
        /// Construct an ASText from a managed string.
        /// </summary>
        /// <param name="Text">
        /// String to create as an ASText.
        /// </param>
        public PdfText(string Text)
        {
            try
            {
                // LPStr marshals ANSI bytes, so the size passed is the byte count in the system
                // code page rather than the UTF-16 char count.
                m_pASObj = CASText_Create(Text, Encoding.Default.GetByteCount(Text));
            }
            catch (Exception e)
            {
                ProcessImGearPDFException(e);
            }
        }

        [DllImport("IGPDF17nu.dll")]
        private static extern void CASText_Delete(IntPtr thisObj);

        internal override void ReleaseNative()
        {
            CASText_Delete(m_pASObj);
        }

        /// <summary>
        /// Turns an ASText object into a managed string.
        /// </summary>
        /// <param name="thisObj">
        /// The ASText object to convert into a string.
        /// </param>
        /// <param name="text">
        /// Character pointer buffer where the converted string should 
        /// be stored.
        /// 
        /// This value can be NULL to direct the engine to calculate the 
        /// size of the buffer that the string will be written into.
        /// </param>
        /// <param name="offsetm">
        /// The size of the buffer indicated in text.
        /// 
        /// </param>
        /// <param name="count">
        /// Pointer to the number of bytes required to store the
        /// text buffer; this may include an additional byte for the terminating
        /// null character.
        /// </param>
        [DllImport("IGPDF17nu.dll")]
        private static extern void CASText_GetText(IntPtr thisObj,
            [MarshalAs(UnmanagedType.LPStr)] StringBuilder text,
            int offsetm, ref int count);

        // Overload that passes a null pointer for the byte count.
        [DllImport("IGPDF17nu.dll")]
        private static extern void CASText_GetText(IntPtr thisObj,
            [MarshalAs(UnmanagedType.LPStr)] StringBuilder text,
            int offsetm, 
            IntPtr hDOMTree_forIFM);
        
        /// <summary>
        /// Returns the value of an ASText object.
        /// </summary>
        /// <returns>
        /// The value of an ASText object.
        /// </returns>
        public string GetText()
        {
            string result = null;

            try
            {
                StringBuilder unicodeBuffer = null;

                /* Call first time to get the buffer size required.
                  */
                int bufferSize = 0;
                // First pass with a null buffer only asks for the needed byte count in bufferSize.
                CASText_GetText(m_pASObj, null, 0, ref bufferSize);

                /* Allocate the needed buffer.
                  */
                unicodeBuffer = new StringBuilder(bufferSize + 1);
                
                /* Call again with the proper buffer.
                  */
                CASText_GetText(m_pASObj, unicodeBuffer, bufferSize,IntPtr.Zero);

                /* Because we've passed a string builder by reference, the
                  * engine thinks that we're actually working with
                  * UNICODE and so the buffer that we have is less well-defined
                  * than the count that was returned. We need to truncate
                  * the buffer to get just the ASCII characters.
                  */
                result = unicodeBuffer.ToString();
                // The marshalled string may run past the reported count, so it is cut back to
                // bufferSize characters.
                if (result.Length > bufferSize)
                {
                    result = result.Substring(0, bufferSize);
                }
            }
            catch (Exception e)
            {
                ProcessImGearPDFException(e);
            }

            // Stays null if either native call throws and the handler does not rethrow.
            return result;
        }
    }
}
