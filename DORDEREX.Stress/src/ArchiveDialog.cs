/*
 * Shows the Win32 save-file dialog through P/Invoke and adds two drop-down lists to it, one for
 * JPEG resolution and one for JPEG compression. ShowDialog fills an OPENFILENAME record from the
 * public properties, installs HookProc as the dialog hook and then blocks in GetSaveFileName. The
 * hook centres the dialog on the parent's screen and creates the extra controls on WM_INITDIALOG.
 * When the file is accepted, it copies the chosen values into m_Resolution and m_Compression, and
 * on WM_DESTROY it destroys the windows it made. JPEGResolution and JPEGCompression therefore hold
 * both the initial selections and the results, and FileName receives the chosen path.
 */
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.IO;
using System.Windows.Forms;

using static DORDEREX.Stress.DORDEREXAmyuni;

namespace DORDEREX.Stress
{
	/// <summary>
	/// The created control handles and the active screen are instance fields, written by ShowDialog
	/// and by the hook during a single GetSaveFileName call.
	/// </summary>
	internal class ArchiveDialog
	{


		/// <summary>
		/// Without this flag in Flags the dialog never calls lpfnHook, so none of the extra
		/// controls appear.
		/// </summary>
		private const int OFN_ENABLEHOOK = 0x00000020;

		/// <summary>
		/// With an explorer-style dialog the hook receives a child dialog handle, which is why
		/// HookProc calls GetParent to reach the visible window.
		/// </summary>
		private const int OFN_EXPLORER = 0x00080000;
		private const int OFN_FILEMUSTEXIST = 0x00001000;
		private const int OFN_HIDEREADONLY = 0x00000004;
		private const int OFN_CREATEPROMPT = 0x00002000;
		private const int OFN_NOTESTFILECREATE = 0x00010000;
		private const int OFN_OVERWRITEPROMPT = 0x00000002;
		private const int OFN_PATHMUSTEXIST = 0x00000800;

		//Windows constants
		private const int SWP_NOSIZE = 0x0001;
		private const int SWP_NOMOVE = 0x0002;
		private const int SWP_NOZORDER = 0x0004;
		private const int WM_INITDIALOG = 0x0110;
		private const int WM_DESTROY = 0x0002;
		private const int WM_SETFONT = 0x0030;
		private const int WM_GETFONT = 0x0031;
		private const uint WS_VISIBLE = 0x10000000;
		private const uint WS_CHILD = 0x40000000;
		private const uint WS_TABSTOP = 0x00010000;
		private const uint WS_GROUP = 0x00020000;
		private const uint BS_GROUPBOX = 0x00000007;
		private const uint BS_DEFPUSHBUTTON = 0x00000001;
		/// <summary>
		/// A negative notification code, compared against NMHDR.code inside WM_NOTIFY.
		/// </summary>
		private const int CDN_FILEOK = 0 - 606;
		private const int WM_NOTIFY = 0x004e;
		private const int CBS_DROPDOWNLIST = 0x0003;
		private const int CBS_HASSTRINGS = 0x0200;
		/// <summary>
		/// Combo box messages used to fill the lists, preselect an entry and read the selection and
		/// per-item data back.
		/// </summary>
		private const int CB_ADDSTRING = 0x014a;
		private const int CB_SETCURSEL = 0x014e;
		private const int CB_GETCURSEL = 0x014f;
		private const int CB_GETITEMDATA = 0x0150;
		private const int CB_SETITEMDATA = 0x0151;

		//customized save-as dialog related member pointers
		private int m_LabelDPIHandle = 0;
		/// <summary>
		/// Handles are ints to match the P/Invoke signatures; zero means not created, and the
		/// WM_DESTROY branch checks for zero before calling DestroyWindow.
		/// </summary>
		private int m_ComboDPIHandle = 0;
		private int m_LabelCompressHandle = 0;
		private int m_ComboCompressHandle = 0;

		//the customized save-as dialog will be shown in the middle of this form
		private Form m_Parent = null;
		//if the application has been configured to use multiple monitors,
		//this will store the screen resolution of the monitor which contains  
		//this.m_Parent. Consequently, the save-as file dialog will be shown in 
		//the desired place.
		private Screen m_ActiveScreen = null;



