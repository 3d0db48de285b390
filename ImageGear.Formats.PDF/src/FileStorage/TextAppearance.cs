/*
 * Wraps a native appearance object created from a border width and bounds, letting callers add
 * styled text and then read the appearance back as a string. The handle in az is created in the
 * constructor, passed to every native call and freed in ReleaseNative. BeginText, AddText and
 * EndText forward to matching native text calls, and their exceptions go to OnGearException
 * instead of propagating.
 */
using System;
using System.Runtime.InteropServices;
using ImageGear.Formats.PDF;
using System.Text;

namespace FileStorage
{
    internal class TextAppearance : ImGearPDFObject
    {

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDFAppearance_Create")]
        private static extern IntPtr NativeCreate(
            [In] double p0,
            [In] ImGearPDFFixedRect p1);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDFAppearance_Delete")]
        private static extern void NativeDelete(
            IntPtr p0);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDFAppearance_BeginText")]
        private static extern void NativeBeginText(
            IntPtr p0);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDFAppearance_AddTextItem")]
        private static extern void NativeAddTextItem(
            IntPtr p0,
            IntPtr p1,
            IntPtr p2,
            [MarshalAs(UnmanagedType.LPStr)] string p3,
            [MarshalAs(UnmanagedType.LPStr)] string p4,
            float p5,
            Int32 p6,
            byte p7,
            byte p8,
            byte p9);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDFAppearance_EndText")]
        private static extern void NativeEndText(
            IntPtr p0);

        /// <summary>
        /// With a null buffer this returns the required length, which ReadText uses before the
        /// second, filling call.
        /// </summary>
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDFAppearance_WriteTo")]
        private static extern Int32 NativeWriteTo(
            IntPtr p0,
            [MarshalAs(UnmanagedType.LPStr)] StringBuilder p1);

        public TextAppearance(
            double BorderWidth,
            ImGearPDFFixedRect Bounds)
        {
            // The returned handle is kept in az for every later call and freed by ReleaseNative.
            az =  NativeCreate(BorderWidth, Bounds);
        }

        internal override void ReleaseNative()
        {
            // Any exception from the native delete is discarded, so ReleaseNative itself does not
            // throw.
            try
            {
                NativeDelete(az);
            }
            catch (Exception)
            {
            }
        }


        public void BeginText()
        {
            try
            {
                NativeBeginText(
                    az);
            }
            catch (Exception oException)
            {
                this.OnGearException(oException);
            }
        }


        public void AddText(
            PdfDocument document,
            ImGearPDFBasDict fontDictionary,
            string fontName,
            string text,
            float fontSize,
            int flags,
            byte red,
            byte green,
            byte blue)
        {
            try
            {
                // The document and font dictionary go across as their own native handles, and the
                // colour as three byte components from 0 to 255.
                NativeAddTextItem(
                    az,
                    document.az,
                    fontDictionary.az,
                    fontName,
                    text,
                    fontSize,
                    flags,
                    red,
                    green,
                    blue);
            }
            catch (Exception oException)
            {
                this.OnGearException(oException);
            }
        }


        public void EndText()
        {
            try
            {
                NativeEndText(
                    az);
            }
            catch (Exception oException)
            {
                this.OnGearException(oException);
            }
        }


        public void ReadText(
            ref string content)
        {
            System.Text.StringBuilder oBuf;
            try
            {
                // First pass: a null buffer only asks for the needed length.
                Int32 length =
                    NativeWriteTo(
                        az,
                        null);

                // Capacity matches the reported length; for example, 120 reserves room for 120
                // characters before the second pass fills it.
                oBuf = new System.Text.StringBuilder(length);            
                
                NativeWriteTo(
                    az,
                    oBuf);

                // The text is appended rather than assigned, so earlier content is kept, and a
                // null content is treated as empty.
                content +=  oBuf.ToString();
            }
            catch (Exception oException)
            {
                // Since the append runs last, content is left unchanged when either native call
                // fails.
                this.OnGearException(oException);
            }
        }
    }
}
