/*
 * Renders a template preview as one bitmap in a PictureBox. TemplateRenderEngine first builds the
 * template's controls inside the hidden panelPreview. Each control is then painted onto the
 * bitmap: label, text, date, time and drop-down fields are redrawn as plain text or boxed text,
 * and other controls are captured with DrawToBitmap. There are two overloads, one for
 * NextMDTemplate and one for EMRTemplate. The last template and its patient data are kept, so the
 * context menu can render the preview again and print the picture's current image scaled to the
 * page width.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Windows.Forms;
using GalraNo.NextMD.Templates;
using GalraNo.Core.ExceptionHandling;
using Infragistics.Win.UltraWinTree;


namespace GalraNo.NextMD.UI
{
    /// <summary> An ocx preview online template. </summary>
    internal class ocxPreviewOnlineTemplate : ocxUserControlBase
    {
        /// <summary> Path to directory of Emr Template Images </summary>
        private string m_EmrImagesDirectory;

        /// <summary> True is we are to show hidden controls </summary>
        private bool m_ShowHiddenControls;

        /// <summary> Current template. </summary>
        private object m_CurrentTemplate;

        /// <summary> Information describing the template. </summary>
        private NextMDPatientTemplateData m_TemplateData;

        /// <summary> Required designer variable. </summary>
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// panelPreview is only an offscreen host for the controls the render engine creates, and
        /// picPreview shows the finished bitmap.
        /// </summary>
        private System.Windows.Forms.Label lblNoTemplateSelected;
        private System.Windows.Forms.Panel panelPreview;
        private System.Windows.Forms.PictureBox picPreview;
        private System.Windows.Forms.ContextMenuStrip contextMenuStrip1;
        private System.Windows.Forms.ToolStripMenuItem showHiddenFieldsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem printToolStripMenuItem;


        /// <summary> Constructor </summary>
        public ocxPreviewOnlineTemplate()
        {
            // InitializeComponent must run first, because the lines below change the controls it
            // creates; it also wires up the Load and menu click handlers.
            this.InitializeComponent();
            this.DoubleBuffered = true;

            // Docking is turned off below, so this handler keeps the panel and picture box placed
            // at the origin and sized to the control.
            this.Resize += new EventHandler( ocxPreviewOnlineTemplate_Resize );
            panelPreview.Location = new Point( 0, 0 );
            picPreview.Location = new Point( 0, 0 );
            contextMenuStrip1.Visible = false;

            m_ShowHiddenControls = false;

            panelPreview.BackColor = System.Drawing.SystemColors.ButtonFace;
            panelPreview.Dock = System.Windows.Forms.DockStyle.None;
            picPreview.Dock = System.Windows.Forms.DockStyle.None;
            // Both start hidden. The picture box is shown only by a preview call; the panel stays
            // hidden and is used only to host controls for capture.
            panelPreview.Visible = false;
            picPreview.Visible = false;
        }

        /// <summary> Event queue for all listeners interested in ocxPreviewOnlineTemplate_Resize event. </summary>
        /// <param name="sender"> Source of the event. </param>
        /// <param name="e">      Event information. </param>
        private void ocxPreviewOnlineTemplate_Resize( object sender, EventArgs e )
        {
            // Both are set to the control's current size, anchored at the top-left corner.
            panelPreview.SetBounds( 0, 0, this.Width, this.Height );
            picPreview.SetBounds( 0, 0, this.Width, this.Height );
        }

        /// <summary> Event queue for all listeners interested in ocxPreviewOnlineTemplate_Load events. </summary>
        /// <param name="sender"> Source of the event. </param>
        /// <param name="e">      Event information. </param>
        private void ocxPreviewOnlineTemplate_Load( object sender, EventArgs e )
        {
            // Runs on Load and replaces the designer's placeholder text "label1".
            this.SetFormLabel();
        }

        /// <summary> Sets the form label. </summary>
        private void SetFormLabel()
        {
            lblNoTemplateSelected.Text = "No Template Selected";
        }

        /// <summary> Sets the emr images directory. </summary>
        /// <value> The emr images directory. </value>
        public string EmrImagesDirectory
        {
            // Combined with each template's BackGroundImage name through Path.Combine. If this is
            // null while a template names a background image, Path.Combine throws, and the preview
            // methods catch that and return false.
            get
            {
                return m_EmrImagesDirectory;
            }
            set
            {
                m_EmrImagesDirectory = value;
            }
        }

        /// <summary> Preview template. </summary>
        /// <param name="tmp">  The temporary. </param>
        /// <param name="data"> Information describing the template. </param>
        /// <returns> The template. </returns>
        public bool PreviewTemplate( NextMDTemplate tmp, NextMDPatientTemplateData data )
        {
            // The data is stored before rendering because the NextMD overload passes
            // m_TemplateData by ref to the render engine. It is also kept so the context menu can
            // render again with the same data.
            m_TemplateData = data;
            return this.PreviewTemplateBitmap( tmp );
        }

        /// <summary> Preview template bitmap. </summary>
        /// <param name="tmp"> The temporary. </param>
        /// <returns> True if it succeeds, false if it fails. </returns>
        public bool PreviewTemplateBitmap( NextMDTemplate tmp )
        {
            // success turns false only in the catch block, so a null template counts as a success.
            bool success = true;
            m_CurrentTemplate = tmp;
            // CalcBounds runs before Width and Height are read. It sits outside the try, so an
            // exception it throws goes to the caller and is not reported here.
            if ( tmp != null )
                tmp.CalcBounds();

            try
            {
                // For a null template only the panel is hidden. Unlike the EMRTemplate overload,
                // the picture box and any earlier image are left as they are, and the finally
                // block still runs.
                if ( tmp == null )
                {
                    panelPreview.Visible = false;
                    return true;
                }

                // Layout is suspended while the panel is cleared and refilled, and resumed in
                // finally.
                this.SuspendLayout();
                panelPreview.Visible = false;
                // Clearing drops the controls from the previous render, so the loop below sees
                // only this template's controls.
                panelPreview.Controls.Clear();

                // Create a bitmap to draw on (this will be the PictureBox image
                if ( tmp.Width != 0 && tmp.Height != 0 )
                {
                    // If Width or Height is zero, no bitmap is built and picPreview keeps its
                    // earlier image, although it is still made visible.
                    Bitmap bmp;

                    // The name is compared after ToUpperInvariant, so a name that differs only in
                    // letter case also matches.
                    if ( tmp.Name.ToUpperInvariant() == "BRILELIX_FAMILYHISTORY" )
                    {
                        // For Family History Template need 33 extra pix for column header (Add Button is MODAL)
                        bmp = new Bitmap( tmp.Width, tmp.Height + 33 );
                    }
                    else
                    {
                        bmp = new Bitmap( tmp.Width, tmp.Height );
                    }

                    // The whole bitmap is filled with the template's background colour, including
                    // the 33 extra rows when present. The control's own BackColor is set to match,
                    // so the area around the picture blends in.
                    SolidBrush brush = new SolidBrush( tmp.BackGroundColor );
                    Graphics g = Graphics.FromImage( bmp );
                    g.FillRectangle( brush, new Rectangle( 0, 0, bmp.Width, bmp.Height ) );
                    this.BackColor = tmp.BackGroundColor;

                    // The background image is drawn only when its name is not blank and the file
                    // exists. It is drawn at the origin at its own size, without scaling, and the
                    // using block disposes it right after.
                    if ( tmp.BackGroundImage.Trim() != string.Empty && File.Exists( Path.Combine( m_EmrImagesDirectory, tmp.BackGroundImage ) ) )
                    {
                        using ( Image bgImage = Image.FromFile( Path.Combine( m_EmrImagesDirectory, tmp.BackGroundImage ) ) )
                        {
                            g.DrawImage( bgImage, 0, 0 );
                        }
                    }

                    // Render the the controls offscreen
                    // NOTE - The panelPreview itself renders nothing.  It is the container for the controls
                    // that render themselves 
                    TemplateRenderEngine.RenderTemplate( ref panelPreview, new TemplateSettings( m_EmrImagesDirectory, 0, 0 ), ref tmp, ref m_TemplateData );

                    // Loop through each control and draw it to the picturebox
                    foreach ( Control c in panelPreview.Controls )
                    {
                        // Disabled controls are skipped. Controls are drawn in the order of the
                        // panel's Controls collection, so later ones paint over earlier ones.
                        if ( c.Enabled )
                        {
                            // Special casing for labels
                            if ( ( c.Tag is NextMDTemplateUIControlLabel ) )
                            {
                                // Labels are not captured. Their text is drawn in black directly
                                // onto the template graphics, at the control's position, with the
                                // alignment read from TextBox.TextAlign.
                                using ( Bitmap b = new Bitmap( c.Width, c.Height ) )
                                {
                                    StringFormat strFormat = new StringFormat();

                                    // Left, Center and Right map to Near, Center and Far; the
                                    // default StringFormat is already Near.
                                    switch ( ( c as TextBox ).TextAlign )
                                    {
                                        case HorizontalAlignment.Left:
                                            strFormat.Alignment = StringAlignment.Near;
                                            break;
                                        case HorizontalAlignment.Center:
                                            strFormat.Alignment = StringAlignment.Center;
                                            break;
                                        case HorizontalAlignment.Right:
                                            strFormat.Alignment = StringAlignment.Far;
                                            break;
                                    }

                                    // The text rectangle widens to fit the measured text. For
                                    // example, a control 80 wide holding text that measures 112.5
                                    // gets a 112.5 wide rectangle, while narrower text keeps 80.
                                    // The height stays the control's height.
                                    float labelWidth = c.Width;
                                    float labelActualWidth = g.MeasureString( c.Text, c.Font ).Width;
                                    // Check the Actual String size ( expanding text ).
                                    // Actual size is bigger than Width set in the control param.
                                    if ( labelActualWidth > labelWidth )
                                    {
                                        labelWidth = labelActualWidth;
                                    }

                                    g.DrawString( c.Text, c.Font, Brushes.Black,
                                        new RectangleF( c.Left, c.Top, labelWidth, c.Height ), strFormat );
                                    // continue skips the generic DrawToBitmap capture at the
                                    // bottom of the loop.
                                    continue;
                                }

                            }
                            else if ( ( c.Tag is NextMDTemplateUIControlTextBox || c.Tag is NextMDTemplateUIControlDate
                                || c.Tag is NextMDTemplateUIControlTime ) )
                            {
                                // Text box, date and time fields are drawn as a white box with a
                                // one-pixel black border and black text, not captured.
                                using ( Bitmap b = new Bitmap( c.Width, c.Height ) )
                                {
                                    StringFormat strFormat = new StringFormat();

                                    switch ( ( c as TextBox ).TextAlign )
                                    {
                                        case HorizontalAlignment.Left:
                                            strFormat.Alignment = StringAlignment.Near;
                                            break;
                                        case HorizontalAlignment.Center:
                                            strFormat.Alignment = StringAlignment.Center;
                                            break;
                                        case HorizontalAlignment.Right:
                                            strFormat.Alignment = StringAlignment.Far;
                                            break;
                                    }

                                    float textBoxWidth = c.Width;
                                    float textBoxActualWidth = g.MeasureString( c.Text, c.Font ).Width;
                                    float textBoxHeight;
                                    // Check the Actual String size ( expanding text ).
                                    // Actual size is bigger than Width set in the control param.
                                    if ( c.Tag is NextMDTemplateUIControlTextBox )
                                    {
                                        // Plain text boxes keep their width and take their height
                                        // from the wrapped text. MeasureString, limited to the
                                        // ceiling of the width, returns the wrapped height, which
                                        // is then truncated to a whole number. Three wrapped lines
                                        // of about 13 pixels give about 39, whatever the control's
                                        // own height is.
                                        textBoxHeight = ( int ) g.MeasureString( c.Text, c.Font, ( int ) Math.Ceiling( textBoxWidth ), strFormat ).Height;
                                    }
                                    else
                                    {
                                        // Date and time fields keep the control's height and widen
                                        // to the single-line width of their text.
                                        if ( textBoxActualWidth > textBoxWidth )
                                        {
                                            textBoxWidth = textBoxActualWidth;
                                        }
                                        textBoxHeight = c.Height;
                                    }

                                    // Black text on white background
                                    g.FillRectangle( Brushes.White, c.Left, c.Top, textBoxWidth, textBoxHeight );
                                    // Draw Border - Use Black one pix pen
                                    g.DrawRectangle( Pens.Black, c.Left, c.Top, textBoxWidth, textBoxHeight );

                                    g.DrawString( c.Text, c.Font, Brushes.Black,
                                        new RectangleF( c.Left, c.Top, textBoxWidth, textBoxHeight ), strFormat );
                                    // continue skips the generic capture path.
                                    continue;
                                }
                            }
                            else if ( c.Tag is NextMDTemplateUIControlDropDownList )
                            {
                                // Drop-down lists get the same white, bordered box with the
                                // default StringFormat, so the text stays near-aligned. The height
                                // is fixed to the control's height and only the width widens to
                                // fit the text.
                                using ( Bitmap b = new Bitmap( c.Width, c.Height ) )
                                {
                                    StringFormat strFormat = new StringFormat();
                                    float comboBoxWidth = c.Width;
                                    float comboBoxActualWidth = g.MeasureString( c.Text, c.Font ).Width;
                                    // Actual size is bigger than Width set in the control param.
                                    if ( comboBoxActualWidth > comboBoxWidth )
                                    {
                                        comboBoxWidth = comboBoxActualWidth;
                                    }
                                    g.FillRectangle( Brushes.White, c.Left, c.Top, comboBoxWidth, c.Height );
                                    g.DrawRectangle( Pens.Black, c.Left, c.Top, comboBoxWidth, c.Height );
                                    g.DrawString( c.Text, c.Font, Brushes.Black,
                                        new RectangleF( c.Left, c.Top, comboBoxWidth, c.Height ), strFormat );
                                    continue;
                                }
                            }
                            else if ( c is CheckBox || c is RadioButton )
                            {
                                // Checkbox and radiobutton text appears cropped regardless 
                                // of control width so increase width by 10 pixel for display purposes only.
                                c.Width = c.Width + 10;
                                // The bitmap uses the widened width, so DrawToBitmap captures the
                                // extra 10 pixels too.
                                using ( Bitmap b = new Bitmap( c.Width, c.Height ) )
                                {
                                    c.DrawToBitmap( b, new Rectangle( 0, 0, c.Width, c.Height ) );
                                    g.DrawImage( b, c.Left, c.Top );
                                    continue;
                                }
                            }
                            // For all other controls, simple grab the bitmap of the control and draw it to the template bitmap

                            using ( Bitmap b = new Bitmap( c.Width, c.Height ) )
                            {
                                // Any other control is captured as it paints itself, into a bitmap
                                // of its own size, and placed at its Left and Top.
                                c.DrawToBitmap( b, new Rectangle( 0, 0, c.Width, c.Height ) );
                                g.DrawImage( b, c.Left, c.Top );
                            }
                        }
                    }

                    // Set the PictureBox image
                    picPreview.Image = bmp;
                }

                // The picture box is shown even when the zero-size branch skipped drawing.
                picPreview.Visible = true;
            }
            catch ( Exception ex )
            {
                // The exception is reported through ExceptionHandler with ShowGUI set to true, and
                // the method returns false instead of rethrowing.
                success = false;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException( ex );
            }
            finally
            {
                // The panel is hidden on every path, since it only hosts controls for capture.
                panelPreview.Visible = false;
                this.ResumeLayout();
            }
            return success;
        }

        /// <summary>
        /// Same pipeline for EMRTemplate, but without CalcBounds, without patient data and without
        /// the name-based extra height. Only labels are redrawn as text; text, date, time and
        /// drop-down fields fall through to DrawToBitmap capture.
        /// </summary>
        public bool PreviewTemplateBitmap( EMRTemplate tmp )
        {
            bool success = true;
            m_CurrentTemplate = tmp;

            try
            {
                // A null template hides the panel and the picture and shows the "No Template
                // Selected" label, then returns true.
                if ( tmp == null )
                {
                    panelPreview.Visible = false;
                    picPreview.Visible = false;
                    lblNoTemplateSelected.Visible = true;
                    return true;
                }

                this.SuspendLayout();
                panelPreview.Visible = false;
                panelPreview.Controls.Clear();
                // There is no size check here. A zero Width or Height makes the Bitmap constructor
                // throw ArgumentException, which the catch reports, returning false.
                Bitmap bmp = new Bitmap( tmp.Width, tmp.Height );
                SolidBrush backSb = new SolidBrush( tmp.BackGroundColor );

                Graphics g = Graphics.FromImage( bmp );
                g.FillRectangle( backSb, new Rectangle( 0, 0, bmp.Width, bmp.Height ) );
                this.BackColor = tmp.BackGroundColor;


                if ( tmp.BackGroundImage.Trim() != string.Empty && File.Exists( Path.Combine( m_EmrImagesDirectory, tmp.BackGroundImage ) ) )
                {
                    using ( Image bgImage = Image.FromFile( Path.Combine( m_EmrImagesDirectory, tmp.BackGroundImage ) ) )
                    {
                        g.DrawImage( bgImage, 0, 0 );
                    }
                }
                // Render the the controls offscreen
                // NOTE - The panelPreview itself renders nothing.  It is the container for the controls
                // that render themselves 
                TemplateRenderEngine.RenderTemplate( ref panelPreview, new TemplateSettings( m_EmrImagesDirectory, 0, 0 ), ref tmp );

                // Loop through each control and draw it to the picturebox
                foreach ( Control c in panelPreview.Controls )
                {

                    // Every control is forced visible before capture. Unlike the other overload,
                    // disabled controls are not skipped, but zero-size controls are, because a
                    // Bitmap needs a positive size.
                    c.Visible = true;
                    // Special casing for labels
                    if ( ( c.Width > 0 ) && ( c.Height > 0 ) )
                    {
                        if ( ( c.Tag is NextMDTemplateUIControlLabel ) )
                        {
                            using ( Bitmap b = new Bitmap( c.Width, c.Height ) )
                            {
                                StringFormat strFormat = new StringFormat();

                                // Alignment is read from Label.TextAlign. Only the three Middle
                                // alignments are mapped; any other value, such as TopLeft, keeps
                                // the default Near.
                                switch ( ( c as Label ).TextAlign )
                                {
                                    case ContentAlignment.MiddleLeft:
                                        strFormat.Alignment = StringAlignment.Near;
                                        break;
                                    case ContentAlignment.MiddleCenter:
                                        strFormat.Alignment = StringAlignment.Center;
                                        break;
                                    case ContentAlignment.MiddleRight:
                                        strFormat.Alignment = StringAlignment.Far;
                                        break;
                                }

                                float labelWidth = c.Width;
                                float labelActualWidth = g.MeasureString( c.Text, c.Font ).Width;
                                // Check the Actual String size ( expanding text ).
                                // Actual size is bigger than Width set in the control param.
                                if ( labelActualWidth > labelWidth )
                                {
                                    labelWidth = labelActualWidth;
                                }

                                g.DrawString( c.Text, c.Font, Brushes.Black,
                                    new RectangleF( c.Left, c.Top, labelWidth, c.Height ), strFormat );
                                continue;
                            }

                        }

                        // Check boxes and radio buttons are widened by 10 pixels, as in the other
                        // overload, before their capture.
                        if ( ( c is CheckBox || c is RadioButton ) )
                        {
                            c.Width = c.Width + 10;
                            using ( Bitmap b = new Bitmap( c.Width, c.Height ) )
                            {
                                c.DrawToBitmap( b, new Rectangle( 0, 0, c.Width, c.Height ) );
                                g.DrawImage( b, c.Left, c.Top );

                                continue;
                            }
                        }

                        // For all other controls, simple grab the bitmap of the control and draw it to the template bitmap
                        using ( Bitmap b = new Bitmap( c.Width, c.Height ) )
                        {
                            c.DrawToBitmap( b, new Rectangle( 0, 0, c.Width, c.Height ) );
                            g.DrawImage( b, c.Left, c.Top );
                        }


                    }


                }
                // Set the PictureBox image
                picPreview.Image = bmp;
                picPreview.Visible = true;
            }
            catch ( Exception ex )
            {
                success = false;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException( ex );
            }
            finally
            {
                panelPreview.Visible = false;
                this.ResumeLayout();
            }
            return success;

        }

        /// <summary>
        /// An empty handler, so the panel paints only through default painting.
        /// </summary>
        private void panelPreview_Paint( object sender, PaintEventArgs e )
        {

        }

        private void showHiddenFieldsToolStripMenuItem_Click( object sender, EventArgs e )
        {
            // The flag is flipped and the last template is rendered again. The type test picks the
            // overload, because m_CurrentTemplate is stored as object. If nothing has been
            // previewed, null is not a NextMDTemplate, so the EMRTemplate overload runs with null
            // and shows the placeholder label.
            m_ShowHiddenControls = !m_ShowHiddenControls;
            if ( m_CurrentTemplate is NextMDTemplate )
            {
                this.PreviewTemplate( ( NextMDTemplate ) m_CurrentTemplate, m_TemplateData );
            }
            else
            {
                this.PreviewTemplateBitmap( ( EMRTemplate ) m_CurrentTemplate );
            }

        }

        private void printToolStripMenuItem_Click( object sender, EventArgs e )
        {
            //Line 1: To  Declare a Document object variable.
            System.Drawing.Printing.PrintDocument doc = new System.Drawing.Printing.PrintDocument();
            // StandardPrintController prints without the progress dialog that PrintDocument shows
            // by default.
            doc.PrintController = new System.Drawing.Printing.StandardPrintController();
            //Line 2: To assign Document pages to print.
            doc.PrintPage += new System.Drawing.Printing.PrintPageEventHandler( doc_PrintPage );

            //Line 3: To declare and  assign a printer dialog to the document.
            PrintDialog pd = new PrintDialog();
            // Assigning the document lets the printer chosen in the dialog apply to the document's
            // PrinterSettings.
            pd.Document = doc;
            //Line 4: To  display a printer dialog box.
            if ( pd.ShowDialog() == DialogResult.OK )
            {
                //Line 5: To print the document
                doc.Print();
            }
        }

        /// <summary>
        /// This prints whatever image the picture box currently holds, on a single page, since
        /// HasMorePages is never set.
        /// </summary>
        void doc_PrintPage( object sender, System.Drawing.Printing.PrintPageEventArgs e )
        {
            Bitmap img = ( ( Bitmap ) ( this.picPreview.Image ) );

            // Scale the template to fit the printable width of the page
            RectangleF pageArea = e.PageSettings.PrintableArea;
            // The height is scaled by the aspect ratio. An 800x1200 image on a printable area 750
            // wide gives a ratio of 1.5 and is drawn at 750x1125, starting at the printable area's
            // top-left corner.
            float ratio = ( float ) img.Height / ( float ) img.Width;
            e.Graphics.DrawImage( img, pageArea.Left, pageArea.Top, pageArea.Width, ratio * pageArea.Width );
        }

        /// <summary> Clean up any resources being used. </summary>
        /// <param name="disposing"> true if managed resources should be disposed; otherwise, false. </param>
        protected override void Dispose( bool disposing )
        {
            // The components container holds the context menu strip, so disposing it also releases
            // the menu.
            if ( disposing && components != null )
            {
                components.Dispose();
            }
            base.Dispose( disposing );
        }

        /// <summary> Required method for Designer support. </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.lblNoTemplateSelected = new System.Windows.Forms.Label();
            this.panelPreview = new System.Windows.Forms.Panel();
            this.contextMenuStrip1 = new System.Windows.Forms.ContextMenuStrip( this.components );
            this.showHiddenFieldsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.printToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.picPreview = new System.Windows.Forms.PictureBox();
            this.contextMenuStrip1.SuspendLayout();
            ( ( System.ComponentModel.ISupportInitialize ) ( this.picPreview ) ).BeginInit();
            this.SuspendLayout();
            // 
            // lblNoTemplateSelected
            // 
            this.lblNoTemplateSelected.Anchor = ( ( System.Windows.Forms.AnchorStyles ) ( ( ( ( System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom )
                | System.Windows.Forms.AnchorStyles.Left )
                | System.Windows.Forms.AnchorStyles.Right ) ) );
            this.lblNoTemplateSelected.AutoSize = true;
            this.lblNoTemplateSelected.Location = new System.Drawing.Point( 54, 35 );
            this.lblNoTemplateSelected.Margin = new System.Windows.Forms.Padding( 2, 0, 2, 0 );
            this.lblNoTemplateSelected.Name = "lblNoTemplateSelected";
            this.lblNoTemplateSelected.Size = new System.Drawing.Size( 35, 13 );
            this.lblNoTemplateSelected.TabIndex = 0;
            this.lblNoTemplateSelected.Text = "label1";
            this.lblNoTemplateSelected.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // panelPreview
            // 
            this.panelPreview.BackColor = System.Drawing.Color.FromArgb( ( ( int ) ( ( ( byte ) ( 255 ) ) ) ), ( ( int ) ( ( ( byte ) ( 192 ) ) ) ), ( ( int ) ( ( ( byte ) ( 192 ) ) ) ) );
            this.panelPreview.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.panelPreview.ContextMenuStrip = this.contextMenuStrip1;
            this.panelPreview.Location = new System.Drawing.Point( 12, 61 );
            this.panelPreview.Margin = new System.Windows.Forms.Padding( 2 );
            this.panelPreview.Name = "panelPreview";
            this.panelPreview.Size = new System.Drawing.Size( 168, 81 );
            this.panelPreview.TabIndex = 1;
            this.panelPreview.Visible = false;
            this.panelPreview.Paint += new System.Windows.Forms.PaintEventHandler( this.panelPreview_Paint );
            // 
            // contextMenuStrip1
            // 
            this.contextMenuStrip1.Items.AddRange( new System.Windows.Forms.ToolStripItem[] {
            this.showHiddenFieldsToolStripMenuItem,
            this.printToolStripMenuItem} );
            this.contextMenuStrip1.Name = "contextMenuStrip1";
            this.contextMenuStrip1.Size = new System.Drawing.Size( 179, 48 );
            // 
            // showHiddenFieldsToolStripMenuItem
            // 
            this.showHiddenFieldsToolStripMenuItem.Name = "showHiddenFieldsToolStripMenuItem";
            this.showHiddenFieldsToolStripMenuItem.Size = new System.Drawing.Size( 178, 22 );
            this.showHiddenFieldsToolStripMenuItem.Text = "Show Hidden Fields";
            this.showHiddenFieldsToolStripMenuItem.Click += new System.EventHandler( this.showHiddenFieldsToolStripMenuItem_Click );
            // 
            // printToolStripMenuItem
            // 
            this.printToolStripMenuItem.Name = "printToolStripMenuItem";
            this.printToolStripMenuItem.Size = new System.Drawing.Size( 178, 22 );
            this.printToolStripMenuItem.Text = "Print";
            this.printToolStripMenuItem.Click += new System.EventHandler( this.printToolStripMenuItem_Click );
            // 
            // picPreview
            // 
            this.picPreview.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.picPreview.ContextMenuStrip = this.contextMenuStrip1;
            this.picPreview.Location = new System.Drawing.Point( 152, 15 );
            this.picPreview.Margin = new System.Windows.Forms.Padding( 2 );
            this.picPreview.Name = "picPreview";
            this.picPreview.Size = new System.Drawing.Size( 75, 41 );
            this.picPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.picPreview.TabIndex = 2;
            this.picPreview.TabStop = false;
            // 
            // ocxPreviewOnlineTemplate
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.AutoScroll = true;
            this.BackColor = System.Drawing.SystemColors.Control;
            this.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.Controls.Add( this.picPreview );
            this.Controls.Add( this.panelPreview );
            this.Controls.Add( this.lblNoTemplateSelected );
            this.DoubleBuffered = true;
            this.Margin = new System.Windows.Forms.Padding( 2 );
            this.Name = "ocxPreviewOnlineTemplate";
            this.Size = new System.Drawing.Size( 250, 162 );
            this.Load += new System.EventHandler( this.ocxPreviewOnlineTemplate_Load );
            this.contextMenuStrip1.ResumeLayout( false );
            ( ( System.ComponentModel.ISupportInitialize ) ( this.picPreview ) ).EndInit();
            this.ResumeLayout( false );
            this.PerformLayout();
        }

    }
}