		//win api
		[DllImport("user32.dll")]
		private static extern int   GetParent( int hWnd );
		[DllImport("user32.dll", CharSet = System.Runtime.InteropServices.CharSet.Auto)]
		private static extern int   GetDlgItem(int hDlg, int nIDDlgItem);
		[DllImport("user32.dll")]
		private static extern bool  GetWindowRect(int hWnd, ref RECT lpRect);
		[DllImport("user32.dll")]
		private static extern bool  SetWindowPos(int hWnd, int hWndInsertAfter, int X, int Y, int cx, int cy, uint uFlags);
		[DllImport("user32.dll", CharSet = System.Runtime.InteropServices.CharSet.Auto)]
		private static extern bool  SetWindowText(int hWnd, string lpString);
		[DllImport("user32.dll", CharSet = System.Runtime.InteropServices.CharSet.Auto)]
		private static extern int   SendMessage(int hWnd, int Msg, int wParam, string lParam);
		[DllImport("user32.dll", CharSet = System.Runtime.InteropServices.CharSet.Auto)]
		private static extern int SendMessage(int hWnd, int Msg, int wParam, int lParam);
		[DllImport("user32.dll")]
		private static extern bool  ScreenToClient(int hWnd, ref POINT lpPoint);
		[DllImport("user32.dll", CharSet = System.Runtime.InteropServices.CharSet.Auto)]
		private static extern int CreateWindowEx(

			int        dwExStyle,            // extended window style
			string   lpClassName,          // registered class name
			string  lpWindowName,          // window name
			uint       dwStyle,              // window style
			int        x,                    // horizontal position of window
			int        y,                    // vertical position of window
			int        nWidth,               // window width
			int        nHeight,              // window height
			int        hWndParent,           // handle to parent or owner window
			int        hMenu,                // handle to menu or child-window identifier
			int        hInstance,            // handle to application instance
			int        lpParam               // pointer to window-creation data
			);
		[DllImport("user32.dll")]
		private static extern bool  DestroyWindow(int hwnd);

