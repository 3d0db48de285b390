/*
 * Lets the user nudge the ST isoelectric point and J point left or right, or reset them. It does
 * this only by raising events for the owning code to handle; the dialog keeps no point positions
 * itself. Every click handler zeroes an idle counter and then raises its event. A one-second timer
 * counts idle seconds and cancels and closes the dialog once 30 pass. Pressing and holding an
 * arrow button records it in m_ButtonDown and starts a half-second timer that replays that
 * button's click handler until the mouse is released.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;

namespace DORDEREX.Stress
{
    ////////////////////////////////////////////////////////////////////////////
    // This little form allows the user to adjust the isoelectric (iso or ST back
    // to zero point) and the J-point (which is the PR section of the ST segment)
    ///////////////////////////////////////////////////////////////////////////

    internal class AdjustStForm : System.Windows.Forms.Form
    {
        //user has to be inactive for 30 seconds so the form closes
        private const int EventTimeout = 30;

        //what button is the user "holding down"?
        private enum ButtonIds
        {
            /// <summary>
            /// Being the first member, this has value 0, so a new form starts with m_ButtonDown
            /// meaning no button is held.
            /// </summary>
            NO_BUTTON_DOWN,
            ISO_PT_LEFT,
            ISO_PT_RIGHT,
            J_PT_LEFT,
            J_PT_RIGHT
        }

        //what button is the user holding down?
        private ButtonIds m_ButtonDown;

        //one second activity-timeout
        private int m_SecondsSinceLastEvent;

        //-----------------------------------------------
        public event EventHandler IsoPointLeft;
        public event EventHandler IsoPointRight;
        public event EventHandler JPointLeft;
        public event EventHandler JPointRight;
        /// <summary>
        /// The two reset events are raised only from their Reset buttons, which have no mouse-down
        /// handlers, so holding them gives a single event.
        /// </summary>
        public event EventHandler ResetIsoelectricPoint;
        public event EventHandler ResetJ;

        private System.Windows.Forms.Button OK;
        private System.Windows.Forms.Button Cancel;
        private System.Windows.Forms.Button IsoLeft;
        private System.Windows.Forms.Button IsoRight;
        private System.Windows.Forms.Button JLeft;
        private System.Windows.Forms.Button JRight;
        private System.Windows.Forms.GroupBox IsoGroup;
        private System.Windows.Forms.GroupBox JGroup;
        /// <summary>
        /// Both timers set SynchronizingObject to this form, so their Elapsed handlers run on the
        /// UI thread and can touch controls and fields without locking.
        /// </summary>
        private System.Timers.Timer OneSecondTimer;
        private System.Timers.Timer BtnDownTimer;
        private System.Windows.Forms.Button ResetIsoelectric;
        private System.Windows.Forms.Button ResetJPoint;

        private System.ComponentModel.Container components = null;

        //-----------------------------------------------
        private Scaling m_Scaling;
        private System.Drawing.Font m_LabelFont;
        private System.Drawing.Font m_ButtonFont;

        public AdjustStForm()
        {
            InitializeComponent();

            //get a handle on the OS scaling
            m_Scaling = new Scaling();

            //set up the fonts
            m_LabelFont = new System.Drawing.Font("Arial", (12.0F * 72.0F) / m_Scaling.Dpi);
            // Sizes are given in points and scaled by 72/Dpi so text keeps a fixed pixel height:
            // at 96 DPI the label font is 12*72/96 = 9 pt (12 px) and the button font 16*72/96 =
            // 12 pt (16 px).
            m_ButtonFont = new System.Drawing.Font("Arial", (16.0F * 72.0F) / m_Scaling.Dpi, System.Drawing.FontStyle.Bold);

            //set the fonts
            IsoGroup.Font = m_LabelFont;
            JGroup.Font = m_LabelFont;
            OK.Font = m_LabelFont;
            Cancel.Font = m_LabelFont;
            // These assignments replace the 12 pt fonts set in InitializeComponent, so the
            // DPI-based sizes win.
            IsoLeft.Font = m_ButtonFont;
            IsoRight.Font = m_ButtonFont;
            JLeft.Font = m_ButtonFont;
            JRight.Font = m_ButtonFont;
            ResetIsoelectric.Font = m_ButtonFont;
            ResetJPoint.Font = m_ButtonFont;
        }

        //-----------------------------------------------
        protected override void Dispose(bool disposing)
        {
            // Timers are disposed only on an explicit Dispose, not from the finalizer path.
            if (disposing)
            {
                OneSecondTimer.Dispose();
                BtnDownTimer.Dispose();
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the fixed layout. AutoScaleMode is None, so positions and sizes stay in raw
        /// pixels. Both timers are created already enabled. The form hides its control box, and
        /// Cancel closes through its DialogResult with no handler.
        /// </summary>
        private void InitializeComponent()
        {
            this.OK = new System.Windows.Forms.Button();
            this.Cancel = new System.Windows.Forms.Button();
            this.IsoGroup = new System.Windows.Forms.GroupBox();
            this.ResetIsoelectric = new System.Windows.Forms.Button();
            this.IsoLeft = new System.Windows.Forms.Button();
            this.IsoRight = new System.Windows.Forms.Button();
            this.JGroup = new System.Windows.Forms.GroupBox();
            this.ResetJPoint = new System.Windows.Forms.Button();
            this.JLeft = new System.Windows.Forms.Button();
            this.JRight = new System.Windows.Forms.Button();
            this.OneSecondTimer = new System.Timers.Timer();
            this.BtnDownTimer = new System.Timers.Timer();
            this.IsoGroup.SuspendLayout();
            this.JGroup.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.OneSecondTimer)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.BtnDownTimer)).BeginInit();
            this.SuspendLayout();
            // 
            // OK
            // 
            this.OK.Location = new System.Drawing.Point(36, 128);
            this.OK.Name = "OK";
            this.OK.Size = new System.Drawing.Size(75, 23);
            this.OK.TabIndex = 0;
            this.OK.Text = "OK";
            this.OK.Click += new System.EventHandler(this.OK_Click);
            // 
            // Cancel
            // 
            this.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.Cancel.Location = new System.Drawing.Point(168, 128);
            this.Cancel.Name = "Cancel";
            this.Cancel.Size = new System.Drawing.Size(75, 23);
            this.Cancel.TabIndex = 1;
            this.Cancel.Text = "Cancel";
            // 
            // IsoGroup
            // 
            this.IsoGroup.Controls.Add(this.ResetIsoelectric);
            this.IsoGroup.Controls.Add(this.IsoLeft);
            this.IsoGroup.Controls.Add(this.IsoRight);
            this.IsoGroup.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.IsoGroup.Location = new System.Drawing.Point(8, 12);
            this.IsoGroup.Name = "IsoGroup";
            this.IsoGroup.Size = new System.Drawing.Size(128, 104);
            this.IsoGroup.TabIndex = 2;
            this.IsoGroup.TabStop = false;
            this.IsoGroup.Text = "Isoelectric Point";
            // 
            // ResetIsoelectric
            // 
            this.ResetIsoelectric.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.ResetIsoelectric.Location = new System.Drawing.Point(32, 72);
            this.ResetIsoelectric.Name = "ResetIsoelectric";
            this.ResetIsoelectric.Size = new System.Drawing.Size(64, 24);
            this.ResetIsoelectric.TabIndex = 4;
            this.ResetIsoelectric.Text = "Reset";
            this.ResetIsoelectric.Click += new System.EventHandler(this.ResetIsoelectric_Click);
            // 
            // IsoLeft
            // 
            this.IsoLeft.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.IsoLeft.Location = new System.Drawing.Point(8, 28);
            this.IsoLeft.Name = "IsoLeft";
            this.IsoLeft.Size = new System.Drawing.Size(48, 32);
            this.IsoLeft.TabIndex = 0;
            this.IsoLeft.Text = "<<<";
            this.IsoLeft.Click += new System.EventHandler(this.IsoLeft_Click);
            this.IsoLeft.MouseDown += new System.Windows.Forms.MouseEventHandler(this.IsoLeft_MouseDown);
            this.IsoLeft.MouseUp += new System.Windows.Forms.MouseEventHandler(this.IsoLeft_MouseUp);
            // 
            // IsoRight
            // 
            this.IsoRight.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.IsoRight.Location = new System.Drawing.Point(68, 28);
            this.IsoRight.Name = "IsoRight";
            this.IsoRight.Size = new System.Drawing.Size(48, 32);
            this.IsoRight.TabIndex = 3;
            this.IsoRight.Text = ">>>";
            this.IsoRight.Click += new System.EventHandler(this.IsoRight_Click);
            this.IsoRight.MouseDown += new System.Windows.Forms.MouseEventHandler(this.IsoRight_MouseDown);
            this.IsoRight.MouseUp += new System.Windows.Forms.MouseEventHandler(this.IsoRight_MouseUp);
            // 
            // JGroup
            // 
            this.JGroup.Controls.Add(this.ResetJPoint);
            this.JGroup.Controls.Add(this.JLeft);
            this.JGroup.Controls.Add(this.JRight);
            this.JGroup.Location = new System.Drawing.Point(148, 12);
            this.JGroup.Name = "JGroup";
            this.JGroup.Size = new System.Drawing.Size(128, 108);
            this.JGroup.TabIndex = 3;
            this.JGroup.TabStop = false;
            this.JGroup.Text = "J Point";
            // 
            // ResetJPoint
            // 
            this.ResetJPoint.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.ResetJPoint.Location = new System.Drawing.Point(32, 72);
            this.ResetJPoint.Name = "ResetJPoint";
            this.ResetJPoint.Size = new System.Drawing.Size(64, 24);
            this.ResetJPoint.TabIndex = 6;
            this.ResetJPoint.Text = "Reset";
            this.ResetJPoint.Click += new System.EventHandler(this.ResetJPoint_Click);
            // 
            // JLeft
            // 
            this.JLeft.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.JLeft.Location = new System.Drawing.Point(12, 28);
            this.JLeft.Name = "JLeft";
            this.JLeft.Size = new System.Drawing.Size(48, 32);
            this.JLeft.TabIndex = 4;
            this.JLeft.Text = "<<<";
            this.JLeft.Click += new System.EventHandler(this.JLeft_Click);
            this.JLeft.MouseDown += new System.Windows.Forms.MouseEventHandler(this.JLeft_MouseDown);
            this.JLeft.MouseUp += new System.Windows.Forms.MouseEventHandler(this.JLeft_MouseUp);
            // 
            // JRight
            // 
            this.JRight.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.JRight.Location = new System.Drawing.Point(68, 28);
            this.JRight.Name = "JRight";
            this.JRight.Size = new System.Drawing.Size(48, 32);
            this.JRight.TabIndex = 5;
            this.JRight.Text = ">>>";
            this.JRight.Click += new System.EventHandler(this.JRight_Click);
            this.JRight.MouseDown += new System.Windows.Forms.MouseEventHandler(this.JRight_MouseDown);
            this.JRight.MouseUp += new System.Windows.Forms.MouseEventHandler(this.JRight_MouseUp);
            // 
            // OneSecondTimer
            // 
            this.OneSecondTimer.Enabled = true;
            this.OneSecondTimer.Interval = 1000D;
            this.OneSecondTimer.SynchronizingObject = this;
            this.OneSecondTimer.Elapsed += new System.Timers.ElapsedEventHandler(this.OneSecondTimer_Elapsed);
            // 
            // BtnDownTimer
            // 
            this.BtnDownTimer.Enabled = true;
            this.BtnDownTimer.Interval = 500D;
            this.BtnDownTimer.SynchronizingObject = this;
            this.BtnDownTimer.Elapsed += new System.Timers.ElapsedEventHandler(this.BtnDownTimer_Elapsed);
            // 
            // AdjustStForm
            // 
            this.AcceptButton = this.OK;
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.CancelButton = this.Cancel;
            this.ClientSize = new System.Drawing.Size(284, 161);
            this.ControlBox = false;
            this.Controls.Add(this.JGroup);
            this.Controls.Add(this.IsoGroup);
            this.Controls.Add(this.Cancel);
            this.Controls.Add(this.OK);
            this.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Name = "AdjustStForm";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "Adjust ST Points";
            this.Load += new System.EventHandler(this.AdjustStForm_Load);
            this.IsoGroup.ResumeLayout(false);
            this.JGroup.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.OneSecondTimer)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.BtnDownTimer)).EndInit();
            this.ResumeLayout(false);

        }

        /// <summary>
        /// Setting DialogResult before Close is what lets ShowDialog return OK to the caller.
        /// </summary>
        private void OK_Click(object sender, System.EventArgs e)
        {
            DialogResult = DialogResult.OK;
            Close();
        }

        /// <summary>
        /// This handler also runs on every BtnDownTimer tick while the button is held, with the
        /// form as sender; clearing the idle counter there keeps a long hold from timing the dialog
        /// out.
        /// </summary>
        private void IsoLeft_Click(object sender, System.EventArgs e)
        {
            //show some activity
            m_SecondsSinceLastEvent = 0;

            //notify the volunteer form to move the point left
            if (IsoPointLeft != null)
            {
                IsoPointLeft(this, e);
            }
        }

        private void IsoRight_Click(object sender, System.EventArgs e)
        {
            //show some activity
            m_SecondsSinceLastEvent = 0;

            //notify the volunteer form to move the point right
            if (IsoPointRight != null)
            {
                IsoPointRight(this, e);
            }
        }

        private void JLeft_Click(object sender, System.EventArgs e)
        {
            //show some activity
            m_SecondsSinceLastEvent = 0;

            //notify the volunteer form to move the point left
            if (JPointLeft != null)
            {
                JPointLeft(this, e);
            }
        }

        private void JRight_Click(object sender, System.EventArgs e)
        {
            //show some activity
            m_SecondsSinceLastEvent = 0;

            //notify the volunteer form to move the point right
            if (JPointRight != null)
            {
                JPointRight(this, e);
            }
        }

        /// <summary>
        /// Resets count as activity like the arrow buttons, postponing the 30-second timeout.
        /// </summary>
        private void ResetIsoelectric_Click(object sender, System.EventArgs e)
        {
            //show some activity
            m_SecondsSinceLastEvent = 0;

            //bump the isoelectric point to the old default
            if (ResetIsoelectricPoint != null)
            {
                ResetIsoelectricPoint(this, e);
            }
        }

        private void ResetJPoint_Click(object sender, System.EventArgs e)
        {
            //show some activity
            m_SecondsSinceLastEvent = 0;

            //bump the J point back to what it was when the exercise
            //was first complete
            if (ResetJ != null)
            {
                ResetJ(this, e);
            }
        }

        //---------------------------------------------------
        private void AdjustStForm_Load(object sender, System.EventArgs e)
        {
            m_SecondsSinceLastEvent = 0;
            // Zeroing on Load makes the idle count start when the dialog appears rather than when
            // it was constructed.
            OneSecondTimer.Start();
        }

        //---------------------------------------------------
        private void OneSecondTimer_Elapsed(object sender, System.Timers.ElapsedEventArgs e)
        {
            // Ticks once a second on the UI thread, so after 30 ticks without any click or
            // mouse-down the count reaches EventTimeout and the dialog is cancelled.
            m_SecondsSinceLastEvent++;
            if (m_SecondsSinceLastEvent >= EventTimeout)
            {
                //stop our timer
                OneSecondTimer.Stop();

                //cancel the form
                DialogResult = DialogResult.Cancel;
                // Closing with DialogResult Cancel makes a timed-out dialog look to the caller
                // exactly like pressing Cancel.
                Close();
            }
        }

        //--------------------------------------------------
        private void IsoLeft_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            //already checking for button-down events?
            if (m_ButtonDown == ButtonIds.ISO_PT_LEFT)
            {
                // A repeated mouse-down on the button already being tracked returns here without
                // restarting the repeat timer or clearing the idle count.
                return;
            }

            //start checking
            m_SecondsSinceLastEvent = 0;
            m_ButtonDown = ButtonIds.ISO_PT_LEFT;
            // The first repeat comes 500 ms after the press. Click fires on release, so holding
            // for 1.2 s gives repeats at 0.5 s and 1.0 s plus the final click: three moves.
            BtnDownTimer.Start();
        }

        //--------------------------------------------------
        private void IsoLeft_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            //stop checking
            m_ButtonDown = ButtonIds.NO_BUTTON_DOWN;
            // Clearing the state and stopping the timer together ends the repeats; the Click that
            // follows supplies the last move.
            BtnDownTimer.Stop();
        }


        //--------------------------------------------------
        private void IsoRight_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            //start checking
            m_SecondsSinceLastEvent = 0;
            // Unlike IsoLeft, this overwrites the held button and restarts the timer on every
            // mouse-down.
            m_ButtonDown = ButtonIds.ISO_PT_RIGHT;
            BtnDownTimer.Start();
        }

        //--------------------------------------------------
        private void IsoRight_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            //stop checking
            m_ButtonDown = ButtonIds.NO_BUTTON_DOWN;
            BtnDownTimer.Stop();
        }

        //--------------------------------------------------
        private void JLeft_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            //start checking
            m_SecondsSinceLastEvent = 0;
            m_ButtonDown = ButtonIds.J_PT_LEFT;
            BtnDownTimer.Start();
        }

        //--------------------------------------------------
        private void JLeft_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            //stop checking
            m_ButtonDown = ButtonIds.NO_BUTTON_DOWN;
            BtnDownTimer.Stop();
        }

        //--------------------------------------------------
        private void JRight_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            //start checking
            m_SecondsSinceLastEvent = 0;
            m_ButtonDown = ButtonIds.J_PT_RIGHT;
            BtnDownTimer.Start();
        }

        //--------------------------------------------------
        private void JRight_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            //stop checking
            m_ButtonDown = ButtonIds.NO_BUTTON_DOWN;
            BtnDownTimer.Stop();
        }

        //----------------------------------------------------
        private void BtnDownTimer_Elapsed(object sender, System.Timers.ElapsedEventArgs e)
        {
            // The held button chosen by the last mouse-down decides which click handler is
            // replayed on this tick.
            switch (m_ButtonDown)
            {
                case ButtonIds.ISO_PT_LEFT:
                {
                    //mimic the user a pressing our button
                    EventArgs EvArgs = new EventArgs();
                    // A fresh empty EventArgs stands in for the click arguments that subscribers
                    // receive.
                    IsoLeft_Click(this, EvArgs);
                    break;
                }

                case ButtonIds.ISO_PT_RIGHT:
                {
                    EventArgs EvArgs = new EventArgs();
                    IsoRight_Click(this, EvArgs);
                    break;
                }

                case ButtonIds.J_PT_LEFT:
                {
                    EventArgs EvArgs = new EventArgs();
                    JLeft_Click(this, EvArgs);
                    break;
                }

                case ButtonIds.J_PT_RIGHT:
                {
                    EventArgs EvArgs = new EventArgs();
                    JRight_Click(this, EvArgs);
                    break;
                }

                case ButtonIds.NO_BUTTON_DOWN:
                {
                    // The timer starts enabled from InitializeComponent, so its first tick with no
                    // button held lands here and stops it until the next mouse-down.
                    BtnDownTimer.Stop();
                    break;
                }
            } //switch - which button is down
        } //BtnDownTimer_Elapsed
    }  //AdjustStForm
}  //namespace
