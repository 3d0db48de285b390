using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.GaldaRel.UI
{
	/// <summary>
	/// Summary description for ocxAbout.
	/// </summary>
	public class ocxAbout : System.Windows.Forms.UserControl
    {
        private System.Windows.Forms.PictureBox pictureBox1;
        private BrileLixAssemblies BrilelixComponents;
        private System.Windows.Forms.ComboBox cmbComponent;
        private System.ComponentModel.Container components;


		/// <summary>
		/// These fields stay empty until Load runs, so a paint before then draws no text.
		/// </summary>
		private string _ApplicationName = string.Empty;
		private string _ApplicationVersion = string.Empty;
		private string _Copyright = string.Empty;
		private string _CompanyName = string.Empty;
		private string _TradeMark = string.Empty;

        public ocxAbout()
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.SuspendLayout();

            this.pictureBox1.BackColor = System.Drawing.SystemColors.Control;
            this.pictureBox1.Dock = System.Windows.Forms.DockStyle.Right;
            this.pictureBox1.Location = new System.Drawing.Point(19, 5);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(516, 438);
            this.pictureBox1.TabIndex = 0;
            this.pictureBox1.TabStop = false;
            this.pictureBox1.Paint += new System.Windows.Forms.PaintEventHandler(this.pictureBox1_Paint);

            this.BackColor = System.Drawing.Color.White;
            this.Controls.Add(this.cmbComponent);
            this.Controls.Add(this.pictureBox1);
            this.DockPadding.All = 5;
            this.Name = "ocxAbout";
            this.Size = new System.Drawing.Size(540, 448);
            this.Resize += new System.EventHandler(this.ocxAbout_Resize);
            this.Load += new System.EventHandler(this.ocxAbout_Load);
            this.ResumeLayout(false);

        }
        #endregion

		private void ocxAbout_Load(object sender, System.EventArgs e)
		{
			// The designer docks the box to the right; filling here lets it take the whole client
			// area inside the 5-pixel padding.
			this.pictureBox1.Dock = System.Windows.Forms.DockStyle.Fill;

			SetFormLabels();
		}

		private void SetFormLabels()
		{
			try
			{
				_ApplicationName = "GalraNo Communication Services";
				_ApplicationVersion = "Version " + DefaultGlobals.AppSys.ApplicationVersion;
				_CompanyName = DefaultGlobals.AppSys.CompanyName;
				_TradeMark = DefaultGlobals.AppSys.TradeMark;

                // The year is read from the clock each time the control loads, not stored.
                _Copyright = string.Format("Copyright {0} {1} Inc.", 
					 DateTime.Now.Year.ToString(), _CompanyName);
			}
			catch (Exception ex)
            {
                // Fields assigned before a failure keep their values and the rest stay empty, so
                // the panel may show only some of its lines.
                ExceptionHandler.HandleException(ex);
            }
		}

		private void pictureBox1_Paint(object sender, PaintEventArgs e)
		{
			try
			{
                Graphics g = e.Graphics;
				Font bigFont = new System.Drawing.Font("Tahoma", Convert.ToSingle(20), FontStyle.Regular );
				Font medFont = new System.Drawing.Font("Tahoma", Convert.ToSingle(14), FontStyle.Regular );
				Font lrgFont = new System.Drawing.Font("Tahoma", Convert.ToSingle(12), FontStyle.Regular );
				SizeF pixels = new SizeF();

                pixels = g.MeasureString(_ApplicationName, bigFont);
				// Drawing starts 10 pixels past the box's Left and Top. With the 5-pixel dock
				// padding the box sits at 5,5, so the first line is drawn 15 pixels in from the
				// box's own corner.
				float x = pictureBox1.Left + 10;
				float y = pictureBox1.Top  + 10;
				g.DrawString(_ApplicationName, bigFont, SystemBrushes.ControlText, x, y);
				// Each line moves y down by its own measured height, so the lines stack without
				// overlapping whatever their font sizes.
				y += pixels.Height;

                pixels = g.MeasureString(_ApplicationVersion, medFont);
				g.DrawString(_ApplicationVersion, medFont, SystemBrushes.ControlText, x, y);
				y += pixels.Height;

				pixels = g.MeasureString(_Copyright, lrgFont);
				g.DrawString(_Copyright, lrgFont, SystemBrushes.ControlText, x, y);
				y += pixels.Height;

                // The trademark is wrapped into a rectangle starting below the lines drawn above;
                // its measured size is not used.
                RectangleF rect = new RectangleF(10, y,
                                      pictureBox1.Width - 20, pictureBox1.Height - 50);
				pixels = g.MeasureString(_TradeMark, lrgFont);
				g.DrawString(_TradeMark, lrgFont, SystemBrushes.ControlText, rect);
			}
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }
		}

		private void ocxAbout_Resize(object sender, System.EventArgs e)
		{
			// Repaints on every resize, because the trademark wraps to the box's current width and
			// height.
			try
			{	pictureBox1.Refresh();	}
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }

		}
	}
}
