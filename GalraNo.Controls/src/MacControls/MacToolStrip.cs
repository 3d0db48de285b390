/*
 * Sets up a ToolStrip as a fixed-size, vertically stacked strip with system rendering, a light
 * blue background and a LightSteelBlue frame drawn over its client area. Its Click handler
 * unchecks every checked ToolStripButton other than the click's sender.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace GalraNo.Controls.MacControls
{
    public class MacToolStrip : ToolStrip
    {
        private IContainer components;

        Color BorderColor = Color.DimGray;

        #region "Initalize"
        public MacToolStrip()
        {
            // Designer setup runs first to attach the Click and ItemAdded handlers; the property
            // defaults below then apply to every new strip.
            InitializeComponent();
            GripStyle = ToolStripGripStyle.Hidden;
            Dock = DockStyle.None;
            LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow;
            AutoSize = false;

            RenderMode = ToolStripRenderMode.System;
            BackColor = Color.FromArgb(222, 233, 241);

            Font = new Font("Microsoft Sans Serif", 8.25f);
        }

        protected override void OnPaint(PaintEventArgs pe)
        {
            base.OnPaint(pe);
            // Drawn after the base paint so the frame sits on top; the 2 px pen is centered on the
            // client rectangle's edges, so part of it falls outside the control.
            pe.Graphics.DrawRectangle(new Pen(Color.LightSteelBlue, 2.0f), ClientRectangle);
        }
        #endregion
        private void MacCategoryList_Click(object sender, EventArgs e)
        {
           

            // At most the sender stays checked; when the sender is the strip itself rather than a
            // button, every checked button is cleared.
            foreach (ToolStripButton tool in Items.OfType<ToolStripButton>())
            {
                if (tool != sender && tool.Checked)
                    tool.Checked = false;
            }
        }

        private void MacCategoryList_ItemAdded(object sender, ToolStripItemEventArgs e)
        {
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing
                && (components != null))
            {
                components.Dispose();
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
            this.SuspendLayout();
            // 
            // _MyMacToolStrip
            // 
            this.ItemAdded += new System.Windows.Forms.ToolStripItemEventHandler(this.MacCategoryList_ItemAdded);
            this.Click += new System.EventHandler(this.MacCategoryList_Click);
            this.ResumeLayout(false);
        }
        #endregion
    }
}
