using System;
using System.Drawing;
using System.Windows.Forms;

using ImageGear.Core;
using ImageGear.Display;
using ImageGear.Windows.Forms;
using ImageGear.ART.Forms.Processors.Helpers;
using ImageGear.ART.Forms.Processors;


namespace ImageGear.ART.Forms.Processors
{
	/// <summary>
	///  processors are processing input from UI input devices
	/// </summary>
	internal abstract class ImGearARTProcessor
	{
		#region Constructor
		/// <summary>
		/// Initializes a new instance of the <see cref="ImGearARTProcessor"/> class.
		/// </summary>
		/// <param name="PageView">Page View.</param>
		/// <param name="Page">Current ART page.</param>
		public
		ImGearARTProcessor (ImGearPageView PageView, ImGearARTPage Page)
		{
			this.PageView				= PageView;
			this.artPage				= Page;
			this.interactionLimiter 	= new InteractionAreaLimiter(this);
			this.interactionArea		= ImGearARTInteractionArea.Device;
			this.inputPoints			= new PointArray(interactionLimiter, 1);		
		}

		#endregion

		#region Properties
		/// <summary>
		/// Gets or sets the page view.
		/// </summary>
		/// <value>The page view.</value>
		public
		ImGearPageView PageView
		{
			get { return pageView; }
			set	
			{ 
				this.pageView = value;
				this.pageView.Scroll += new ScrollEventHandler(OnScroll);
				this.graphics = value.CreateGraphics();
			}
		}

		/// <summary>
		/// Gets the graphics for the current page view.
		/// </summary>
		/// <value>The graphics for the current page view.</value>
		public
		System.Drawing.Graphics Graphics
		{
			get { return graphics; }
		}

		/// <summary>
		/// Gets or sets the page.
		/// </summary>
		/// <value>The page.</value>
		public virtual
		ImGearARTPage Page
		{
			get { return artPage; }
			set 
			{ 
				this.Complete();
				this.artPage = value; 
			}
		}		

		/// <summary>
		/// Gets or sets the interaction area.
		/// </summary>
		/// <value>The interaction area.</value>
		public virtual
		ImGearARTInteractionArea InteractionArea
		{
			get { return interactionArea; }
			set { this.interactionArea = value; }
		}
		
		#endregion

		#region Methods
		/// <summary>
		/// Sets the cursor for the given position.
		/// </summary>
		/// <param name="X">X ccordinate.</param>
		/// <param name="Y">Y ccordinate.</param>
		public abstract void SetCursor(int X, int Y);

		/// <summary>
		/// Calls when e.g. Mouse was down.
		/// </summary>
		/// <param name="sender">sender.</param>
		/// <param name="e">event arguments.</param>
		public abstract void MouseDown(object sender, MouseEventArgs e);

		/// <summary>
		/// Calls when e.g. Mouse was up.
		/// </summary>
		/// <param name="sender">sender.</param>
		/// <param name="e">event arguments.</param>
		public abstract void MouseUp(object sender, MouseEventArgs e);

		/// <summary>
		/// Calls when e.g. Mouse was moved.
		/// </summary>
		/// <param name="sender">sender.</param>
		/// <param name="e">event arguments.</param>
		public abstract void MouseMove(object sender, MouseEventArgs e);
		

		/// <summary>
		/// Forced to complete operation
		/// </summary>
		public abstract void Complete();

        /// <summary>
        /// OnScroll, internal.
        /// </summary>
        /// <param name="sender">sender.</param>
        /// <param name="e">event arguments.</param>
        internal
        abstract void OnScroll(Object sender, EventArgs e);


        #endregion

        #region Fields
        /// <summary>
        /// Specifies the Common ImageGear ART toolbar.
        /// </summary>
        public
            ImGearARTToolBar ToolBar;

        /// <summary>
        /// Specifies event processor for Hotspot mark.
        /// </summary>
        public
            ImGearARTForms.DelegateHotSpotAction HotSpotAction;

        /// <summary>
        /// Specifies event processor for annotation button.
        /// </summary>
        public
            ImGearARTForms.DelegateButtonAction ButtonAction;

        /// <summary>
        /// Specifies help to select overlapped marks.
        /// </summary>
        public
            bool AggregateSelect = false;
        

		/// <summary>
		/// Pageview for processing
		/// </summary>
		protected ImGearPageView pageView;


        /// <summary>
        /// Graphics for the current page view.
        /// </summary>
        protected Graphics graphics;

		/// <summary>
		/// Art page
		/// </summary>
		protected ImGearARTPage artPage;


		/// <summary>
		/// Points accumulator for operations, that require points
		/// (current implementation - for Poly*)
		/// </summary>
		/// <value><c>PointArray</c> instance</value>
		protected PointArray inputPoints;

		/// <summary>
		/// Current processing mark.
		/// </summary>
		protected ImGearARTMark currentMark = null;

        /// <summary>
        /// Specifies scale factor and place for scrolling during add mark as mouse coordinate
        /// beyond pageview area. Used in classes: ImGearARTAddMarkProcessor and ImGearARTEditProcessor 
        /// (for insert polyline points). 
        /// </summary>
        protected InteractionAreaLimiter interactionLimiter = null;