		[DllImport("Comdlg32.dll", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
		private static extern Boolean GetSaveFileName([In, Out]	ref OPENFILENAME lpofn) ;
		[DllImport("Comdlg32.dll")]
		private static extern int CommDlgExtendedError();

		/// <summary>
		/// Signature of the hook stored in OPENFILENAME.lpfnHook; HookProc matches it and returns 0
		/// for every message.
		/// </summary>
		delegate int OFNHookProcDelegate( int hdlg, int msg, int wParam, int lParam );

		/// <summary>
		/// Sequential layout with CharSet.Auto so that the string fields marshal in the same
		/// character width as the Auto-declared GetSaveFileName.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)]
		private struct OPENFILENAME 
		{
			/// <summary>
			/// Set from Marshal.SizeOf; on non-NT platforms ShowDialog subtracts 12 bytes, which
			/// drops the three trailing int fields pvReserved, dwReserved and FlagsEx.
			/// </summary>
			public int        lStructSize;
			public IntPtr      hwndOwner;
			public int        hInstance;
			/// <summary>
			/// Needs description and pattern pairs separated by null characters; ShowDialog builds
			/// this from the '|'-separated Filter property.
			/// </summary>
			[ MarshalAs( UnmanagedType.LPTStr ) ] public String lpstrFilter;
			[ MarshalAs( UnmanagedType.LPTStr ) ] public String lpstrCustomFilter;
			public int        nMaxCustFilter;
			public int        nFilterIndex;
			/// <summary>
			/// Works as the output buffer for the chosen path; ShowDialog pads it with spaces and
			/// sets nMaxFile to its length.
			/// </summary>
			[ MarshalAs( UnmanagedType.LPTStr ) ] public String lpstrFile;
			public int        nMaxFile;
			[ MarshalAs( UnmanagedType.LPTStr ) ] public String lpstrFileTitle;
			public int        nMaxFileTitle;
			[ MarshalAs( UnmanagedType.LPTStr ) ] public String lpstrInitialDir;
			[ MarshalAs( UnmanagedType.LPTStr ) ] public String lpstrTitle;
			public int        Flags;
			public System.Int16        nFileOffset;
			public System.Int16        nFileExtension;
			[ MarshalAs( UnmanagedType.LPTStr ) ] public String lpstrDefExt;
			public int        lCustData;
			public OFNHookProcDelegate lpfnHook;
			[ MarshalAs( UnmanagedType.LPTStr ) ] public String  lpTemplateName;
			public int pvReserved;
			public int        dwReserved;
			public int        FlagsEx;
		}

		/// <summary>
		/// Header that lParam points to in WM_NOTIFY; only code is read.
		/// </summary>
		struct NMHDR
		{
			public IntPtr  hwndFrom;
			public IntPtr  idFrom;
			public int     code;
		}
		
		// Points info from windows.h
		[StructLayout(LayoutKind.Sequential)]
		private struct POINT
		{
			public int X, Y;
		}

		// Rectangle info from windows.h
		[StructLayout(LayoutKind.Sequential)]
		private struct RECT
		{
			public int Left, Top, Right, Bottom;
		}



		private int HookProc(int hdlg, int msg, int wParam, int lParam)
		{
			switch (msg)
			{
				case WM_DESTROY:
					if(this.m_ComboDPIHandle != 0)
						DestroyWindow(m_ComboDPIHandle);
					if(this.m_LabelDPIHandle != 0)
						DestroyWindow(m_LabelDPIHandle);
					if(this.m_ComboCompressHandle != 0)
						DestroyWindow(m_ComboCompressHandle);
					if(this.m_LabelCompressHandle != 0)
						DestroyWindow(m_LabelCompressHandle);
					break;
				case WM_INITDIALOG:
					// Centres the dialog on m_ActiveScreen; for example, with bounds Left 0 and
					// Right 1920 and a dialog 600 wide, centerX is (1920 + 0 - 600) / 2 = 660.
					Rectangle rc = this.m_ActiveScreen.Bounds;
					RECT wrc = new RECT();
					int hCurrentWindow = GetParent(hdlg);
					GetWindowRect(hCurrentWindow, ref wrc);
					int centerX = (rc.Right + rc.Left - (wrc.Right - wrc.Left)) / 2;
					int centerY = (rc.Bottom + rc.Top - (wrc.Bottom - wrc.Top)) / 2;
					// The height grows by 62 pixels to make room for the two rows of label and
					// combo box added below.
					SetWindowPos(hCurrentWindow, 0, centerX, centerY, wrc.Right - wrc.Left, wrc.Bottom - wrc.Top + 62, SWP_NOZORDER);
					// The control with ID 0x0441 serves as the anchor, and the labels go below its
					// bottom-left corner after conversion to client coordinates.
					int hButton1 = GetDlgItem(hCurrentWindow, 0x0441);
					RECT rect = new RECT();
					GetWindowRect(hButton1, ref rect);
					POINT point = new POINT();
					point.X = rect.Left;
					point.Y = rect.Bottom;
					ScreenToClient(hCurrentWindow, ref point);

					//add labels and combo boxes for dpi setting
					this.m_ComboDPIHandle = CreateWindowEx(0, "STATIC", "DPILabel", WS_CHILD | WS_VISIBLE | WS_TABSTOP, point.X, point.Y + 15, 200, 100, hCurrentWindow, 0, 0, 0);
					SetWindowText(m_ComboDPIHandle, "JPEG Resolution:");

					// The font is taken from an existing dialog control so the new controls match
					// it; each new window needs its own WM_SETFONT.
					int hFont = SendMessage(hButton1, WM_GETFONT, 0, 0);
					SendMessage(m_ComboDPIHandle, WM_SETFONT, hFont, 0);

					//add labels and combox boxes for compression params
					this.m_LabelCompressHandle = CreateWindowEx(0, "STATIC", "CompressionLabel", WS_CHILD | WS_VISIBLE | WS_TABSTOP, point.X, point.Y + 42, 200, 100, hCurrentWindow, 0, 0, 0);
					SetWindowText(m_LabelCompressHandle, "JPEG Compression:");
					SendMessage(m_LabelCompressHandle, WM_SETFONT, hFont, 0);

					// The control with ID 0x0470 gives the left and right edges, so each combo box
					// is point2.X - point1.X wide.
					int hButton2 = GetDlgItem(hCurrentWindow, 0x0470);
					GetWindowRect(hButton2, ref rect);

					//get the left point of the combo box (dpi)
					POINT point1 = new POINT();
					point1.X = rect.Left;
					point1.Y = rect.Bottom;
					ScreenToClient(hCurrentWindow, ref point1);

					//get the right point of the combo box (dpi)
					POINT point2 = new POINT();
					point2.X = rect.Right;
					point2.Y = rect.Top;
					ScreenToClient(hCurrentWindow, ref point2);

					// For a combo box, the height of 100 sets how far the list drops down, not the
					// height of the closed box.
					this.m_ComboDPIHandle = CreateWindowEx(0, "ComboBox", "DPIComboBox", WS_CHILD | WS_VISIBLE | WS_TABSTOP | CBS_HASSTRINGS | CBS_DROPDOWNLIST, point1.X, point1.Y + 7, point2.X - point1.X, 100, hCurrentWindow, 0, 0, 0);
					SendMessage(m_ComboDPIHandle, WM_SETFONT, hFont, 0);
					SendMessage(m_ComboDPIHandle, CB_ADDSTRING, 0, "75 dpi");
					SendMessage(m_ComboDPIHandle, CB_ADDSTRING, 0, "150 dpi");
					SendMessage(m_ComboDPIHandle, CB_ADDSTRING, 0, "300 dpi");
					SendMessage(m_ComboDPIHandle, CB_ADDSTRING, 0, "600 dpi");
					// The resolution's integer value is used directly as the list index, so it has
					// to equal the position of its string among the four added above; CB_GETCURSEL
					// relies on the same mapping on file OK.
					SendMessage(m_ComboDPIHandle, CB_SETCURSEL, (int)this.m_Resolution, 0);

					//create comobox for compression
					this.m_ComboCompressHandle = CreateWindowEx(0, "ComboBox", "CompressComboBox", WS_CHILD | WS_VISIBLE | WS_TABSTOP | CBS_HASSTRINGS | CBS_DROPDOWNLIST, point1.X, point1.Y + 34, point2.X - point1.X, 100, hCurrentWindow, 0, 0, 0);
					SendMessage(this.m_ComboCompressHandle, WM_SETFONT, hFont, 0);
					SendMessage(this.m_ComboCompressHandle, CB_ADDSTRING, 0, "Low");
					SendMessage(this.m_ComboCompressHandle, CB_ADDSTRING, 0, "Medium");
					SendMessage(this.m_ComboCompressHandle, CB_ADDSTRING, 0, "High");
					// Compression stores the enum value as item data, so reading it back through
					// CB_GETITEMDATA does not depend on the enum's numeric order.
					SendMessage(m_ComboCompressHandle, CB_SETITEMDATA, 0, (int)cdiJPEGCompressionParams.JpegCompressionLow);
					SendMessage(m_ComboCompressHandle, CB_SETITEMDATA, 1, (int)cdiJPEGCompressionParams.JpegCompressionMedium);
					SendMessage(m_ComboCompressHandle, CB_SETITEMDATA, 2, (int)cdiJPEGCompressionParams.JpegCompressionHigh);

					// Maps the current compression to a list index: Low gives 0, Medium gives 1,
					// and any other value gives 2 (High).
					int dwCompress = 0;
					if(this.m_Compression == cdiJPEGCompressionParams.JpegCompressionLow)
						dwCompress = 0;
					else if(this.m_Compression == cdiJPEGCompressionParams.JpegCompressionMedium)
						dwCompress = 1;
					else
						dwCompress = 2;
					SendMessage(m_ComboCompressHandle, CB_SETCURSEL, dwCompress, 0);
					break;
				case WM_NOTIFY:
					NMHDR hdr = (NMHDR)Marshal.PtrToStructure(new IntPtr(lParam), typeof(NMHDR));

					// CDN_FILEOK arrives before the dialog closes, while the combo boxes still
					// exist; on cancel this never runs and both properties keep their earlier
					// values.
					if (hdr.code == CDN_FILEOK)
					{
						this.m_Resolution = (cdiJPEGResolutionParams)SendMessage(m_ComboDPIHandle, CB_GETCURSEL, 0, 0);

						int dwIndex = SendMessage(m_ComboCompressHandle, CB_GETCURSEL, 0, 0);
						this.m_Compression = (cdiJPEGCompressionParams)SendMessage(m_ComboCompressHandle, CB_GETITEMDATA, dwIndex, 0);
					}
					break;
			}
			return 0;
		}


		public System.Windows.Forms.Form Parent
		{
			get
			{
				return this.m_Parent;
			}
			set
			{
				this.m_Parent = value;
			}
		}

		/// <summary>
		/// Initial selection of 150 dpi; after an accepted dialog it holds the user's choice.
		/// </summary>
		private cdiJPEGResolutionParams m_Resolution = cdiJPEGResolutionParams.JpegResolution150dpi;
		public cdiJPEGResolutionParams JPEGResolution
		{
			get
			{
				return this.m_Resolution;
			}
			set
			{
				this.m_Resolution = value;
			}
		}

		private cdiJPEGCompressionParams m_Compression = cdiJPEGCompressionParams.JpegCompressionMedium;
		public cdiJPEGCompressionParams JPEGCompression
		{
			get
			{
				return this.m_Compression;
			}
			set
			{
				this.m_Compression = value;
			}
		}
		/// <summary>
		/// The default includes OFN_ENABLEHOOK and OFN_EXPLORER, which HookProc depends on; a value
		/// set through FileOptionFlag without them removes the extra controls.
		/// </summary>
		private int m_FileOptionFlag = OFN_HIDEREADONLY | OFN_ENABLEHOOK | OFN_NOTESTFILECREATE | OFN_OVERWRITEPROMPT | OFN_PATHMUSTEXIST | OFN_EXPLORER;
		public int FileOptionFlag
		{
			get
			{
				return this.m_FileOptionFlag;
			}
			set
			{
				this.m_FileOptionFlag = value;
			}
		}

		//file save as dialog
		private string m_strTitle = "Save File As";
		public string Title
		{
			get
			{
				return this.m_strTitle;
			}
			set
			{
				this.m_strTitle = value;
			}
		}

		/// <summary>
		/// Entries are separated by '|', for example "JPEG|*.jpg".
		/// </summary>
		private string m_strFilter = "";
		public string Filter
		{
			get
			{
				return this.m_strFilter;
			}
			set
			{
				this.m_strFilter = value;
			}
		}

		private string m_strDefaultExt = "";
		public string DefaultExt
		{
			get
			{
				return this.m_strDefaultExt;
			}
			set
			{
				this.m_strDefaultExt = value;
			}
		}

		private string m_strFileName = "";
		public string FileName
		{
			get
			{
				return this.m_strFileName;
			}
			set
			{
				this.m_strFileName = value;
			}
		}

		private string m_strInitDir = "";
		public string InitDir
		{
			get
			{
				return this.m_strInitDir;
			}
			set
			{
				this.m_strInitDir = value;
			}
		}
		public ArchiveDialog(){}

		/// <summary>
		/// parentWnd must not be null, because its Handle becomes the owner and its screen becomes
		/// the centring target.
		/// </summary>
		public DialogResult ShowDialog(Form parentWnd)
		{
			Parent = parentWnd;
			OPENFILENAME OpenFileName = new OPENFILENAME();
			OpenFileName.lStructSize = Marshal.SizeOf( OpenFileName );
			// "JPEG|*.jpg" becomes "JPEG\0*.jpg\0", and the terminator added during marshaling
			// gives the double null the dialog expects.
			OpenFileName.lpstrFilter = this.m_strFilter.Replace( '|', '\0' ) + '\0';
			// For example, FileName "a.jpg" gives a 517-character buffer and nMaxFile of 517.
			OpenFileName.lpstrFile = FileName + new String (' ', 512);
			OpenFileName.nMaxFile = OpenFileName.lpstrFile.Length;
			OpenFileName.lpstrInitialDir = InitDir;
			OpenFileName.lpstrFileTitle = System.IO.Path.GetFileName(FileName) + new String(' ', 512);
			OpenFileName.nMaxFileTitle = OpenFileName.lpstrFileTitle.Length;
			OpenFileName.lpstrTitle = Title;
			OpenFileName.lpstrDefExt = DefaultExt;
			OpenFileName.hwndOwner = Parent.Handle;

			// This has to be set before GetSaveFileName, because the hook reads
			// m_ActiveScreen.Bounds during WM_INITDIALOG.
			this.m_ActiveScreen = System.Windows.Forms.Screen.FromControl(Parent);
			OpenFileName.Flags = FileOptionFlag;

			// This dialog does not work without callback function.

			OpenFileName.lpfnHook = new OFNHookProcDelegate( this.HookProc );

			//just for supporting win98/me
			if (System.Environment.OSVersion.Platform!=PlatformID.Win32NT)
				OpenFileName.lStructSize = OpenFileName.lStructSize - 12 ;
			//end of support
			

			if (!GetSaveFileName( ref OpenFileName ))
			{
				// A false result with extended error 0 means the user cancelled; any non-zero code
				// is raised as an exception that carries the number.
				int err = CommDlgExtendedError();
				if (err!=0)
				{
					throw new System.ApplicationException("Couldn't show file open dialog - "+err);
				}
				else
				{
					return DialogResult.Cancel;
				}
			}
			
			// Only the path is read from the record; the JPEG choices have already been stored by
			// the hook.
			FileName = OpenFileName.lpstrFile;
			return DialogResult.OK;
		}
	}
}
