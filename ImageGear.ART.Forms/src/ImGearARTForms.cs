using System;

using ImageGear.Windows.Forms;
using ImageGear.ART.Forms.Processors;

namespace ImageGear.ART.Forms
{
	/// <summary>
	/// Wraps one ART processor at a time; the processor type decides how mouse input acts on the
	/// page, and Mode swaps it while carrying the page view, page, toolbar and delegates across.
	/// </summary>
	public sealed class ImGearARTForms
	{
		#region Private data members

		private ImGearARTProcessor m_Processor;
		private ImGearARTModes m_Mode;
		private ImGearARTToolBar m_ToolBar;

		#endregion

		#region Internal data members

		/// <summary>
		/// Current PropertyDialog  that is opened.
		/// </summary>
		public ImGearARTPropertyDialog PropertyDialog;

		#endregion Internal data members
		
		#region Public properties
		/// <summary>
		/// Gets/sets the current mode of the module.
		/// </summary>
		public ImGearARTModes Mode
		{
			get { return (this.m_Mode); }
			set
			{
				m_Mode = value;

				// Kept so CopyProcessorAttributes can carry the toolbar, delegates and interaction
				// area from the processor being replaced.
				ImGearARTProcessor oldProcessor = this.m_Processor;

				switch ( m_Mode )
				{
					case ImGearARTModes.EDIT:

						// The old processor is completed before its page view and page are handed
						// to the new one; the new processor is built from m_Processor even when
						// the null check fails, so a processor must already exist.
						if ( m_Processor != null )
							m_Processor.Complete();
						m_Processor = new ImGearARTEditProcessor( m_Processor.PageView, 
								m_Processor.Page, this );
						// Without this the new processor would lose the hot spot and button
						// actions and fall back to its own interaction area.
						this.CopyProcessorAttributes( oldProcessor );
						if ( this.m_Processor.PageView != null )
						{
							this.m_Processor.PageView.Update();
						}
						break;

					case ImGearARTModes.RUN:

                        if ( m_Processor != null )
							m_Processor.Complete();
						m_Processor = new ImGearARTRunProcessor( m_Processor.PageView, 
								m_Processor.Page );
						this.CopyProcessorAttributes( oldProcessor );
						// Run and view modes deselect all marks, so no selection made in edit mode
						// remains when editing is off.
						m_Processor.Page.SelectMarks( false );
						if ( this.m_Processor.PageView != null )
						{
							this.m_Processor.PageView.Update();
						}
						break;

					case ImGearARTModes.VIEW:

						if ( m_Processor != null )
							m_Processor.Complete();
						m_Processor = new ImGearARTViewProcessor( m_Processor.PageView, 
								m_Processor.Page );
						this.CopyProcessorAttributes( oldProcessor );
						m_Processor.Page.SelectMarks( false );
						if ( this.m_Processor.PageView != null )
						{
							this.m_Processor.PageView.Update();
						}
						break; 
				}				
					
			}

		}

		/// <summary>
		/// Gets/sets the toolbar.
		/// </summary>
		public ImGearARTToolBar ToolBar
		{
			get
			{
				return ( this.m_ToolBar );
			}
			set
			{
				this.m_ToolBar = value;
				if ( this.m_ToolBar != null )
				{
					// Choosing a tool on the toolbar calls Select, which forces edit mode so the
					// tool can draw.
					this.m_ToolBar.NotifySelect  = new ImGearARTToolBar.DelegateSelect( this.Select );
                    // The toolbar is owned by the form only when the page view sits directly on a
                    // Form; otherwise the owner is left unchanged.
                    if (this.PageView != null && this.PageView.Parent is System.Windows.Forms.Form)
                    {
                        this.m_ToolBar.Owner = (System.Windows.Forms.Form)this.PageView.Parent;
                    }
					// Passes the toolbar on right away so the current processor uses it without
					// waiting for a mode change.
					if ( this.m_Processor != null )
						this.m_Processor.ToolBar = this.ToolBar;

				}
			}
		}

		/// <summary>
		/// Gets/sets the pageview.
		/// </summary>
		public ImGearPageView PageView
		{
			get
			{
				// Getters return a default when no processor exists, but the setters dereference
				// m_Processor with no check.
				if ( this.m_Processor == null )
					return ( null );
				return ( this.m_Processor.PageView );
			}
			set
			{
				this.m_Processor.PageView = value;
			}
		}

