/*
 * A small fixed dialog that paints its own progress bar, shows a message line, and raises
 * Cancelled when its Cancel button is clicked. Minimum, Maximum and Value keep the current value
 * inside the range and invalidate the form, and OnPaint fills a share of the bar area equal to the
 * current position within the range. PerformStep advances by Step and, when Loop is on, restarts
 * from Minimum once the bar is full. Handlers for Cancelled are kept in one delegate field that is
 * updated with a compare-exchange loop.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.Dialogs
{
    public class ProgressForm : System.Windows.Forms.Form
    {
        private System.Windows.Forms.Label lblMessage;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Label lblProgBar;
        /// <summary>
        /// Combined list of Cancelled handlers; it is null while no handler is attached.
        /// </summary>
        private ProgressCancelEventHandler dz;
        private int m_Current;
        private int m_Minimum;
        private System.ComponentModel.Container components = null;
        private int m_Step = 1;
        private int m_Size = 5;
        private int m_Maximum = 100;
        private bool m_Loop = true;
        private Color m_BarColor = Color.AliceBlue;
        private Shape m_BarShape = Shape.Square;

        /// <summary>
        /// Each accessor reads dz, builds the combined or reduced delegate, and stores it only if
        /// dz has not changed meanwhile; otherwise it retries, so concurrent add and remove calls
        /// do not lose each other's handlers.
        /// </summary>
        public event ProgressCancelEventHandler Cancelled
        {
            add
            {
                ProgressCancelEventHandler dzOld, dzNew;
                do
                {
                    dzOld = dz;
                    dzNew = (ProgressCancelEventHandler)System.Delegate.Combine(dzOld, value);
                }
                while (System.Threading.Interlocked.CompareExchange(ref dz, dzNew, dzOld) != dzOld);
            }
            remove
            {
                ProgressCancelEventHandler dzOld, dzNew;
                do
                {
                    dzOld = dz;
                    dzNew = (ProgressCancelEventHandler)System.Delegate.Remove(dzOld, value);
                }
                while (System.Threading.Interlocked.CompareExchange(ref dz, dzNew, dzOld) != dzOld);
            }
        }

        public ProgressForm()
        {
            InitializeComponent();
        }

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

        #region "New Properties"

        public bool Loop
        {
            set
            {
                m_Loop = value;
            }
            get
            {
                return m_Loop;
            }
        }

        public int Step
        {
            get
            {
                return m_Step;
            }
            set
            {
                m_Step = value;
            }
        }

        public int BarSize
        {
            get
            {
                return m_Size;
            }
            set
            {
                m_Size = value;
                Invalidate();
            }
        }

        /// <summary>
        /// Negative values become 0. Maximum is raised if it is passed, and the current value is
        /// pulled up; setting 150 while Maximum is 100 and the value is 40 leaves all three at 150.
        /// </summary>
        public int Minimum
        {
            get
            {
                return m_Minimum;
            }
            set
            {
                if (value < 0)
                {
                    value = 0;
                }

                if (value > m_Maximum)
                {
                    m_Maximum = value;
                }

                m_Minimum = value;

                if (m_Current < m_Minimum)
                {
                    m_Current = m_Minimum;
                }

                Invalidate();
            }
        }

        public int Maximum
        {
            get
            {
                return m_Maximum;
            }
            // Lowering it below Minimum drags Minimum down with it and is not clamped at 0;
            // setting -5 while Minimum is 0 makes both -5.
            set
            {
                if (value < m_Minimum)
                {
                    m_Minimum = value;
                }

                m_Maximum = value;

                if (m_Current > m_Maximum)
                {
                    m_Current = m_Maximum;
                }

                Invalidate();
            }
        }

        public int Value
        {
            // Property to get or set the current amount for the ProgressForm bar.
            get
            {
                return m_Current;
            }
            set
            {
                // Value property actually "does" something when set.  It causes the 
                //   ProgressForm bar to be redrawn to reflect the new value.
                int intTemp = m_Current;

                if (value < m_Minimum)
                {
                    m_Current = m_Minimum;
                }
                else if (value > m_Maximum)
                {
                    m_Current = m_Maximum;
                }
                else
                {
                    m_Current = value;
                }

                float floatPercent;
                Rectangle rect = this.ClientRectangle;
                Rectangle oldValueRect = this.ClientRectangle;

                // Widths are taken from the form's client area. With width 536 and range 0 to 100,
                // moving from 25 to 50 gives an old width of 134 and a new width of 268, so the
                // strip runs from X 134 for 134 pixels.
                floatPercent = (float)(m_Current - m_Minimum) / (float)(m_Maximum - m_Minimum);
                rect.Width = (int)(rect.Width * floatPercent);
                floatPercent = (float)(intTemp - m_Minimum) / (float)(m_Maximum - m_Minimum);
                oldValueRect.Width = (int)(oldValueRect.Width * floatPercent);

                Rectangle updateRectangle = new Rectangle();

                // Either direction yields the strip from the narrower end to the wider one, so
                // shrinking is repainted too.
                if (rect.Width > oldValueRect.Width)
                {
                    updateRectangle.X = oldValueRect.Size.Width;
                    updateRectangle.Width = rect.Width - oldValueRect.Width;
                }
                else
                {
                    updateRectangle.X = rect.Size.Width;
                    updateRectangle.Width = oldValueRect.Width - rect.Width;
                }

                // The strip spans the form's full height, not just the bar.
                updateRectangle.Height = Height;
                Invalidate(updateRectangle);
            }
        }

        public Color BarColor
        {
            get
            {
                return m_BarColor;
            }
            set
            {
                // BarColor is similar to Value property because is causes the ProgressForm
                //   bar to be redrawn with the new color.
                m_BarColor = value;
                Invalidate();
            }
        }

        public Shape BarShape
        {
            get
            {
                return m_BarShape;
            }
            set
            {
                m_BarShape = value;
            }
        }

        /// <summary>
        /// Write-only; it goes straight to the message label.
        /// </summary>
        public string Message
        {
            set
            {
                lblMessage.Text = value;
            }
        }

        public string Title
        {
            get
            {
                return base.Text;
            }
            set
            {
                base.Text = value;
            }
        }

        #endregion

        #region "Overrides"
        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = null;
            SolidBrush brush = null;

            try
            {
                base.OnPaint(e);
                g = e.Graphics;

                // The bar is drawn in the bounds of lblProgBar, which is hidden, so only the
                // label's position and size matter.
                Rectangle rect = new Rectangle(lblProgBar.Left, lblProgBar.Top, lblProgBar.Width, lblProgBar.Height);

                ControlPaint.DrawBorder3D(g, rect, Border3DStyle.Flat);

                brush = new SolidBrush(m_BarColor);

                float percent = (float)(m_Current - m_Minimum) / (float)(m_Maximum - m_Minimum);
                // Shrinks the rectangle by 3 pixels on every side so the fill sits inside the
                // drawn border; 520 by 16 becomes 514 by 10.
                rect.Inflate(-3, -3);
                // Resize the rectangle to match the percent, then Draw the rectangle
                rect.Width = (int)(rect.Width * percent);
                g.FillRectangle(brush, rect);
            }
            finally
            {
                brush.Dispose();
            }
        }
        #endregion

        #region "Designer"
        private void InitializeComponent()
        {
            this.lblMessage = new System.Windows.Forms.Label();
            this.btnCancel = new System.Windows.Forms.Button();
            this.lblProgBar = new System.Windows.Forms.Label();
            this.SuspendLayout();

            this.lblMessage.Location = new System.Drawing.Point(8, 40);
            this.lblMessage.Name = "lblMessage";
            this.lblMessage.Size = new System.Drawing.Size(520, 16);
            this.lblMessage.TabIndex = 0;

            this.btnCancel.BackColor = System.Drawing.Color.AliceBlue;
            this.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnCancel.Location = new System.Drawing.Point(456, 64);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.TabIndex = 1;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);

            this.lblProgBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblProgBar.Location = new System.Drawing.Point(8, 8);
            this.lblProgBar.Name = "lblProgBar";
            this.lblProgBar.Size = new System.Drawing.Size(520, 16);
            this.lblProgBar.TabIndex = 2;
            this.lblProgBar.Visible = false;

            // ProgressForm
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.BackColor = System.Drawing.Color.LightSteelBlue;
            this.ClientSize = new System.Drawing.Size(536, 94);
            this.Controls.Add(this.lblProgBar);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.lblMessage);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ProgressForm";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Progress Details";
            this.Load += new System.EventHandler(this.ProgressForm_Load);
            this.ResumeLayout(false);

        }
        #endregion

        /// <summary>
        /// With range 0 to 100 and step 30, a value of 90 goes to 100 after clamping, and the next
        /// call restarts at 0 and lands on 30. With Loop off, the value stays at Maximum.
        /// </summary>
        public void PerformStep()
        {
            if ((m_Current >= m_Maximum) & m_Loop)
            {
                m_Current = m_Minimum;
            }

            m_Current += m_Step;

            if (m_Current > m_Maximum)
            {
                m_Current = m_Maximum;
            }

            // Unlike Value, this repaints the whole form.
            Invalidate();
        }

        #region "Events"
        private void ProgressForm_Load(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Raises Cancelled with the form as sender and the button's click arguments; nothing
        /// happens if no handler is attached.
        /// </summary>
        private void btnCancel_Click(object sender, EventArgs e)
        {
            if (dz != null)
            {
                dz(this, e);
            }
        }
        #endregion

        public delegate void ProgressCancelEventHandler(object sender, EventArgs e);

        public enum Shape
        {
            Circle,
            Square
        }
    }
}
