/*
 * A small tool window lets the user steer the 3D vector content held in an ART image mark. The
 * constructor checks that the mark holds a vector page with vector data, lists its views and syncs
 * the double-sided checkbox with the active view's culling. Rotate, move, zoom and lights are
 * mutually exclusive drag modes, and the background button opens a color picker. The host must
 * forward mouse events: OnMouseDown records the view matrix and position, OnMouseMove turns each
 * drag step into a change on the active view, and OnMouseUp clears the matrix, ending the drag.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

using ImageGear.Vector;
using ImageGear.Windows.Forms;

namespace ImageGear.ART.Forms
{
	public class ImGearART3DToolBar : System.Windows.Forms.Form
	{
		private System.ComponentModel.IContainer components;

		private ImGearPageView page_view;
		private ImGearVectPage page;
		/// <summary>
		/// The mark's bounds size at construction, used to scale drags to the mark. A zero width or
		/// height turns all drag handling off.
		/// </summary>
		private Size visible_size;
		private ImGearVectorData vector_data;

		private System.Windows.Forms.CheckBox buttonRotate;
		private System.Windows.Forms.CheckBox buttonMove;
		private System.Windows.Forms.CheckBox buttonZoom;
		private System.Windows.Forms.CheckBox buttonLights;
		private System.Windows.Forms.CheckBox buttonBackground;
		private System.Windows.Forms.CheckBox chkDoubleSidedRendering;
		private System.Windows.Forms.ToolTip ttToolTip;
		private System.Windows.Forms.ComboBox comboViews;
		/// <summary>
		/// Last processed mouse position. It is advanced on every handled move, so each delta is
		/// measured from the previous move rather than from mouse-down.
		/// </summary>
		private int mouse_x = 0;
		private int mouse_y = 0;
		/// <summary>
		/// Non-null only between OnMouseDown and OnMouseUp, so it doubles as the flag that a drag
		/// is in progress.
		/// </summary>
		private float[]	saved_view_matrix = null;
		private float[] ambient_color = null;

		#region 3D Control Toolbar
		/// <summary>
		/// Constructor for the 3D toolbar.
		/// </summary>
		public ImGearART3DToolBar(ImGearPageView pageView, ImGearARTMark imageMark)
		{
			InitializeComponent();

			page_view = pageView;

			// The toolbar is owned only when the page view sits directly on a Form, which keeps
			// the toolbar above that form.
			if( page_view.Parent is System.Windows.Forms.Form )
				this.Owner = (System.Windows.Forms.Form)page_view.Parent;

			// Bounds are read before the type check, so they come from whatever mark was passed,
			// even one rejected below.
			visible_size.Width = imageMark.Bounds.Width;
			visible_size.Height = imageMark.Bounds.Height;

			if( !(imageMark is ImGearARTImage) )
				throw new Exception("This ART Mark is not an Image");

			page = ((ImGearARTImage)imageMark).Page as ImGearVectPage;
			if( page == null )
				throw new Exception("This ART Image should contain a Vector Page");

			vector_data = page.VectorData;
			if( vector_data == null )
				throw new Exception("This ART Image should contain a Vector Page with valid Vector Data");

			// Setting the combo's first index raises SelectedIndexChanged, which makes view 0
			// active and repaints before the next line reads the active view.
			InitViewsCombo();

			ImGearVectorView view = vector_data.GetView(vector_data.ActiveViewIndex);
			chkDoubleSidedRendering.Checked = (view.CullFace == ImGearVectCullFace.NONE);
			// The handler is attached only after Checked has been set from the view. This keeps
			// the initial sync from flipping CullFace.
			chkDoubleSidedRendering.CheckedChanged += new System.EventHandler(this.chkDoubleSidedRendering_CheckedChanged);		
			ttToolTip.SetToolTip(this.chkDoubleSidedRendering, "Double-sided rendering");
		}

		void InitViewsCombo()
		{
			// With no views the combo stays empty and no index is selected.
			if( vector_data.ViewCount == 0 ) 
				return;
		
			for( int i = 0; i < vector_data.ViewCount; i++ )
			{
				ImGearVectorView view = vector_data.GetView(i);
				comboViews.Items.Add( view.GetName() );
			}

			comboViews.SelectedIndex = 0;
		}
		#endregion

		#region Windows generated code
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if ( disposing )
			{
				if( components != null )
					components.Dispose();
			}
			base.Dispose( disposing );
		}

		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager( typeof( ImGearART3DToolBar ) );
			this.comboViews = new System.Windows.Forms.ComboBox();
			this.buttonRotate = new System.Windows.Forms.CheckBox();
			this.buttonMove = new System.Windows.Forms.CheckBox();
			this.buttonZoom = new System.Windows.Forms.CheckBox();
			this.buttonLights = new System.Windows.Forms.CheckBox();
			this.buttonBackground = new System.Windows.Forms.CheckBox();
			this.chkDoubleSidedRendering = new System.Windows.Forms.CheckBox();
			this.ttToolTip = new System.Windows.Forms.ToolTip( this.components );
			this.SuspendLayout();
			// 
			// comboViews
			// 
			this.comboViews.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboViews.Location = new System.Drawing.Point( 134, 7 );
			this.comboViews.Name = "comboViews";
			this.comboViews.Size = new System.Drawing.Size( 136, 21 );
			this.comboViews.TabIndex = 0;
			this.comboViews.SelectedIndexChanged += new System.EventHandler( this.comboViews_SelectedIndexChanged );
			// 
			// buttonRotate
			// 
			this.buttonRotate.Appearance = System.Windows.Forms.Appearance.Button;
			this.buttonRotate.AutoSize = true;
			this.buttonRotate.Checked = true;
			this.buttonRotate.CheckState = System.Windows.Forms.CheckState.Checked;
			this.buttonRotate.Image = ( (System.Drawing.Image)( resources.GetObject( "buttonRotate.Image" ) ) );
			this.buttonRotate.Location = new System.Drawing.Point( 3, 7 );
			this.buttonRotate.Name = "buttonRotate";
			this.buttonRotate.Size = new System.Drawing.Size( 22, 21 );
			this.buttonRotate.TabIndex = 7;
			this.buttonRotate.UseVisualStyleBackColor = true;
			this.buttonRotate.CheckedChanged += new System.EventHandler( this.buttonRotate_CheckedChanged );
			// 
			// buttonMove
			// 
			this.buttonMove.Appearance = System.Windows.Forms.Appearance.Button;
			this.buttonMove.AutoSize = true;
			this.buttonMove.Image = ( (System.Drawing.Image)( resources.GetObject( "buttonMove.Image" ) ) );
			this.buttonMove.Location = new System.Drawing.Point( 26, 7 );
			this.buttonMove.Name = "buttonMove";
			this.buttonMove.Size = new System.Drawing.Size( 22, 21 );
			this.buttonMove.TabIndex = 8;
			this.buttonMove.UseVisualStyleBackColor = true;
			this.buttonMove.CheckedChanged += new System.EventHandler( this.buttonMove_CheckedChanged );
			// 
			// buttonZoom
			// 
			this.buttonZoom.Appearance = System.Windows.Forms.Appearance.Button;
			this.buttonZoom.AutoSize = true;
			this.buttonZoom.Image = ( (System.Drawing.Image)( resources.GetObject( "buttonZoom.Image" ) ) );
			this.buttonZoom.Location = new System.Drawing.Point( 49, 7 );
			this.buttonZoom.Name = "buttonZoom";
			this.buttonZoom.Size = new System.Drawing.Size( 22, 21 );
			this.buttonZoom.TabIndex = 9;
			this.buttonZoom.UseVisualStyleBackColor = true;
			this.buttonZoom.CheckedChanged += new System.EventHandler( this.buttonZoom_CheckedChanged );
			// 
			// buttonLights
			// 
			this.buttonLights.Appearance = System.Windows.Forms.Appearance.Button;
			this.buttonLights.AutoSize = true;
			this.buttonLights.Image = ( (System.Drawing.Image)( resources.GetObject( "buttonLights.Image" ) ) );
			this.buttonLights.Location = new System.Drawing.Point( 80, 7 );
			this.buttonLights.Name = "buttonLights";
			this.buttonLights.Size = new System.Drawing.Size( 22, 21 );
			this.buttonLights.TabIndex = 10;
			this.buttonLights.UseVisualStyleBackColor = true;
			this.buttonLights.CheckedChanged += new System.EventHandler( this.buttonLights_CheckedChanged );
			// 
			// buttonBackground
			// 
			this.buttonBackground.Appearance = System.Windows.Forms.Appearance.Button;
			this.buttonBackground.AutoSize = true;
			this.buttonBackground.Image = ( (System.Drawing.Image)( resources.GetObject( "buttonBackground.Image" ) ) );
			this.buttonBackground.Location = new System.Drawing.Point( 102, 7 );
			this.buttonBackground.Name = "buttonBackground";
			this.buttonBackground.Size = new System.Drawing.Size( 22, 21 );
			this.buttonBackground.TabIndex = 11;
			this.buttonBackground.UseVisualStyleBackColor = true;
			this.buttonBackground.CheckedChanged += new System.EventHandler( this.buttonBackground_CheckedChanged );
			// 
			// chkDoubleSidedRendering
			// 
			this.chkDoubleSidedRendering.AutoSize = true;
			this.chkDoubleSidedRendering.Location = new System.Drawing.Point( 279, 10 );
			this.chkDoubleSidedRendering.Name = "chkDoubleSidedRendering";
			this.chkDoubleSidedRendering.Size = new System.Drawing.Size( 15, 14 );
			this.chkDoubleSidedRendering.TabIndex = 12;
			this.chkDoubleSidedRendering.UseVisualStyleBackColor = true;
			// 
			// ImGearART3DToolBar
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size( 5, 13 );
			this.BackColor = System.Drawing.SystemColors.Control;
			this.ClientSize = new System.Drawing.Size( 302, 32 );
			this.Controls.Add( this.chkDoubleSidedRendering );
			this.Controls.Add( this.buttonBackground );
			this.Controls.Add( this.buttonLights );
			this.Controls.Add( this.buttonZoom );
			this.Controls.Add( this.buttonMove );
			this.Controls.Add( this.buttonRotate );
			this.Controls.Add( this.comboViews );
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "ImGearART3DToolBar";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
			this.Text = "3D Toolbar";
			this.ResumeLayout( false );
			this.PerformLayout();
		}
		#endregion

		#region Event Handlers

		private void comboViews_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			vector_data.ActiveViewIndex = comboViews.SelectedIndex;
			page_view.Update();
		}

		/// <summary>
		/// Checking one mode unchecks the other three, but unchecking it checks none. With every
		/// mode off, drags change nothing. Rotate starts checked.
		/// </summary>
		private void buttonRotate_CheckedChanged(object sender, System.EventArgs e)
		{
			if( buttonRotate.Checked )
			{
				buttonMove.Checked = false;
				buttonZoom.Checked = false;
				buttonLights.Checked = false;
			}
		}

		private void buttonMove_CheckedChanged(object sender, System.EventArgs e)
		{
			if( buttonMove.Checked )
			{
				buttonRotate.Checked = false;
				buttonZoom.Checked = false;
				buttonLights.Checked = false;
			}
		}

		private void buttonZoom_CheckedChanged(object sender, System.EventArgs e)
		{
			if( buttonZoom.Checked )
			{
				buttonRotate.Checked = false;
				buttonMove.Checked = false;
				buttonLights.Checked = false;
			}
		}

		private void buttonLights_CheckedChanged(object sender, System.EventArgs e)
		{
			if( buttonLights.Checked )
			{
				buttonRotate.Checked = false;
				buttonMove.Checked = false;
				buttonZoom.Checked = false;
			}
		}

		/// <summary>
		/// Acts as a momentary button. It clears itself at the end, and that re-entry returns at
		/// the first test. Cancelling the dialog leaves the background untouched.
		/// </summary>
		private void buttonBackground_CheckedChanged(object sender, System.EventArgs e)
		{
			if( !buttonBackground.Checked )
				return;

			ImGearVectorView view = vector_data.GetView( vector_data.ActiveViewIndex );
			ImGearVectorColor bkgnd = view.GetBkGnd();
			
			ColorDialog cd = new ColorDialog();
			cd.SolidColorOnly = true;
			cd.Color = Color.FromArgb( (int)bkgnd.m_a, (int)bkgnd.m_r, (int)bkgnd.m_g, (int)bkgnd.m_b );

			if( DialogResult.OK == cd.ShowDialog() )
			{
				bkgnd.m_r = cd.Color.R;
				bkgnd.m_g = cd.Color.G;
				bkgnd.m_b = cd.Color.B;
				bkgnd.m_a = cd.Color.A;
				view.SetBkGnd( bkgnd );

				page_view.Update();
			}
			
			buttonBackground.Checked = false;
		}

		/// <summary>
		/// OnMouseDown event must be invoked from ART
		/// </summary>
		public void OnMouseDown( MouseEventArgs e )
		{	
			// Snapshots the active view's matrix and ambient color, which arms OnMouseMove until
			// OnMouseUp.
			ImGearVectorView view = vector_data.GetView( vector_data.ActiveViewIndex );
			saved_view_matrix = view.GetMatrix();
			ambient_color = view.AmbientColor;

			mouse_x = e.X;
			mouse_y = e.Y;
		}

		/// <summary>
		/// OnMouseUp event must be invoked from ART
		/// </summary>
		public void OnMouseUp()
		{
			saved_view_matrix = null;
		}

		double sqr(double x){ return x * x; }

		/// <summary>
		/// OnMouseMove event must be invoked from ART
		/// </summary>
		public void OnMouseMove( MouseEventArgs e )
		{
			if( saved_view_matrix == null )
				return;

			if( this.buttonBackground.Checked )
				return;

			int delta_x = e.X - mouse_x;
			int delta_y = e.Y - mouse_y;

			// A move with no change returns before the stored position is updated.
			if( delta_x == 0 && delta_y == 0)
				return;

			mouse_x = e.X;
			mouse_y = e.Y;			
			
			if( visible_size.Width == 0 || visible_size.Height == 0 )
				return;

			ImGearVectorView view = vector_data.GetView( vector_data.ActiveViewIndex );
			saved_view_matrix = view.GetMatrix();

			// r combines matrix elements 12, 13 and 14, with the last divided by view.Focus, into
			// one length. Pan steps grow with r.
			float r = (float)Math.Sqrt( 
				sqr(saved_view_matrix[12]) + 
				sqr(saved_view_matrix[13]) + 
				sqr(saved_view_matrix[14]/view.Focus));

			// Scales the drag by the mark size. For example, width 200 and delta_x 40 give 40/401
			// ≈ 0.0998.
			float delta_x_normal = (float)delta_x/(1 + 2 * visible_size.Width);
			float delta_y_normal = (float)delta_y/(1 + 2 * visible_size.Height);
			
			float tx = delta_x_normal * r;
			float ty = delta_y_normal * r;

			// Each of the first three ambient components drops by 3 × delta_y_normal and is
			// clamped to 0–1. For example, 0.5 with delta_y_normal 0.05 becomes 0.35, so dragging
			// down darkens and dragging up brightens.
			if( buttonLights.Checked )
			{
				ambient_color = view.AmbientColor;

				float[] col = new float[4];
				for( int j=0; j<3; j++ )
				{
					col[j] = ambient_color[j] - (3.0f * delta_y_normal);
					if( col[j] > 1.0f ) col[j] = 1.0f;
					if( col[j] < 0.0f ) col[j] = 0.0f;
				}

				view.AmbientColor = col;

				return;
			}

			if( buttonRotate.Checked )
			{
				// Horizontal drag turns the view about the Y axis and vertical drag about the X
				// axis, each by 10 × the normalised delta (about 1.0 for the 0.0998 example).
				view.Rotate( 10.0f * delta_x_normal, 0, 1, 0, true );
				view.Rotate( 10.0f * delta_y_normal, 1, 0, 0, true );
				return;
			}

			if( buttonMove.Checked )
			{
				// X is negated, so the content moves opposite to a horizontal drag, while Y
				// follows the drag.
				view.Move( -tx, ty, 0 );
				return;
			}

			if( buttonZoom.Checked )
			{
				// Only the drag direction counts: each vertical move scales depth by 1.3 or its inverse,
				// whatever the distance.
				if( ty > 0 )
					saved_view_matrix[14] *= 1.3f;
				else if( ty < 0 )
					saved_view_matrix[14] /= 1.3f;

				// Writes back the matrix read from the view this step, with only element 14
				// changed.
				view.SetMatrix( saved_view_matrix );
			}
		}

		/// <summary>
		/// Flips culling between NONE and BACK rather than reading Checked. Any other cull mode is
		/// left as is, but the page is still repainted.
		/// </summary>
		private void chkDoubleSidedRendering_CheckedChanged( object sender, System.EventArgs e )
		{
			if( vector_data == null )
				return;

			ImGearVectorView view = vector_data.GetView( vector_data.ActiveViewIndex );
			
			switch( view.CullFace )
			{
				case ImGearVectCullFace.NONE:
					view.CullFace = ImGearVectCullFace.BACK;
					break;

				case ImGearVectCullFace.BACK:
					view.CullFace = ImGearVectCullFace.NONE;
					break;
			}

			page_view.Update();
		}
		#endregion
	}
}