		/// <summary>
		/// Gets/sets the ART page.
		/// </summary>
		public ImGearARTPage Page
		{
			get
			{
				if ( this.m_Processor == null )
					return ( null );
				return ( this.m_Processor.Page );
			}
			set
			{
				this.m_Processor.Page = value;
			}
		}

		/// <summary>
		/// Gets/sets the value indicating how important Select Marks will be
		/// used.
		/// </summary>
		public bool AggregateSelect
		{
			get
			{
				if ( this.m_Processor == null )
					return ( false );
				return ( this.m_Processor.AggregateSelect );
			}
			set
			{
				this.m_Processor.AggregateSelect = value;	
			}
		}

		/// <summary>
		/// Gets/sets the type of cordinates used for interactive control of the mark.
		/// </summary>
		public ImGearARTInteractionArea InteractionArea
		{
			get
			{
				// Device is the value reported when there is no processor.
				if ( this.m_Processor == null )
					return ( ImGearARTInteractionArea.Device );
				return ( this.m_Processor.InteractionArea );
			}
			set
			{
				this.m_Processor.InteractionArea = value;
			}
		}

		/// <summary>
		/// Gets/sets value indicating whether glue marks to polyline must be deleted.
		/// </summary>
		public bool IsPolyMarkAutoRollbackEnabled { get; set; }

		/// <summary>
		/// Gets/sets value indicating whether polyline should be automatically closed
		/// on OnMouseMove event.
		/// </summary>
		public bool IsPolylineAutoCloseEnabled { get; set; }

		/// <summary>
		/// Gets/sets the maximum radius of a point that can be created in the PolyMarks.
		/// When the radius is equal to 0 or less, the points will not be added.
		/// </summary>
		public int PolyMarkPointRadiusThreshold { get; set; }

		/// <summary>
		/// Gets/sets the maximum distance between mouse pointer and a straight-
		/// line segment previously added to the polyline for PolyController to 
		/// break its chain.
		/// </summary>
		public double PolyMarkAutoRollbackThreshold { get; set; }
		
		#region PolyMark mark template section

		///<summary>
		/// Gets/sets the current mark templates used to deploy PolyMarks.
		///</summary>
		public ImGearARTMarkTemplates Templates { get; set; }

		/// <summary>
		/// Gets whether the current template polyline is closed (Gon).
		/// </summary>
		internal bool PolyMarkCurrentTemplateClosed { get; set; }

		#endregion

		/// <summary>
		/// Delegate which actions are called when hot spot is double clicked.
		/// </summary>
		/// <param name="mark"></param>
		public delegate void DelegateHotSpotAction( ImGearARTHotSpot mark );
		public DelegateHotSpotAction HotSpotAction
		{
			get
			{
				if ( this.m_Processor == null )
					return ( null );
				return ( this.m_Processor.HotSpotAction );
			}
			set
			{
				this.m_Processor.HotSpotAction = value;
			}
		}
		
		/// <summary>
		/// Delegate which actions are called when user double clicks on the button.
		/// </summary>
		/// <param name="mark"></param>
		public delegate void DelegateButtonAction( ImGearARTButton mark );
		public DelegateButtonAction ButtonAction
		{
			get
			{
				if ( this.m_Processor == null )
					return ( null );
				return ( this.m_Processor.ButtonAction );
			}
			set
			{
				this.m_Processor.ButtonAction = value;
			}
		}
		#endregion Public properties

		#region Constructors

		/// <summary>
		/// Constructor (create processor using edit mode).
		/// </summary>
		/// <param name="pageView"></param>
		public ImGearARTForms( ImGearPageView pageView )							
		{
			// Starts in edit mode with an empty ART page; Mode is not set, so m_Mode keeps its
			// default value.
			this.m_Processor = new ImGearARTEditProcessor( pageView, 
					new ImGearARTPage(), this );
			// With a processor already present this reads the processor's own value back, so the
			// setting does not change.
			this.m_Processor.InteractionArea = this.InteractionArea;

			// Freehand settings are reset for every instance, while mark controllers are
			// registered once per type for the process.
			this.InitFreehandSettings();

			InitStandardMarkControllers();
			
			this.Templates = new ImGearARTMarkTemplates();
		}

