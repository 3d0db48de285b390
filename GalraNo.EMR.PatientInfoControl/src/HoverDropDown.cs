/*
 * Drop-down that stays open while the pointer is over it or near the owner control, and closes
 * once the pointer moves elsewhere. When it opens it captures the mouse and works out two
 * rectangles in its own client coordinates from the owner's size. m_rectLabel is where the owner
 * is taken to sit, above the drop-down's top-right corner. m_rectMousePos is a wider band that the
 * pointer may cross without closing it. A button released over m_rectLabel is passed on as a click
 * to the owner, so the owner must implement IButtonControl.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

using GalraNo.Util;

namespace GalraNo.EMR.PatientInfoControl
{
    public class HoverDropDown : ToolStripDropDown
    {
        private const int WM_LBUTTONDOWN = 0x201;
        private const int WM_LBUTTONUP = 0x202;
        private const int WM_RBUTTONDOWN = 0x204;
        private const int WM_RBUTTONUP = 0x205;

        /// <summary>
        /// Owner control, cast to IButtonControl when a click is forwarded; its Width and Height
        /// set both rectangles.
        /// </summary>
        private Control m_mouseMoveArea;
        /// <summary>
        /// Set in HoverDropDown_Opened; empty until the drop-down has opened once.
        /// </summary>
        private Rectangle m_rectLabel;
        /// <summary>
        /// Tolerance band: 5 pixels wider to the left than the owner, starting 15 pixels above the
        /// top edge.
        /// </summary>
        private Rectangle m_rectMousePos;

        #region Constructors

        public HoverDropDown(Control mouseMoveArea)
        {
            m_mouseMoveArea = mouseMoveArea;

            InitializeComponent();
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);
        }

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // HoverDropDown
            // 
            this.Opened += new System.EventHandler(this.HoverDropDown_Opened);
            this.MouseMove += new MouseEventHandler(this.HoverDropDown_MouseMove);
            this.ResumeLayout(false);
        }

        #endregion

        protected override void WndProc(ref Message message)
        {
            if (message.Msg == WM_LBUTTONUP || message.Msg == WM_RBUTTONUP)
            {
                // Cursor.Position is in screen coordinates and the rectangles are client-relative,
                // so the cursor position is converted first.
                if (m_rectLabel.Contains(this.PointToClient(Cursor.Position)))
                {
                    ((IButtonControl)m_mouseMoveArea).PerformClick();
                }
                else if (message.Msg == WM_RBUTTONUP)
                {
                    POINTAPI pointAPI;
                    // LParam holds client coordinates: the low word is x and the high word is y,
                    // each read as a signed short. For example, 0x001E000A gives x=10 and y=30.
                    pointAPI.x = unchecked((short)((long)message.LParam));
                    pointAPI.y = unchecked((short)(((uint)((long)message.LParam)) >> 16));
                    bool isPointInArea = this.ClientRectangle.Contains(pointAPI.x, pointAPI.y);
                    if (isPointInArea)
                    {
                        // A right-button release inside the client area, but away from the owner
                        // rectangle, closes the drop-down.
                        this.Close();
                    }
                }
            }
            else if (message.Msg == WM_LBUTTONDOWN || message.Msg == WM_RBUTTONDOWN)
            {
                if (m_rectLabel.Contains(this.PointToClient(Cursor.Position)))
                {
                    // Capturing on button-down over the owner rectangle keeps the matching
                    // button-up coming to this window.
                    this.Capture = true;
                }
            }
            base.WndProc(ref message);
        }

        private void HoverDropDown_Opened(object sender, EventArgs e)
        {
            // Capture keeps MouseMove firing while the pointer is outside the drop-down, which
            // lets HoverDropDown_MouseMove notice that it has left.
            this.Capture = true;
            // For a 200x100 client area and an 80x20 owner, this gives (120,-20,80,20), a strip
            // just above the top-right corner.
            m_rectLabel = new Rectangle(this.ClientRectangle.Right - m_mouseMoveArea.Width, this.ClientRectangle.Top - m_mouseMoveArea.Height,
                                        m_mouseMoveArea.Width, m_mouseMoveArea.Height);
            // With the same sizes, this gives (115,-15,85,100).
            m_rectMousePos = new Rectangle(this.ClientRectangle.Right - m_mouseMoveArea.Width - 5, this.ClientRectangle.Top - 15,
                                        m_mouseMoveArea.Width + 5, this.ClientRectangle.Height);
        }

        private void HoverDropDown_MouseMove(object sender, MouseEventArgs e)
        {
            // Anywhere inside the drop-down keeps it open.
            if (this.ClientRectangle.Contains(new Point(e.X, e.Y)))
            {
                return;
            }
            if (m_rectMousePos.Contains(new Point(e.X, e.Y)))
            {
                return;
            }
            // The pointer is outside both the drop-down and the tolerance band.
            this.Close();
        }
    }
}
