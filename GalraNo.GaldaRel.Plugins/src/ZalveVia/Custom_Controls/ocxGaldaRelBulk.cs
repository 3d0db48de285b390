using System.ComponentModel;
using System.Windows.Forms;

namespace ZalveVia.Custom_Controls
{
    /// <summary>
    /// An empty control with no drawing of its own. It only owns a component container that it
    /// disposes.
    /// </summary>
    public class ocxGaldaRelBulk : System.Windows.Forms.Control
    {
        private System.ComponentModel.IContainer components;

        public ocxGaldaRelBulk()
        {
            // This call is required by the Windows.
            InitializeComponent();
        }

        protected override void OnPaint(PaintEventArgs pe)
        {
            // Call the OnPaint method of the base class.
            base.OnPaint(pe);
        }

        protected override void Dispose(bool disposing)
        {
            // Owned components are released only on an explicit dispose, not during finalization.
            if (disposing)
                if (components != null)
                    components.Dispose();
            base.Dispose(disposing);
        }

        // <summary>
        // Required method for Designer support - do not modify
        // the contents of this method with the code editor.
        // </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
        }
    }
}