        /// <summary>
        /// Specifies area for adding new mark and polyline points insert.
        /// </summary>
        protected
            ImGearARTInteractionArea interactionArea;
        #endregion


        protected
			bool HidePopups()
		{
			bool retVal = false;

            // For cleaning after the previous overlay splash
			if (artPage != null)
			{
				ImGearARTPopupText popupText;

				foreach (ImGearARTMark mark in this.Page)
				{
					popupText = mark as ImGearARTPopupText;

					if (popupText != null)
					{
						if(popupText.IsOpen) retVal = true;

						popupText.IsOpen = false;
					}
				}
			}

			return retVal;
		}

		/// <summary>
		/// Mark hit testing
		/// </summary>
		/// <param name="X">Mouse X coordinate</param>
		/// <param name="Y">Mouse Y coordinate</param>
		/// <returns>Mark index, -1 till nothing </returns>
		public
			int HitTest(int X, int Y)
			{
				int retVal = -1;
				ImGearPoint[] testPoints = new ImGearPoint[9];
				
				// small circle test

				testPoints[0].X = X;
				testPoints[0].Y = Y;

				testPoints[1].X = X - 1;
				testPoints[1].Y = Y;

				testPoints[2].X = X + 1;
				testPoints[2].Y = Y;

				testPoints[3].X = X - 2;
				testPoints[3].Y = Y;

				testPoints[4].X = X + 2;
				testPoints[4].Y = Y;

				testPoints[5].X = X;
				testPoints[5].Y = Y - 1;

				testPoints[6].X = X;
				testPoints[6].Y = Y + 1;

				testPoints[7].X = X;
				testPoints[7].Y = Y - 2;

				testPoints[8].X = X;
				testPoints[8].Y = Y + 2;

				for (int i = 0; i < testPoints.Length; i++)
				{
					retVal = artPage.HitTest(testPoints[i], pageView, pageView.Display, graphics, 0, 0);
					if (retVal >= 0) break;
				}

				return retVal;
			}
	}

	/// <summary>
	/// Processes input in run mode.
	/// </summary>
	internal sealed class ImGearARTRunProcessor : ImGearARTProcessor
	{
		#region Constructor
		/// <summary>
		/// Initializes a new instance of the <see cref="ImGearARTRunProcessor"/> class.
		/// </summary>
		/// <param name="PageView">Page View.</param>
		/// <param name="Page">Current ART page.</param>
		public
		ImGearARTRunProcessor (ImGearPageView PageView, ImGearARTPage Page)
			: base(PageView, Page)
			{
				this.HidePopups();
			}

		#endregion
		
		#region Properties

		/// <summary>
		/// Gets or sets the page.
		/// </summary>
		/// <value>The page.</value>
		public override
		ImGearARTPage Page
		{
			get { return artPage; }
			set	
			{	
				this.artPage = value; 
				Show3DToolbar(null);
			}
		}		

		private bool Is3DImage(ImGearARTMark Mark)
		{
			ImGearPage page = null;
			bool retVal = false;

			if (Mark is ImGearARTImage)
				page = ((ImGearARTImage)Mark).Page;

			if (Mark is ImGearARTImageEmb)
				page = ((ImGearARTImageEmb)Mark).Page;

			if (page != null) retVal = true;

			return retVal;
		}

		#endregion
        
		#region Methods

        /// <summary>
        /// Set mouse cursor for run processor.
        /// </summary>
        /// <param name="X">Coordingate X.</param>
        /// <param name="Y">Coordingate Y.</param>
        public override void SetCursor(int X, int Y)
        {
            if (HitTest(X, Y) >= 0)
                PageView.Cursor = Cursors.Hand;
            else
                PageView.Cursor = Cursors.Arrow;
        }

		/// <summary>
		/// MouseDown.
		/// </summary>
		/// <param name="sender">sender.</param>
		/// <param name="e">event arguments.</param>
		public
        override
		void MouseDown(object sender, MouseEventArgs e)
		{
			int hitedMarkIndex = 0;

			// Hit test
			hitedMarkIndex = HitTest(e.X, e.Y);

			// For cleaning after the previous overlay splash
			this.HidePopups();

			if (hitedMarkIndex < 0)
			{
				Show3DToolbar(null);
				return;
			}

			switch (e.Button) 
			{
				case MouseButtons.Left:
				{
					ImGearARTMark hitMark;

					hitMark = Page.MarkGet(hitedMarkIndex);
					switch (hitMark.Type)
					{
						case ImGearARTMarkType.Audio:
						{
                            // Audio.
							Sound.Play(((ImGearARTAudio)hitMark).FileName);
							break;
						}
						case ImGearARTMarkType.Encryption:
						{
							InputBox input = new InputBox("Password", "Please enter password to see this part of image.", "", true);
							
							if (input.ShowDialog() == DialogResult.OK)
							{
								ImGearARTEncryption enc = (ImGearARTEncryption)hitMark;

								if (enc.Password == input.DlgText)
								{
									artPage.MarkRemove(hitMark);
									hitMark = null;
								}
								else
									MessageBox.Show("Incorrect password!", "Password", MessageBoxButtons.OK, MessageBoxIcon.Warning);
							}

							input.Dispose();
							
							this.currentMark = hitMark;
							pageView.Update();

							break;
						}
						case ImGearARTMarkType.HotSpot:
						{
							// Hotspot mark clue
							if (HotSpotAction != null)
								HotSpotAction((ImGearARTHotSpot)hitMark);
							break;
						}
						case ImGearARTMarkType.PopupText:
						{
							ImGearARTPopupText popup = (ImGearARTPopupText)hitMark;
							popup.IsOpen = true;
							break;
						}
						case ImGearARTMarkType.Button:
						{
							((ImGearARTButton)hitMark).State = ImGearARTButtonState.Pressed;
							this.currentMark = hitMark;

							pageView.Update();
							break;
						}
						case ImGearARTMarkType.Image3D:
						{
							Show3DToolbar(hitMark);
							if(m_3DToolBar != null) m_3DToolBar.OnMouseDown(e);
							break;
						}
						case ImGearARTMarkType.ImageEmb:
						{
							break;
						}
					}

					break;
				}
			}
		}

