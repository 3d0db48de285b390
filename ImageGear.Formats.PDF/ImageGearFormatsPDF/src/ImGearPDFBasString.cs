using System;
using System.Text;
using System.Runtime.InteropServices;
using System.Security.Permissions;
using ImageGear.Formats.PDF.Internal;

namespace ImageGear.Formats.PDF
{
    /// <summary>
    /// Summary description for ImGearPDFBasString.
    /// </summary>
    public sealed class ImGearPDFBasString : ImGearPDFBasObj
    {
        [DllImport("igPDF20nu.dll")]
        private static extern Int32 CCosString_GetVal(IntPtr arg0, [MarshalAs(UnmanagedType.LPStr)] StringBuilder arg1, Int32 arg2, ref Int32 arg3);

        [DllImport("igPDF20nu.dll")]
        private static extern IntPtr CCosString_Create(IntPtr arg0, UInt16 arg1, [MarshalAs(UnmanagedType.LPStr)] String arg2, Int32 arg3);


        //Constructors
        //Internal Constructors

        internal ImGearPDFBasString(IntPtr peer)
        {
            this.peer = peer;
        }

        internal ImGearPDFBasString(PDFDocumentCore document, Boolean isIndirect, String value)
        {
            try
            {
                // LPStr marshals ANSI bytes, so the length passed is the byte count. A null value
                // throws here and is routed to HandleException.
                this.peer = CCosString_Create(document.peer, isIndirect ? (UInt16)1 : (UInt16)0, value, System.Text.Encoding.Default.GetByteCount(value));
            }
            catch (Exception e)
            {
                HandleException(e);
            }
        }

        //Public Constructors
        /// <summary>
        /// Initializes a new instance of the T.
        /// </summary>
        public ImGearPDFBasString(ImGearPDFDocument document, Boolean isIndirect, String value)
        {
            try
            {
                // The same length rule applies to this overload.
                peer = CCosString_Create(document.Core.peer, isIndirect ? (UInt16)1 : (UInt16)0, value, System.Text.Encoding.Default.GetByteCount(value));
            }
            catch (Exception e)
            {
                HandleException(e);
            }
        }

        //Properties
        //Public Properties

        /// <summary>
        /// Gets the specified ImGearPDFBasString data property.
        /// </summary>
        public String Value
        {
            get
            {
                StringBuilder result = null;
                try
                {
                    int len = 0;
                    // The first call, with a null buffer and capacity 0, only reports the needed
                    // length in len.
                    Int32 resData = CCosString_GetVal(peer, null, 0, ref len);
                    // The builder is sized to the reported length. For example, len 12 gives
                    // capacity 12.
                    result = new StringBuilder(len);
                    resData = CCosString_GetVal(peer, result, result.Capacity, ref len);
                }
                catch (Exception e)
                {
                    HandleException(e);
                }
                // If the native call threw, result is still null and this line throws
                // NullReferenceException.
                return result.ToString();
            }
        }
    }
}