		public ImGearARTForms(ImGearPageView pageView, ImGearARTToolBarModes mode)
		{
            // The toolbar is built before the processor exists, so this setter skips passing it
            // on; that is done just after the processor is created.
            this.ToolBar = new ImGearARTToolBar(mode);
            
            // Reads pageView.Parent directly, so pageView must not be null here, unlike in the
            // first constructor.
            if (pageView.Parent is System.Windows.Forms.Form)
            {
                this.ToolBar.Owner = (System.Windows.Forms.Form)pageView.Parent;
            }
			this.m_Processor = new ImGearARTEditProcessor( pageView, 
					new ImGearARTPage(), this);
			this.m_Processor.ToolBar = this.ToolBar;
			this.m_Processor.InteractionArea = this.InteractionArea;

			this.InitFreehandSettings();
			InitStandardMarkControllers();
			
			this.Templates = new ImGearARTMarkTemplates();
		}
		
		public ImGearARTForms(ImGearPageView pageView, ImGearARTPage page, 
                ImGearARTToolBarModes mode)
		{
            this.ToolBar = new ImGearARTToolBar( mode );

            if (pageView.Parent is System.Windows.Forms.Form)
            {
                this.ToolBar.Owner = (System.Windows.Forms.Form)pageView.Parent;
            }
			this.m_Processor = new ImGearARTEditProcessor( pageView, page, this );

			this.m_Processor.ToolBar = this.ToolBar;
			this.m_Processor.InteractionArea = this.InteractionArea;

			this.InitFreehandSettings();
			InitStandardMarkControllers();
			
			this.Templates = new ImGearARTMarkTemplates();
		}
		#endregion	// Constructors
        
        #region Events

		/// <summary>
		/// Occurs when the user presses left mouse button.
		/// </summary>
		public event ImGearARTFormsMouseEventHandler MouseLeftButtonDown;

		/// <summary>
		/// Occurs when the user releases left mouse button.
		/// </summary>
		public event ImGearARTFormsMouseEventHandler MouseLeftButtonUp;

		/// <summary>
		/// Occurs when the user presses right mouse button.
		/// </summary>
		public event ImGearARTFormsMouseEventHandler MouseRightButtonDown;

		/// <summary>
		/// Occurs when the user releases right mouse button.
		/// </summary>
		public event ImGearARTFormsMouseEventHandler MouseRightButtonUp;

		/// <summary>
		/// Occurs when the user moves the mouse.
		/// </summary>
		public event ImGearARTFormsMouseEventHandler MouseMoved;

		/// <summary>
		/// Occurs when the user creates new mark.
		/// </summary>
		public event ImGearARTFormsMarkCreatingEventHandler MarkCreating;

		/// <summary>
		/// Occurs when the user creates new mark.
		/// </summary>
		public event ImGearARTFormsMarkCreatedEventHandler MarkCreated;

		#endregion

        #region Static methods

		/// <summary>
		/// Initializes new instance of the IImGearARTFormsMarkController interface.
		/// </summary>
		/// <param name="userType">String representing key user type.</param>
		/// <param name="controller">Real instance of the mark controller.</param>
		private static void InitStandardMarkController( string userType, 
				ImGearARTFormsMarkController controller )
		{
			// Registration is skipped when the key already has a controller, so a custom
			// controller registered earlier, or by an earlier instance, is kept.
			if ( ImGearARTFormsMarkController.GetCustomController (userType ) == null )
				ImGearARTFormsMarkController.RegisterCustomController (userType, controller);
		}

