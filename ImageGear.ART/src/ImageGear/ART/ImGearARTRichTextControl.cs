/*
 * Renders a rich-text box's content onto any Graphics and keeps a byte copy of its RTF in an XML
 * object. The constructor wires TextChanged so each edit rewrites RichTextXml.RTF. Format draws
 * the whole text into a rectangle by calling FormatRange. FormatRange converts both rectangles to
 * twips, packs them with the character range into unmanaged structs, and sends EM_FORMATRANGE to
 * the control's window handle.
 */
using System;
using ArtRendering;
using ImageGear.ART.XML;
using System.Text;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace ImageGear.ART {
	#region ImGearARTRichTextControl class

	/// <summary>
	/// <i>Internal member - do not use in the application code.</i>
	/// </summary>
	[Obsolete("This class depends on System.Windows.Forms and will be removed from the public API in a future release.")]
		public class ImGearARTRichTextControl:System.Windows.Forms.RichTextBox {
		#region Constants

		private const int WM_USER = 0x0400;
		private const int EM_FORMATRANGE = (WM_USER + 57);
		private const int EM_GETCHARFORMAT = (WM_USER + 58);
		private const int EM_SETCHARFORMAT = (WM_USER + 68);
		private const int CFM_BOLD = 0x00000001;
		private const int CFM_ITALIC = 0x00000002;
		private const int CFM_UNDERLINE = 0x00000004;
		private const UInt32 CFM_MASK_BOLD = 0x00000001;
		private const UInt32 CFM_MASK_ITALIC = 0x00000002;
		private const UInt32 CFM_MASK_UNDERLINE = 0x00000004;
		private const UInt32 CFM_STRIKEOUT = 0x00000008;
		private const UInt32 CFM_PROTECTED = 0x00000010;
		private const UInt32 CFM_LINK = 0x00000020;
		private const UInt32 CFM_SIZE = 0x80000000;
		private const UInt32 CFM_COLOR = 0x40000000;
		private const UInt32 CFM_FACE = 0x20000000;
		private const UInt32 CFM_OFFSET = 0x10000000;
		private const UInt32 CFM_CHARSET = 0x08000000;
		private const UInt32 CFE_BOLD = 0x00000001;
		private const UInt32 CFE_ITALIC = 0x00000002;
		private const UInt32 CFE_UNDERLINE = 0x00000004;
		private const UInt32 CFE_STRIKEOUT = 0x00000008;
		private const UInt32 CFE_PROTECTED = 0x00000010;
		private const UInt32 CFE_LINK = 0x00000020;
		private const UInt32 CFE_AUTOCOLOR = 0x40000000;

		#endregion

		/// <summary>
		/// Created in the constructor; its RTF field is overwritten on every TextChanged.
		/// </summary>
		internal ImGearARTRichTextXML RichTextXml;

		[DllImport("user32.dll")]
		private static extern int SendMessage(IntPtr hWnd, int msg, int wParam, IntPtr lParam);

		/// <summary>
		/// <i>Internal member - do not use in the application code.</i>
		/// </summary>
		internal ImGearARTRichTextControl()
		{
			RichTextXml = ArtXmlConverter.CreateRichTextXml();

			// Edits made through the control reach RichTextXml only through this handler.
			TextChanged+=new EventHandler(ImGearARTRichTextControl_TextChanged);

			this.BackColor = System.Drawing.Color.White;
			this.Font = new System.Drawing.Font("Arial", 11);
			this.BorderStyle = BorderStyle.None;
		}

		/// <summary>
		/// <i>Internal member - do not use in the application code.</i>
		/// </summary>
		internal int Format(Graphics g, Rectangle bounds)
		{
			// Range 0 to -1 selects the whole text, the visible clip bounds serve as the page, and
			// sizeToFit false makes wParam 1, so the text is drawn rather than only measured.
			return FormatRange (g, g.VisibleClipBounds, bounds, 0, -1, false);
		}

		/// <summary>
		/// Laid out to match the Win32 CHARFORMAT struct; the face name is marshalled as a fixed
		/// array of 32 chars.
		/// </summary>
		struct CHARFORMATSTRUCT
		{
			public Int32 cbSize;
			public UInt32 dwMask;
			public UInt32 dwEffects;

			public Int32 yHeight;
			public Int32 yOffset;
			public Int32 crTextColor;

			public byte bCharSet;
			public byte bPitchAndFamily;
			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 32)]
			public char[] szFaceName;
		}
		
		struct STRUCT_FORMATRANGE
		{
			public IntPtr hdc;
			public IntPtr hdcTarget;
			public STRUCT_RECT rc;
			public STRUCT_RECT rcPage;
			public STRUCT_CHARRANGE chrg;
		}

		struct STRUCT_RECT
		{
			public int left, top, right, bottom;
		}

		struct STRUCT_CHARRANGE
		{
			public int cpMin;
			public int cpMax;
		}

		internal int FormatRange (Graphics g, RectangleF visClipBounds, Rectangle bounds, int charStart, int charEnd, Boolean sizeToFit)
		{
			STRUCT_CHARRANGE charRange;
			charRange.cpMin = charStart;
			charRange.cpMax = charEnd;

			STRUCT_RECT renderLoc;
			// The target rectangle is scaled by 15, for example a left edge of 10 becomes 150
			// twips.
			renderLoc.top = ConvertVU(bounds.Top);
			renderLoc.bottom = ConvertVU(bounds.Bottom);
			renderLoc.left = ConvertVU(bounds.Left);
			renderLoc.right = ConvertVU(bounds.Right);

			STRUCT_RECT visClipRect;
			visClipRect.top = ConvertPU(visClipBounds.Top);
			visClipRect.bottom = ConvertPU(visClipBounds.Bottom);
			visClipRect.left = ConvertPU(visClipBounds.Left);
			visClipRect.right = ConvertPU(visClipBounds.Right);

			// The device context stays borrowed until ReleaseHdc below, and the Graphics must not
			// be drawn on meanwhile.
			IntPtr hdc = g.GetHdc();

			STRUCT_FORMATRANGE formatRange;
			formatRange.chrg = charRange;
			formatRange.hdc = hdc;
			// The same DC is both render target and measuring device.
			formatRange.hdcTarget = hdc;
			formatRange.rc = renderLoc;
			formatRange.rcPage = visClipRect;

			// A zero wParam only measures the text, while a nonzero one draws it.
			int wParam = (sizeToFit == true? 0: 1);

			// The message takes a pointer, so the struct is copied to unmanaged memory and freed
			// right after the call.
			IntPtr lParam = Marshal.AllocCoTaskMem(Marshal.SizeOf(formatRange));
			Marshal.StructureToPtr(formatRange, lParam, false);

			// The result is the index of the first character that did not fit.
			int res = SendMessage(this.Handle, EM_FORMATRANGE, wParam, lParam);

			Marshal.FreeCoTaskMem(lParam);

			g.ReleaseHdc(hdc);

			lParam= new IntPtr(0);
			// Sending a null lParam makes the control drop the formatting data it cached for the
			// last call.
			SendMessage(this.Handle, EM_FORMATRANGE, 0, lParam);

			return (res);
		}

		private int ConvertPU(float units)
		{
			// Truncates toward zero, so 2.5f gives 37, not 38.
			return ((int) (units * 15.0f));
		}

		private int ConvertVU(int units)
		{
			return (units* 15);
		}

		private void ImGearARTRichTextControl_TextChanged(object sender, EventArgs e)
		{
			// Get a byte-based representation of the RTF stored in the control.
			RichTextXml.RTF = ASCIIEncoding.ASCII.GetBytes(this.Rtf);
        }
    }
    #endregion
}
