/*
 * Provides a tool window that pops up beneath a launch control, like a drop-down. Assigning
 * LaunchControl wires that control's Click and KeyDown so that either one resizes the popup to the
 * control's width and shows it. OnActivated then positions the popup under the control.
 * OnDeactivate hides it and returns focus to the parent form, so clicking elsewhere closes it, and
 * subclasses can override OnDeactivate to react when it closes. At design time the wiring and
 * positioning are skipped.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;

namespace GalraNo.EMR.Dialogs
{
    public class PopupForm : System.Windows.Forms.Form
    {
        #region Member variables

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Form m_Parent;

        #endregion

        #region Properties

        /// <summary>
        /// Assigning this directly skips the event wiring done by the LaunchControl setter.
        /// </summary>
        public System.Windows.Forms.Control m_LaunchControl { get; set; }

        [Browsable(false)]
        public System.Windows.Forms.Control LaunchControl
        {
            get
            {
                return m_LaunchControl;
            }
            set
            {
                // At design time no handlers are attached, so the designer never opens a popup.
                if (LicenseManager.UsageMode == LicenseUsageMode.Designtime) return;

                if (value == m_LaunchControl) return;

                // Unhooking the old control first keeps a replaced or cleared control from still
                // opening this popup.
                if (m_LaunchControl != null)
                {
                    LaunchControl.Click -= new System.EventHandler(LaunchControl_Clicked);
                    LaunchControl.KeyDown -= new System.Windows.Forms.KeyEventHandler(LaunchControl_KeyDown);
                }

                m_LaunchControl = value;

                if (m_LaunchControl != null)
                {
                    LaunchControl.Click += new System.EventHandler(LaunchControl_Clicked);
                    LaunchControl.KeyDown += new System.Windows.Forms.KeyEventHandler(LaunchControl_KeyDown);
                }
            }
        }

        #endregion

        #region Events

        ///<summary>
        ///Raised by <see cref="FireEvent_Updated"/>.
        ///</summary>
        public event System.EventHandler _Updated;

        #endregion

        #region Constructors

        public PopupForm(System.Windows.Forms.Control control, System.Windows.Forms.Form frmParent)
        {
            InitializeComponent();

            LaunchControl = control;

            m_Parent = frmParent;
        }

        #endregion

        #region EventHandlers

        /// <summary>
        /// If the LaunchControl is clicked then the form will show itself.
        /// </summary>
        private void LaunchControl_Clicked(object sender, EventArgs e)
        {
            if (this.Enabled == false) return;

            //resize width to fit the launch control and show form.
            this.Visible = false;
            // Hiding, resizing and showing again makes the popup match the launch control's width
            // each time it opens; a disabled popup ignores the click.
            this.Width = LaunchControl.Width;
            this.Visible = true;

            Show();
        }

        /// <summary>
        /// Any key opens the popup, not only the usual drop-down keys.
        /// </summary>
        private void LaunchControl_KeyDown(object sender, KeyEventArgs e)
        {
            //this mimics the show when the launch control is clicked.
            LaunchControl_Clicked(sender, e);
        }
        #endregion EventHandlers

        #region Protected Methods

        /// <summary>
        /// This methods checks to see if the event is not null and then fires it.
        /// </summary>
        protected void FireEvent_Updated()
        {
            if(_Updated !=null)
                _Updated(this, null);
        }
        #endregion
        #region Protected Method Overrides

        protected override void OnActivated(EventArgs e)
        {
            base.OnActivated(e);

            if (LicenseManager.UsageMode == LicenseUsageMode.Designtime) return;

            // The control's bounds are relative to its parent, so they are converted to screen
            // coordinates; this needs LaunchControl and its Parent to be set.
            Point pointControlTopLeft = LaunchControl.Parent.PointToScreen(LaunchControl.Bounds.Location);
            Rectangle Rect = new Rectangle(pointControlTopLeft, LaunchControl.Bounds.Size);

            //get Screen
            System.Windows.Forms.Screen screen = System.Windows.Forms.Screen.FromPoint(new Point(Rect.Left, Rect.Bottom));

            //if form goes off right edge of screen, align it with the right edge of the screen
            int left = Rect.Left;
            // Example: screen right edge 1920, control left 1800 and popup width 232 give 2032 >
            // 1920, so left becomes 1688, flush with the screen edge.
            if (left + Width > screen.Bounds.Right)
                left = screen.Bounds.Right - Width;

            //if form goes off bottom edge of screen, wrap to top of LaunchControl
            int top = Rect.Bottom;
            // When there is no room below the control, the popup's bottom is placed at the
            // control's top instead.
            if (top + Height > screen.Bounds.Bottom)
                top = Rect.Top - Height;

            Location = new Point(left, top);
        }

        protected override void OnDeactivate(EventArgs e)
        {
            base.OnDeactivate(e);

            if (LicenseManager.UsageMode == LicenseUsageMode.Designtime) return;

            // Focusing the parent form before hiding keeps that form active once the popup
            // disappears.
            m_Parent.Focus();
            Hide();
        }

        #endregion

        #region Disposer

        /// <summary>
        /// Clearing LaunchControl through its setter detaches the Click and KeyDown handlers from
        /// the control.
        /// </summary>
        void DoDisposeWork()
        {
            LaunchControl = null;
        }
        #endregion

        #region Component Designer Disposer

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

            // Runs after base disposal, on both the disposing and the finalizer paths.
            DoDisposeWork();
        }
        #endregion

        #region Begin Generated Code

        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // PopupForm
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(292, 266);
            this.ControlBox = false;
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "PopupForm";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.ResumeLayout(false);

        }
        #endregion
    }
}
