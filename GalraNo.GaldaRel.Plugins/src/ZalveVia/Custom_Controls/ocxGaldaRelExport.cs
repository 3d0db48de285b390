/*
 * Defines an empty Windows Forms control that owns a components container, frees that container on
 * disposal and otherwise paints like its base class.
 */
using System.Windows.Forms;
using System.ComponentModel;

namespace ZalveVia.Custom_Controls
{   
    public class ocxGaldaRelExport : Control
    {
        private IContainer components;

        public ocxGaldaRelExport()
        {
            InitializeComponent();
        }

        protected override void OnPaint(PaintEventArgs pe)
        {
            base.OnPaint(pe);
        }

        /// <summary>
        /// The container is freed only when disposing is true and it was created.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Creates the container that Dispose frees.
        /// </summary>
        private void InitializeComponent()
        {
            components = new Container();
        }
    }
}
