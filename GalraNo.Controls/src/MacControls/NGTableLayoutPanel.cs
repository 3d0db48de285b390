using System.ComponentModel;
using System.Windows.Forms;

namespace GalraNo.Controls.MacControls
{
    /// <summary>
    /// Table layout panel with double buffering turned on.
    /// </summary>
    public class NGTableLayoutPanel : TableLayoutPanel
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        /// <summary>
        /// Constructor.
        /// </summary>
        public NGTableLayoutPanel()
        {
            // Creates the components container that Dispose later releases.
            InitializeComponent();

            // Set optimized double buffer to reduce flickering
            SetStyle(ControlStyles.UserPaint, true);
            // With AllPaintingInWmPaint the background is erased during WM_PAINT as well, so
            // OptimizedDoubleBuffer can draw background and cells off screen and show them in one
            // step.
            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            SetStyle(ControlStyles.OptimizedDoubleBuffer, true);

            // Do not redraw when resized
            SetStyle(ControlStyles.ResizeRedraw, false);


        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="container"></param>
        public NGTableLayoutPanel(IContainer container)
        {
            // Registering with the container means that disposing the container also disposes this
            // panel.
            container.Add(this);
            InitializeComponent();

            // Set optimized double buffer to reduce flickering
            SetStyle(ControlStyles.UserPaint, true);
            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            SetStyle(ControlStyles.OptimizedDoubleBuffer, true);

            // Do not redraw when resized
            SetStyle(ControlStyles.ResizeRedraw, false);
        }

        #region Component Designer generated code
        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing"></param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
        }
        #endregion

    }
}