		private static void InitStandardMarkControllers()
		{                        
			// Each key string is the user type that looks up the controller, and a custom
			// controller can take its place by being registered first under the same key.
			InitStandardMarkController( "Ellipse", new Processors.MarkControllers.EllipseController() );
			InitStandardMarkController( "Rectangle", new Processors.MarkControllers.RectangleController() );
			InitStandardMarkController( "Polyline", new Processors.MarkControllers.PolylineController() );
			InitStandardMarkController( "Line", new Processors.MarkControllers.LineController() );
			InitStandardMarkController( "Arrow", new Processors.MarkControllers.ArrowController() );
			InitStandardMarkController( "Ruler", new Processors.MarkControllers.RulerController() );
			InitStandardMarkController( "Protractor", new Processors.MarkControllers.ProtractorController() );
			InitStandardMarkController( "Polyruler", new Processors.MarkControllers.PolyrulerController() );
			InitStandardMarkController( "Audio", new Processors.MarkControllers.AudioController() );
			InitStandardMarkController( "Curve", new Processors.MarkControllers.CurveController() );
			InitStandardMarkController( "Polygon", new Processors.MarkControllers.PolygonController() );
			InitStandardMarkController( "HollowPolygon", new Processors.MarkControllers.HollowPolygonController() );
			InitStandardMarkController( "FilledPolygon", new Processors.MarkControllers.FilledPolygonController() );
			InitStandardMarkController( "HollowRectangle", new Processors.MarkControllers.HollowRectangleController() );
			InitStandardMarkController( "FilledRectangle", new Processors.MarkControllers.FilledRectangleController() );
			InitStandardMarkController( "Highlighter", new Processors.MarkControllers.HighlighterController() );
			InitStandardMarkController( "Redaction", new Processors.MarkControllers.RedactionController() );
			InitStandardMarkController( "Button", new Processors.MarkControllers.ButtonController() );
			InitStandardMarkController( "HollowEllipse", new Processors.MarkControllers.HollowEllipseController() );
			InitStandardMarkController( "FilledEllipse", new Processors.MarkControllers.FilledEllipseController() );
			InitStandardMarkController( "Point", new Processors.MarkControllers.PointController() );
			InitStandardMarkController( "Hotspot", new Processors.MarkControllers.HotspotController() );
			InitStandardMarkController( "Encryption", new Processors.MarkControllers.EncryptionController() );
			InitStandardMarkController( "FreehandLine", new Processors.MarkControllers.FreehandController() );
			InitStandardMarkController( "Image", new Processors.MarkControllers.ImageController() );
			InitStandardMarkController( "ImageEmbedded", new Processors.MarkControllers.ImageEmbeddedController() );
			InitStandardMarkController( "ImageReference", new Processors.MarkControllers.ImageReferenceController() );
			InitStandardMarkController( "Text", new Processors.MarkControllers.TextController() );
			InitStandardMarkController( "Callout", new Processors.MarkControllers.CalloutController() );
			InitStandardMarkController( "AttachANote", new Processors.MarkControllers.AttachANoteController() );
			InitStandardMarkController( "TextFromFile", new Processors.MarkControllers.TextFromFileController() );
			InitStandardMarkController( "TextStamp", new Processors.MarkControllers.TextStampController() );
			InitStandardMarkController( "TypedText", new Processors.MarkControllers.TypedTextController() );
			InitStandardMarkController( "PinUpText", new Processors.MarkControllers.PinUpTextController() );
			InitStandardMarkController( "RichText", new Processors.MarkControllers.RichTextController() );
			InitStandardMarkController( "PopupText", new Processors.MarkControllers.PopupTextController() );
        }
        #endregion Static methods
		#region Private methods
		/// <summary>
		/// The toolbar button that was chosen is ignored; every selection switches to edit mode.
		/// </summary>
		void Select( ImGearARTMarkType Button )
		{
			this.Mode = ImGearARTModes.EDIT;
		}

		/// <summary>
		/// Sets the initial state of Freehand settings.
		/// </summary>
		private void InitFreehandSettings()
		{
			// Default distance used for the polyline auto-rollback; that rollback starts switched
			// off.
			this.PolyMarkAutoRollbackThreshold = 125.66370614359172;
			this.PolyMarkPointRadiusThreshold = 50;
			this.IsPolylineAutoCloseEnabled = false;
			this.IsPolyMarkAutoRollbackEnabled = false;
		}

        void CopyProcessorAttributes( ImGearARTProcessor oldProcessor )
		{
			// The toolbar comes from this object rather than the old processor, so a toolbar set
			// since the last switch is used.
			this.m_Processor.ToolBar = this.ToolBar;
			this.m_Processor.HotSpotAction = oldProcessor.HotSpotAction;
			this.m_Processor.ButtonAction = oldProcessor.ButtonAction;
			this.m_Processor.InteractionArea = oldProcessor.InteractionArea;
		}

		private void FireMouseButtonEvent(object sender, System.Windows.Forms.MouseEventArgs e, 
				ImGearARTFormsMouseEventHandler handler )
		{
			// The hit test is skipped when nobody is subscribed to the event.
			if ( handler == null )
				return;

			// Get the mark the mouse was over (if any).
            System.Drawing.Point point = new System.Drawing.Point(e.X, e.Y);
			// A negative id means no mark is under the cursor, and handlers then get a null mark.
			int id = this.m_Processor.HitTest(point.X, point.Y);
			ImGearARTMark mark = null;
			if (id >= 0)
			{
				mark = this.m_Processor.Page.MarkGet(id);
			}

			// Call the handler.
			handler( sender, new ImGearARTFormsMouseEventArgs( mark, e ) );
		}

