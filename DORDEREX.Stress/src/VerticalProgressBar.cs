/*
 * A ProgressBar drawn vertically. CreateParams adds the native vertical style bit before the
 * window handle exists, and OnHandleCreated then calls SetWindowTheme with empty strings so the
 * window is drawn without visual styles.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Create a Vertical Progress Bar
	/// </summary>

	internal class VerticalProgressBar : System.Windows.Forms.ProgressBar
	{
		private const int PBS_VERTICAL = 0x04;
		private System.ComponentModel.IContainer components;

		[DllImport("uxtheme.dll", CharSet = CharSet.Unicode)]
		private static extern int SetWindowTheme(IntPtr hWnd,string strSubAppName,string
			strSubIdList);   

		protected override void Dispose(bool disposing)
		{
			if(disposing)
			{
				if (components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
		}

		public VerticalProgressBar()
		{
			// Call designer required method.
			InitializeComponent();
		}

		protected override void OnPaint(PaintEventArgs pe)
		{	
			base.OnPaint (pe);
		}

		protected override CreateParams  CreateParams
		{
			get
			{
				CreateParams cpCreateParams = base.CreateParams;
				// The style is read only when the handle is created, so it has to be added here
				// rather than after construction.
				cpCreateParams.Style |= PBS_VERTICAL;
				return cpCreateParams;
			}  
		}

		protected override void OnHandleCreated(EventArgs e)
		{
			SetWindowTheme(this.Handle,"","");  
			base.OnHandleCreated(e);
		}

	}
}
