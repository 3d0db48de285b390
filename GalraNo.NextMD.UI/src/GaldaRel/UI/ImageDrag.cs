/*
 * Gives managed code the comctl32 image-list drag functions, which draw a dragged image over a
 * window. A drag goes BeginDrag, then DragEnter, then DragMove as the pointer moves, then
 * DragLeave and EndDrag.
 */
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace GalraNo.GaldaRel.UI
{		
	internal static class ImageDrag
	{
		/// <summary>
		/// Runs once before the class is first used, so the common controls library is initialized
		/// before any drag call.
		/// </summary>
		static ImageDrag()
		{
			InitCommonControls();
		}

		[DllImport("comctl32.dll", EntryPoint = "InitCommonControls", SetLastError = false)]
		private static extern bool InitCommonControls();

		[DllImport("comctl32.dll", EntryPoint = "ImageList_BeginDrag", CharSet = CharSet.Auto)]
		public static extern bool BeginDrag(IntPtr himlTrack, int iTrack, int dxHotspot, int dyHotspot);

		[DllImport("comctl32.dll", EntryPoint = "ImageList_DragMove", CharSet = CharSet.Auto)]
		public static extern bool DragMove(int x, int y);

		[DllImport("comctl32.dll", EntryPoint = "ImageList_EndDrag", CharSet = CharSet.Auto)]
		public static extern void EndDrag();

		[DllImport("comctl32.dll", EntryPoint = "ImageList_DragEnter", CharSet = CharSet.Auto)]
		public static extern bool DragEnter(IntPtr hwndLock, int x, int y);

		[DllImport("comctl32.dll", EntryPoint = "ImageList_DragLeave", CharSet = CharSet.Auto)]
		public static extern bool DragLeave(IntPtr hwndLock);

		[DllImport("comctl32.dll", EntryPoint = "ImageList_DragShowNolock", CharSet = CharSet.Auto)]
		public static extern bool DragShowNoLock(bool fShow);
	}

}