		private void FireMouseMoveEvent(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// Get the mark the mouse moved over (if any).
			if (MouseMoved == null)
				return;

			System.Drawing.Point point = new System.Drawing.Point(e.X, e.Y);
			int id = this.m_Processor.HitTest(point.X, point.Y);
			ImGearARTMark mark = null;
			if (id >= 0)
			{
				mark = this.m_Processor.Page.MarkGet(id);
			}

			// Call the move handler.
			MouseMoved( sender, new ImGearARTFormsMouseEventArgs( mark, e ) );
		}

		/// <summary>
		/// Fires <see cref="MarkCreating" /> event.
		/// </summary>
		/// <param name="args"></param>
		internal void FireMarkCreatingkEvent(ImGearARTFormsMarkCreatingEventArgs args)
		{
			if (this.MarkCreating != null)
			{
				this.MarkCreating(this, args);
			}	
		}

		/// <summary>
		/// Fires <see cref="MarkCreated" /> event.
		/// </summary>
		/// <param name="args"></param>
		internal void FireMarkCreatedkEvent(ImGearARTFormsMarkCreatedEventArgs args)
		{
			if (MarkCreated != null)
			{
				MarkCreated(this, args);
			}	

		}
		#endregion	// Private methods.

		#region Public methods

		/// <summary>
		/// This function is called by the application when the user presses a mouse
		/// button.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
        public void MouseDown( object sender, System.Windows.Forms.MouseEventArgs e )
		{
			// Input is dropped until a processor, page view, page and display all exist.
			if ( this.m_Processor == null )
				return;
			if ( this.m_Processor.PageView == null || this.m_Processor.Page == null )
				return;
			if ( this.m_Processor.PageView.Display == null )
				return;

			// An access-denied error from the processor is swallowed, so the mouse events below
			// still fire even when the action was refused.
			try
			{
				this.m_Processor.MouseDown( sender, e );
			}
			catch( ImGearARTAccessDeniedException )
			{
			}

            ImGearARTFormsMouseEventHandler del = null;
            
			// Only the left and right buttons raise events; for other buttons del stays null and
			// FireMouseButtonEvent returns at once.
			if (e.Button == System.Windows.Forms.MouseButtons.Left)
			{
            	del = this.MouseLeftButtonDown;
			}
			else if( e.Button == System.Windows.Forms.MouseButtons.Right)
			{
				del = MouseRightButtonDown;
			}


			// Handlers run after the processor, so the hit test sees marks as they stand after
			// this press.
			this.FireMouseButtonEvent( sender, e, del );

        }


		/// <summary>
        /// This function is called by the application when the user releases a mouse
        /// button.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
		public void MouseUp( object sender, System.Windows.Forms.MouseEventArgs e )
		{
			if ( m_Processor == null )
				return;
			if ( m_Processor.PageView == null || m_Processor.Page == null )
				return;
			if ( m_Processor.PageView.Display == null )
				return;

			try
			{
				m_Processor.MouseUp( sender, e );
			}
			catch( ImGearARTAccessDeniedException )
			{
			}

            ImGearARTFormsMouseEventHandler del = null;

			if (e.Button == System.Windows.Forms.MouseButtons.Left)
			{
				del = this.MouseLeftButtonUp;
			}
			else if (e.Button == System.Windows.Forms.MouseButtons.Right)
			{
				del = MouseRightButtonUp;
			}


			this.FireMouseButtonEvent( sender, e, del );

        }
        

        /// <summary>
        /// This function is called by the application when the user moves a mouse.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
		public void MouseMove( object sender, System.Windows.Forms.MouseEventArgs e )
		{
			if ( m_Processor == null )
				return;
			if ( m_Processor.PageView == null || m_Processor.Page == null )
				return;
			if ( m_Processor.PageView.Display == null )
				return;

			try
			{
				m_Processor.MouseMove( sender, e );
			}
			catch( ImGearARTAccessDeniedException )
			{
			}

			// Called on every move whenever a MouseMoved handler is set, so the hit test runs once
			// per move event.
			this.FireMouseMoveEvent( sender, e );        
        }
        
		#endregion

		#region Public delegates

		public delegate void ImGearARTFormsMouseEventHandler(object sender, ImGearARTFormsMouseEventArgs e);
		public delegate void ImGearARTFormsMarkCreatingEventHandler(object sender, ImGearARTFormsMarkCreatingEventArgs e);
		public delegate void ImGearARTFormsMarkCreatedEventHandler(object sender, ImGearARTFormsMarkCreatedEventArgs e);

		#endregion
	}
}
