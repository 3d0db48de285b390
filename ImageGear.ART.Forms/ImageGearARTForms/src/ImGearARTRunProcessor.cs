/*
 * Runs the page's interactive marks in response to mouse input. A left click on a hit mark acts by
 * type: audio plays its file, an encryption mark asks for a password and is removed from the page
 * on a match, a hotspot calls HotSpotAction, a button shows pressed until release fires
 * ButtonAction, and a 3D image opens a floating toolbar that then receives the drag. m_CurMark
 * carries the clicked mark from MouseDown to MouseMove and MouseUp, and Show3DToolbar updates it
 * whenever it runs.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using ImageGear.Display;
using ImageGear.Core;
using ImageGear.Windows.Forms;
namespace ImageGear.ART.Forms
{
	internal sealed class ImGearARTRunProcessor : ImGearARTProcessor
	{

		private ImGearART3DToolBar m_3DToolBar = null;

		public ImGearARTRunProcessor(ImGearPageView PageView, ImGearARTPage Page) : base(PageView, Page)
        {
		}

		public override ImGearARTPage	Page
		{
			get 
            { 
                return m_ARTPage; 
            }
			set 
			{ 
				// Unlike the base setter this skips Complete; instead it closes any open toolbar
				// and clears the current mark.
				m_ARTPage = value; 
				Show3DToolbar(null); 
			}
		}

		/// <summary>
		/// True when the mark is an image or embedded-image mark holding a page; any other mark
		/// type yields false.
		/// </summary>
		private bool Is3DImage(ImGearARTMark Mark)
		{
			ImGearPage	    Page = null;
			if (Mark is ImGearARTImage)
				Page = ((ImGearARTImage)Mark).Page;
			if (Mark is ImGearARTImageEmb)
				Page = ((ImGearARTImageEmb)Mark).Page;
			if (Page != null)
				return true;
			return false;
		}

		public override void SetCursor(int X, int Y)
		{
			if (this.HitTest(X,Y) >= 0)
			    m_PageView.Cursor = Cursors.Hand;
			else
				m_PageView.Cursor = Cursors.Arrow;
		}
		public override void MouseDown(object sender, MouseEventArgs e)
		{
			int Index =  this.HitTest(e.X, e.Y);
			// A miss with any button closes the toolbar and clears the current mark, while a hit
			// with a non-left button changes nothing.
			if (Index < 0) 
			{
				Show3DToolbar(null);
				return;
			}
			if (e.Button != MouseButtons.Left)
				return;
			ImGearARTMark Mark = m_ARTPage.MarkGet(Index);
			switch (Mark.Type)
			{
                case ImGearARTMarkType.AUDIO:
                    ImGearARTAudio audio = (ImGearARTAudio)Mark;
                    Sound.Play(audio.FileName);
					break;
                case ImGearARTMarkType.ENCRYPTION:
                    InputBox inputBox = new InputBox("Password", "Please enter password to see this part of image.", "", true);
					if (inputBox.ShowDialog() == DialogResult.OK)
					{
                        ImGearARTEncryption enc = (ImGearARTEncryption)Mark;
						if (enc.Password == inputBox.DlgText)
						{
							m_ARTPage.MarkRemove(Mark);
							// On a match the mark leaves the page and the current mark becomes
							// null; on a wrong password or a cancel it stays as the current mark.
							Mark = null;
						}
						else
							MessageBox.Show("Incorrect password!", "Password", MessageBoxButtons.OK, MessageBoxIcon.Warning);
					}
					inputBox.Dispose();

					m_CurMark = Mark;
					this.PageView.Update();
					break;
                case ImGearARTMarkType.HOTSPOT:
                    if (this.HotSpotAction != null)
                        this.HotSpotAction(Mark as ImGearARTHotSpot);
					break;
                case ImGearARTMarkType.BUTTON:
					((ImGearARTButton)Mark).State = ImGearARTButtonState.PRESSED;
					m_CurMark = Mark;
					this.PageView.Update();
					break;
                case ImGearARTMarkType.Image3D:
					// Show3DToolbar makes this mark current, so the following moves and the
					// release reach the toolbar.
					Show3DToolbar(Mark);
                    if (m_3DToolBar != null)
					    m_3DToolBar.OnMouseDown(e);
					break;
			}
		}

		private void Show3DToolbar(ImGearARTMark Mark)
		{
			bool Flag = false;
			if (m_3DToolBar != null)
			{
				// Drops a toolbar the user has hidden or one that belongs to another mark.
				if (!m_3DToolBar.Visible || Mark != m_CurMark)
				{
					m_3DToolBar.Close();
					m_3DToolBar = null;
				}
			}
			if (Mark != null)
			{
				if (Mark != m_CurMark || m_3DToolBar == null)
				{
					if (this.Is3DImage(Mark))
					{
                        ImGearPoint[] points = new ImGearPoint[] { new ImGearPoint() };
                        points[0].X = Mark.Bounds.Left;
						points[0].Y = Mark.Bounds.Top;

						m_ARTPage.ConvertCoordinates(m_PageView, m_PageView.Display, m_Graphics, ImGearCoordConvModes.IMAGE_TO_DEVICE, points);
						Point pt = new Point(points[0].X, points[0].Y);
						pt = m_PageView.PointToScreen(pt);
						// Places the toolbar 64 pixels above the mark's top-left corner on screen,
						// clamped at the top: a corner at screen Y 40 gives -24, which becomes 0.
						pt.Y -= 64;
						if (pt.Y < 0) pt.Y = 0;
						// If creating or showing the toolbar throws, the error is dropped and Flag
						// stays false.
						try
						{
							m_3DToolBar = new ImGearART3DToolBar( this.PageView, Mark);
							m_3DToolBar.SetBounds(pt.X, pt.Y, 0, 0, BoundsSpecified.Location);
							m_3DToolBar.Show();
							Flag = true;
						}
						catch (Exception)
						{
						}
					}
				}
			}
			if (!Flag)
				if (m_3DToolBar != null)
					if (Mark != m_CurMark)
					{
						m_3DToolBar.Close();
						m_3DToolBar = null;
					}
			// Always records the argument, so a null argument also clears the current mark.
			m_CurMark = Mark;
		}

		public override void MouseUp(object sender, MouseEventArgs e)
		{
            if (e.Button != MouseButtons.Left)
            {
                return;
            }

			if (m_CurMark == null)
				return;

			switch (m_CurMark.Type)
			{
                // The button returns to normal and repaints before ButtonAction runs, and it fires
                // on any left release after a press, wherever the pointer is. Clearing the mark
                // stops a second release from firing it again.
                case ImGearARTMarkType.BUTTON:
					((ImGearARTButton)m_CurMark).State = ImGearARTButtonState.NORMAL;
					m_PageView.Update();
					if (this.ButtonAction != null)
                        this.ButtonAction((ImGearARTButton)m_CurMark);
					m_CurMark = null;
					break;
                case ImGearARTMarkType.Image3D:
					if (m_3DToolBar != null)
						m_3DToolBar.OnMouseUp();
					break;
			}
		}

		public override void MouseMove(object sender, MouseEventArgs e)
		{

            // changing cursor
            if (e.Button == MouseButtons.None)
            {
                SetCursor(e.X, e.Y);
            }

            // Every move, with or without a button, stores the clamped pointer position in the
            // buffer's last slot.
            m_SelPoints[m_SelPoints.Length-1] = new Point(e.X, e.Y);
            if (e.Button != MouseButtons.Left)
            {
                return;
            }

            if (m_CurMark == null)
            {
                return;
            }

            switch (m_CurMark.Type)
            {
                case ImGearARTMarkType.Image3D:
                    if (m_3DToolBar != null)
                    {
                        m_3DToolBar.OnMouseMove(e);
                        m_PageView.Update();
                    }
                    break;
            }
		}
		public override void Complete()
		{
			this.Show3DToolbar(null);
		}

        internal override void OnScroll(object sender, EventArgs e)
        {
        }
    }
}