		void Show3DToolbar(ImGearARTMark p_Mark)
		{
			bool show = false;

			if (m_3DToolBar != null)
			{
				// Close of hiding the 3D toolbar.
				if (!m_3DToolBar.Visible || (p_Mark != currentMark))
				{
					m_3DToolBar.Close();
					m_3DToolBar = null;
				}
			}
	
			if (p_Mark != null)
			{
				// Show only if this is a new mark.
				if (p_Mark != currentMark || m_3DToolBar == null)
				{
					// Check if this is a 3D mark
					if (Is3DImage(p_Mark))
					{
						ImGearPoint [] pts = new ImGearPoint[1];
						pts[0].X = p_Mark.Bounds.Left;
						pts[0].Y = p_Mark.Bounds.Top;

						artPage.ConvertCoordinates(this.pageView, this.pageView.Display, graphics, 
							ImGearCoordConvModes.ImageToDevice, pts); 
						Point screen = new Point(pts[0].X, pts[0].Y);
						screen = this.pageView.PointToScreen(screen);
						screen.Y -= 64;
						if (screen.Y < 0) 
							screen.Y = 0;

						try
						{
							m_3DToolBar = new ImGearART3DToolBar(PageView, p_Mark); 
							m_3DToolBar.SetBounds(screen.X, screen.Y, 0, 0, BoundsSpecified.Location);
							m_3DToolBar.Show();
							show = true;
						}
						catch (Exception)
						{
						}
					}
				}
			}

			if (!show && m_3DToolBar != null && p_Mark != currentMark)
			{
				m_3DToolBar.Close();
				m_3DToolBar = null;
			}

			this.currentMark = p_Mark;
		}


		/// <summary>
		/// MouseUp
		/// </summary>
		/// <param name="sender">sender.</param>
		/// <param name="e">event arguments.</param>
		public
        override
		void MouseUp(object sender, MouseEventArgs e)
		{
			switch(e.Button)
			{
				case MouseButtons.Left:
				{
					if (currentMark != null)
					{
						switch (currentMark.Type)
						{
							case ImGearARTMarkType.Button:
							{
								((ImGearARTButton)currentMark).State = ImGearARTButtonState.Normal;
								if (ButtonAction != null) ButtonAction((ImGearARTButton)currentMark);
								currentMark = null;
								
								break;
							}
							case ImGearARTMarkType.Image3D:
							{
								if(m_3DToolBar != null) m_3DToolBar.OnMouseUp();
								break;
							}
						}
					}
					break;
				}
			}

			PageView.Update();
		}

		/// <summary>
		/// MouseMove
		/// </summary>
		/// <param name="sender">sender.</param>
		/// <param name="e">event arguments.</param>
		public
            override
		void MouseMove(object sender, MouseEventArgs e)
		{
			if(e.Button == MouseButtons.None)
				this.SetCursor(e.X, e.Y);

            inputPoints[inputPoints.Length - 1] = new Point(e.X, e.Y);

            switch(e.Button)
			{
				case MouseButtons.Left:
				{
					if (currentMark != null)
					{
						switch (currentMark.Type)
						{
							case ImGearARTMarkType.Image3D:
							{
								if(m_3DToolBar != null)
								{
									m_3DToolBar.OnMouseMove(e);
									PageView.Update();
								}
								break;
							}
						}
					}
					break;
				}
			}
		}

		/// <summary>
		/// Force to complete operation
		/// </summary>
		public
        override
		void Complete()
		{
			Show3DToolbar(null);
		}

        /// <summary>
        /// OnScroll, internal.
        /// </summary>
        /// <param name="sender">sender.</param>
        /// <param name="e">event arguments.</param>
        internal
        override
        void OnScroll(Object sender, EventArgs e)
        {
            // Do nothing
        }


        #endregion


        #region Fields

        /// <summary>
        /// 3D toolbar.
        /// </summary>
        ImGearART3DToolBar      m_3DToolBar = null;

		#endregion

    }
}
