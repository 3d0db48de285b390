/*
 * Floating tool window that edits the 3D view held in an ART image mark's vector page. The
 * constructor pulls the vector data out of the mark, fills the view list and mirrors the active
 * view's cull mode in the checkbox. The host passes page-view mouse events to OnMouseDown,
 * OnMouseMove and OnMouseUp. The checked mode button decides whether a drag rotates, moves, zooms
 * or changes ambient light. The views combo and the double-sided checkbox change the active view
 * directly and redraw through the page view.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using ImageGear.Vector;
using ImageGear.Windows.Forms;
using ImageGear.ART;

namespace ImageGear.ART.Forms
{
    /// <summary>
    /// ImGearART3DToolBar controls the presentation of ART Mark on the screen.
    /// </summary>
    public class ImGearART3DToolBar : System.Windows.Forms.Form
    {
        private System.ComponentModel.IContainer components;
        private ImGearPageView page_view;
        private ImGearVectPage page;
        /// <summary>
        /// Width and height of the image mark's bounds, used to turn mouse offsets into fractions
        /// of the view; a zero in either makes OnMouseMove stop early.
        /// </summary>
        Size visible_size = new Size();
        private ImGearVectorData vector_data;
        private CheckBox buttonRotate;
        private CheckBox buttonMove;
        private CheckBox buttonZoom;
        private CheckBox buttonLights;
        private CheckBox buttonBackground;
        private CheckBox chkDoubleSidedRendering;
        private ToolTip ttToolTip;
        private ComboBox comboViews;
        private int mouse_x;
        private int mouse_y;
        /// <summary>
        /// View matrix captured on mouse down; non-null means a drag is in progress, and OnMouseUp
        /// clears it.
        /// </summary>
        private float[] saved_view_matrix;
        private float[] ambient_color;

        /// <summary>
        /// Contsructor
        /// </summary>
        /// <param name="pageView">PageView object.</param>
        /// <param name="imageMark">The Image ART Mark containing the Vector Page.</param>
        public ImGearART3DToolBar(ImGearPageView pageView, ImGearARTMark imageMark)
        {
            InitializeComponent();

            // toolbar should follow the main window when it's moved
            page_view = pageView;
            // Only a Form parent can own the toolbar; otherwise Owner stays unset.
            if (pageView.Parent is Form)
                Owner = (Form)pageView.Parent;

            // 2D view's visible rectangle size based on the image mark's bounds rectangle size 
            visible_size.Width = imageMark.Bounds.Width;
            visible_size.Height = imageMark.Bounds.Height;

            // ART image's DIB object, ImGearVectPage inside of it, and ImGearVectorData inside of ImGearVectPage
            ImGearARTImage artImage = imageMark as ImGearARTImage;
            // A mark that is not an image, or has no vector page or vector data, makes the
            // constructor throw a plain Exception.
            if (artImage == null)
                throw new Exception("This ART Mark is not an Image");
            page = artImage.Page as ImGearVectPage;
            if (page == null)
                throw new Exception("This ART Image should contain a Vector Page");
            vector_data = page.VectorData;
            if (vector_data == null)
                throw new Exception("This ART Image should contain a Vector Page with valid Vector Data");

            // show list of 3D views
            InitViewsCombo();

            // Double sided rendering 
            ImGearVectorView view = vector_data.GetView(vector_data.ActiveViewIndex);
            // Read after InitViewsCombo, so when any views exist this is view 0.
            chkDoubleSidedRendering.Checked = view.CullFace == ImGearVectCullFace.CULL_NONE;
            // The handler is attached only after Checked is set, so mirroring the current cull
            // mode does not toggle it.
            chkDoubleSidedRendering.CheckedChanged += new EventHandler(chkDoubleSidedRendering_CheckedChanged);
            ttToolTip.SetToolTip(this.chkDoubleSidedRendering, "Double-sided rendering");
        }

        /// <summary>
        /// Lists view names in index order so combo positions match view indices. Selecting index 0
        /// fires comboViews_SelectedIndexChanged, which makes view 0 active and redraws, so
        /// page_view must be assigned before this runs. With no views the combo stays empty and the
        /// active index is untouched.
        /// </summary>
        private void InitViewsCombo()
        {
            if (vector_data.ViewCount == 0)
                return;

            for (int n = 0; n < vector_data.ViewCount; n++)
            {
                ImGearVectorView view = vector_data.GetView(n);
                comboViews.Items.Add(view.GetName());
            }

            // select the 1st view
            comboViews.SelectedIndex = 0;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ImGearART3DToolBar));
            this.comboViews = new System.Windows.Forms.ComboBox();
            this.buttonRotate = new System.Windows.Forms.CheckBox();
            this.buttonMove = new System.Windows.Forms.CheckBox();
            this.buttonZoom = new System.Windows.Forms.CheckBox();
            this.buttonLights = new System.Windows.Forms.CheckBox();
            this.buttonBackground = new System.Windows.Forms.CheckBox();
            this.chkDoubleSidedRendering = new System.Windows.Forms.CheckBox();
            this.ttToolTip = new System.Windows.Forms.ToolTip(this.components);
            this.SuspendLayout();
            // 
            // comboViews
            // 
            this.comboViews.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboViews.Location = new System.Drawing.Point(134, 7);
            this.comboViews.Name = "comboViews";
            this.comboViews.Size = new System.Drawing.Size(136, 21);
            this.comboViews.TabIndex = 0;
            this.comboViews.SelectedIndexChanged += new System.EventHandler(this.comboViews_SelectedIndexChanged);
            // 
            // buttonRotate
            // 
            this.buttonRotate.Appearance = System.Windows.Forms.Appearance.Button;
            this.buttonRotate.AutoSize = true;
            this.buttonRotate.Checked = true;
            this.buttonRotate.CheckState = System.Windows.Forms.CheckState.Checked;
            this.buttonRotate.Image = ((System.Drawing.Image)(resources.GetObject("buttonRotate.Image")));
            this.buttonRotate.Location = new System.Drawing.Point(3, 7);
            this.buttonRotate.Name = "buttonRotate";
            this.buttonRotate.Size = new System.Drawing.Size(22, 21);
            this.buttonRotate.TabIndex = 7;
            this.buttonRotate.UseVisualStyleBackColor = true;
            this.buttonRotate.CheckedChanged += new System.EventHandler(this.buttonRotate_CheckedChanged);
            // 
            // buttonMove
            // 
            this.buttonMove.Appearance = System.Windows.Forms.Appearance.Button;
            this.buttonMove.AutoSize = true;
            this.buttonMove.Image = ((System.Drawing.Image)(resources.GetObject("buttonMove.Image")));
            this.buttonMove.Location = new System.Drawing.Point(26, 7);
            this.buttonMove.Name = "buttonMove";
            this.buttonMove.Size = new System.Drawing.Size(22, 21);
            this.buttonMove.TabIndex = 8;
            this.buttonMove.UseVisualStyleBackColor = true;
            this.buttonMove.CheckedChanged += new System.EventHandler(this.buttonMove_CheckedChanged);
            // 
            // buttonZoom
            // 
            this.buttonZoom.Appearance = System.Windows.Forms.Appearance.Button;
            this.buttonZoom.AutoSize = true;
            this.buttonZoom.Image = ((System.Drawing.Image)(resources.GetObject("buttonZoom.Image")));
            this.buttonZoom.Location = new System.Drawing.Point(49, 7);
            this.buttonZoom.Name = "buttonZoom";
            this.buttonZoom.Size = new System.Drawing.Size(22, 21);
            this.buttonZoom.TabIndex = 9;
            this.buttonZoom.UseVisualStyleBackColor = true;
            this.buttonZoom.CheckedChanged += new System.EventHandler(this.buttonZoom_CheckedChanged);
            // 
            // buttonLights
            // 
            this.buttonLights.Appearance = System.Windows.Forms.Appearance.Button;
            this.buttonLights.AutoSize = true;
            this.buttonLights.Image = ((System.Drawing.Image)(resources.GetObject("buttonLights.Image")));
            this.buttonLights.Location = new System.Drawing.Point(80, 7);
            this.buttonLights.Name = "buttonLights";
            this.buttonLights.Size = new System.Drawing.Size(22, 21);
            this.buttonLights.TabIndex = 10;
            this.buttonLights.UseVisualStyleBackColor = true;
            this.buttonLights.CheckedChanged += new System.EventHandler(this.buttonLights_CheckedChanged);
            // 
            // buttonBackground
            // 
            this.buttonBackground.Appearance = System.Windows.Forms.Appearance.Button;
            this.buttonBackground.AutoSize = true;
            this.buttonBackground.Image = ((System.Drawing.Image)(resources.GetObject("buttonBackground.Image")));
            this.buttonBackground.Location = new System.Drawing.Point(102, 7);
            this.buttonBackground.Name = "buttonBackground";
            this.buttonBackground.Size = new System.Drawing.Size(22, 21);
            this.buttonBackground.TabIndex = 11;
            this.buttonBackground.UseVisualStyleBackColor = true;
            this.buttonBackground.CheckedChanged += new System.EventHandler(this.buttonBackground_CheckedChanged);
            // 
            // chkDoubleSidedRendering
            // 
            this.chkDoubleSidedRendering.AutoSize = true;
            this.chkDoubleSidedRendering.Location = new System.Drawing.Point(279, 10);
            this.chkDoubleSidedRendering.Name = "chkDoubleSidedRendering";
            this.chkDoubleSidedRendering.Size = new System.Drawing.Size(15, 14);
            this.chkDoubleSidedRendering.TabIndex = 12;
            this.chkDoubleSidedRendering.UseVisualStyleBackColor = true;
            // 
            // ImGearART3DToolBar
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.BackColor = System.Drawing.SystemColors.Control;
            this.ClientSize = new System.Drawing.Size(302, 32);
            this.Controls.Add(this.chkDoubleSidedRendering);
            this.Controls.Add(this.buttonBackground);
            this.Controls.Add(this.buttonLights);
            this.Controls.Add(this.buttonZoom);
            this.Controls.Add(this.buttonMove);
            this.Controls.Add(this.buttonRotate);
            this.Controls.Add(this.comboViews);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ImGearART3DToolBar";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "3D Toolbar";
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion

        // 3D view selection changed
        private void comboViews_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            // set new 3D view as an active one
            vector_data.ActiveViewIndex = comboViews.SelectedIndex;
            page_view.Update();
        }

        /// <summary>
        /// The four drag modes are exclusive: checking one clears the other three, and each cleared
        /// box re-enters its own handler, which does nothing because it is unchecked. Unchecking
        /// the active mode leaves none selected, and drags then change nothing.
        /// </summary>
        private void buttonRotate_CheckedChanged(object sender, System.EventArgs e)
        {
            if (buttonRotate.Checked)
            {
                buttonMove.Checked = buttonZoom.Checked = buttonLights.Checked = false;
            }
        }

        private void buttonMove_CheckedChanged(object sender, System.EventArgs e)
        {
            if (buttonMove.Checked)
            {
                buttonRotate.Checked = buttonZoom.Checked = buttonLights.Checked = false;
            }
        }

        private void buttonZoom_CheckedChanged(object sender, System.EventArgs e)
        {
            if (buttonZoom.Checked)
            {
                buttonRotate.Checked = buttonMove.Checked = buttonLights.Checked = false;
            }
        }

        private void buttonLights_CheckedChanged(object sender, System.EventArgs e)
        {
            if (buttonLights.Checked)
            {
                buttonRotate.Checked = buttonMove.Checked = buttonZoom.Checked = false;
            }
        }

        /// <summary>
        /// Acts as a momentary button: it opens a color dialog seeded with the active view's
        /// background and applies the choice on OK. It then unchecks itself in every case, which
        /// re-enters this handler and returns at the first check.
        /// </summary>
        private void buttonBackground_CheckedChanged(object sender, System.EventArgs e)
        {
            if (!buttonBackground.Checked)
                return;

            ImGearVectorView view = vector_data.GetView(vector_data.ActiveViewIndex);
            ImGearVectorColor color = view.GetBkGnd();

            ColorDialog dlg = new ColorDialog();
            dlg.SolidColorOnly = true;
            dlg.Color = System.Drawing.Color.FromArgb(color.m_a, color.m_r, color.m_g, color.m_b);
            if (DialogResult.OK == dlg.ShowDialog())
            {
                color.m_r = dlg.Color.R;
                color.m_g = dlg.Color.G;
                color.m_b = dlg.Color.B;
                color.m_a = dlg.Color.A;

                view.SetBkGnd(color);
                page_view.Update();
            }

            buttonBackground.Checked = false;
        }

        /// <summary>
        /// Called when mouse button is pressed
        /// </summary>
        public void OnMouseDown(System.Windows.Forms.MouseEventArgs e)
        {
            // Snapshot of the active view's matrix and ambient color plus the press position;
            // OnMouseMove measures offsets from this position.
            ImGearVectorView view = vector_data.GetView(vector_data.ActiveViewIndex);
            saved_view_matrix = view.GetMatrix();
            ambient_color = view.AmbientColor;
            mouse_x = e.X;
            mouse_y = e.Y;
        }

        /// <summary>
        /// Called when mouse button is released
        /// </summary>
        public void OnMouseUp()
        {
            saved_view_matrix = null;
        }

        private double sqr(double x) { return x * x; }

        /// <summary>
        /// Called when mouse is moved
        /// </summary>
        public void OnMouseMove(System.Windows.Forms.MouseEventArgs e)
        {
            // Moves before OnMouseDown, or while the background button is checked, are ignored.
            if (saved_view_matrix == null)
                return;

            if (buttonBackground.Checked) 
                return;

            int xOffset = e.X - mouse_x;
            int yOffset = e.Y - mouse_y;
            if (xOffset == 0 && yOffset == 0)
                return;

            // The anchor moves with each handled event, so every step applies only the offset
            // since the previous one.
            mouse_x = e.X;
            mouse_y = e.Y;

            if (visible_size.Width == 0 || visible_size.Height == 0)
                return;

            ImGearVectorView view = vector_data.GetView(vector_data.ActiveViewIndex);
            saved_view_matrix = view.GetMatrix();

            // Length of the translation with Z divided by view.Focus; move offsets are scaled by
            // it, so a farther model pans by larger amounts.
            float dist = (float)Math.Sqrt(sqr(saved_view_matrix[12]) + sqr(saved_view_matrix[13]) + sqr(saved_view_matrix[14] / view.Focus));
            // Offsets become fractions of roughly twice the visible size. Example: width 200 and
            // xOffset 40 give xt = 40 / 401 ≈ 0.1.
            float xt = (float)xOffset / (float)(1 + 2 * visible_size.Width);
            float yt = (float)yOffset / (float)(1 + 2 * visible_size.Height);
            float xo = xt * dist;
            float yo = yt * dist;

            // Dragging down lowers each RGB component of the ambient color by 3 × yt, clamped to
            // 0..1. Example: ambient 0.5 and yt 0.1 give 0.2; dragging up brightens.
            if (buttonLights.Checked)
            {
                ambient_color = view.AmbientColor;
                float[] color = new float[4];
                for (int j = 0; j < 3; j++)
                {
                    color[j] = ambient_color[j] - 3.0f * (float)yt;
                    if (color[j] > 1.0f)
                        color[j] = 1.0f;
                    if (color[j] < 0.0f)
                        color[j] = 0.0f;
                }
                view.AmbientColor = color;
            }
            else if (buttonRotate.Checked)
            {
                // Horizontal drag turns about the Y axis and vertical drag about the X axis, by
                // ten times the fraction; xt 0.1 gives 1.0.
                view.Rotate(xt * 10.0f, 0.0f, 1.0f, 0.0f, true);
                view.Rotate(yt * 10.0f, 1.0f, 0.0f, 0.0f, true);
            }
            else if (buttonMove.Checked)
            {
                view.Move(-xo, +yo, 0.0f);
            }
            else if (buttonZoom.Checked)
            {
                // Zoom depends only on the drag direction: each vertical step scales the Z translation by
                // 1.3 or by its inverse.
                if (yo > 0)
                    saved_view_matrix[14] *= 1.3f;
                else if (yo < 0)
                    saved_view_matrix[14] /= 1.3f;

                // Writes the matrix with the rescaled Z translation back to the active view.
                view.SetMatrix(saved_view_matrix);
            }
        }

        // double sided rendering
        private void chkDoubleSidedRendering_CheckedChanged(object sender, EventArgs e)
        {
            if (vector_data == null)
                return;

            ImGearVectorView view = vector_data.GetView(vector_data.ActiveViewIndex);
            // Flips between CULL_NONE and CULL_BACK only; any other cull mode is left as is,
            // though the page still redraws.
            switch (view.CullFace)
            {
                case ImGearVectCullFace.CULL_NONE:
                    view.CullFace = ImGearVectCullFace.CULL_BACK;
                    break;
                case ImGearVectCullFace.CULL_BACK:
                    view.CullFace = ImGearVectCullFace.CULL_NONE;
                    break;
            }
            page_view.Update();
        }
   }
}
