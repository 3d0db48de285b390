using System;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace GalraNo.Controls.TextBox {
    public class RichTextBoxPrintCtrl : RichTextBox {
        // Render the contents of the RichTextBox for printing 
        //	Return the last character printed + 1 (printing start from this point for next page)
        public int Print(int charFrom, int charTo, PrintPageEventArgs e) {
            //Calculate the area to render and print
            RECT rectToPrint;
            // MarginBounds and PageBounds are in hundredths of an inch, but EM_FORMATRANGE expects
            // twips (1440 per inch). Example: a 100-unit margin becomes 100 * 14.4 = 1440 twips.
            rectToPrint.top = (int)(e.MarginBounds.Top * anInch);
            rectToPrint.bottom = (int)(e.MarginBounds.Bottom * anInch);
            rectToPrint.left = (int)(e.MarginBounds.Left * anInch);
            rectToPrint.right = (int)(e.MarginBounds.Right * anInch);

            //Calculate the size of the page
            RECT rectPage;
            rectPage.top = (int)(e.PageBounds.Top * anInch);
            rectPage.bottom = (int)(e.PageBounds.Bottom * anInch);
            rectPage.left = (int)(e.PageBounds.Left * anInch);
            rectPage.right = (int)(e.PageBounds.Right * anInch);

            IntPtr hdc = e.Graphics.GetHdc();

            FORMATRANGE fmtRange = new FORMATRANGE();
            fmtRange.chrg.cpMax = charTo;		//Indicate character from to character to 
            fmtRange.chrg.cpMin = charFrom;
            fmtRange.hdc = hdc;				//Use the same DC for measuring and rendering
            fmtRange.hdcTarget = hdc;			//Point at printer hDC
            fmtRange.rc = rectToPrint;			//Indicate the area on page to print
            fmtRange.rcPage = rectPage;			//Indicate size of page

            int res = 0;
            IntPtr zero = IntPtr.Zero;
            // A nonzero wParam tells the control to render the range. A zero wParam would only
            // measure it.
            zero = new IntPtr(1);
            IntPtr fmtRangePtr = IntPtr.Zero;

            // The message takes a pointer, so the structure is copied into unmanaged memory and
            // freed straight after the call.
            fmtRangePtr = Marshal.AllocCoTaskMem(Marshal.SizeOf(fmtRange));

            Marshal.StructureToPtr(fmtRange, fmtRangePtr, false);
            // The result is the index of the first character that did not fit on this page. The
            // caller passes it back as charFrom for the next page until it reaches charTo.
            res = LibWrapper.SendMessage(Handle, EM_FORMATRANGE, ref zero, fmtRangePtr);

            Marshal.FreeCoTaskMem(fmtRangePtr);

            //Release the device context handle obtained by a previous call
            e.Graphics.ReleaseHdc(hdc);

            //Return last + 1 character printer
            return res;

        }
        #region Win32API definitions
        // constants
        private const Int32 WM_USER = 0x0400;
        private const Int32 EM_FORMATRANGE = WM_USER + 57;
        private const Double anInch = 14.4;
        #endregion
    }
}
