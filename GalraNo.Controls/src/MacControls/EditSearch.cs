/*
 * Wraps a borderless TextBox and a small search picture inside a RoundedRectangle, so the control
 * shows as a rounded search field. Text, MaxLength and the TextChanged event are passed straight
 * to the inner text box. The cue text is sent to the text box's native window as an
 * EM_SETCUEBANNER message, and sent again whenever this control's handle is created. Entering the
 * control or clicking the picture switches the outer rectangle to the highlight border, and
 * leaving restores the normal one; all three steps are skipped while the stored enabled flag is
 * false.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Drawing.Design;

namespace GalraNo.Controls.MacControls
{
    /// <summary>
    /// Marks TextChanged as the default event for the designer; the name resolves to the event
    /// declared below, which forwards to the inner text box.
    /// </summary>
    [DefaultEvent("TextChanged")]
    public class EditSearch : UserControl
    {
        private IContainer components;
        private TextBox txtBox;
        private PictureBox picSearch;
        /// <summary>
        /// Holds the text box and the picture and draws the border; the border setters and the
        /// focus handlers write its width and color.
        /// </summary>
        private RoundedRectangle rectangleShapeOuter;

        #region "Member Variables"
        /// <summary>
        /// Read by the Enter, Leave and picture-click handlers, and set only through the Enabled
        /// property below.
        /// </summary>
        bool bEnabled = true;

        /// <summary>
        /// Normal border width and color, kept so Leave can put them back after a highlight.
        /// </summary>
        int m_DefaultBorderWidth = 1;
        Color m_DefaultBorderColor = SystemColors.GrayText;
        #endregion

        #region "Initialize"
        /// <summary>
        /// InitializeComponent must run first, because the setters below write to the rectangle it
        /// creates; they then replace the designer's DarkGray border with GrayText and set the
        /// highlight values that Enter uses.
        /// </summary>
        public EditSearch()
        {
            // This call is required by the Windows Form Designer.
            InitializeComponent();

            //Init the default values specified above.
            BorderWidth = 1;
            BorderColor = SystemColors.GrayText;
            BorderWidthHighlight = 1;
            BorderColorHighlight = SystemColors.GradientInactiveCaption;
        }
        #endregion
        #region "Properties"
        [Browsable(true),
        EditorBrowsable(EditorBrowsableState.Always),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
        Bindable(true)]
        public override string Text
        {
            get { return txtBox.Text; }
            set { txtBox.Text = value; this.Refresh(); }
        }

        [Browsable(true),
        Bindable(true),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
        EditorBrowsable(EditorBrowsableState.Always)]
        public string CueText
        {
            get { return m_CueText; }
            set
            {
                
                m_CueText = value;
                // Reading Handle creates the native text box window if it does not exist yet, so
                // the message below has a window to reach.
                IntPtr hId = txtBox.Handle;
                if (m_CueText != null)
                {
                        // A wParam of 1 keeps the cue banner visible while the text box has focus;
                        // the banner shows only while the box is empty.
                        SendMessage(txtBox.Handle, EM_SETCUEBANNER, (IntPtr)1, m_CueText);
                }
            }
        }

        [Browsable(true),
       DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
       Bindable(true),
      EditorBrowsable(EditorBrowsableState.Always)]
        public override Font Font
        {
            get { return base.Font; }
            set { base.Font = value; this.Refresh(); }
        }

        [Browsable(true),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
        Bindable(true),
        EditorBrowsable(EditorBrowsableState.Always)]
        public int CornerRadius
        {
            get { return rectangleShapeOuter.CornerRadius; }
            set { rectangleShapeOuter.CornerRadius = value; }
        }

        [Browsable(true),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
        Bindable(true),
        EditorBrowsable(EditorBrowsableState.Always)]
        public int BorderWidth
        {
            get { return m_DefaultBorderWidth; }
            set
            {
                m_DefaultBorderWidth = value;
                // The value also goes to the visible border at once, so setting it while the
                // highlight is showing replaces the highlight until the next Enter.
                rectangleShapeOuter.BorderWidth = value;
            }
        }
        [Browsable(true),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
        Bindable(true),
        EditorBrowsable(EditorBrowsableState.Always)]
        public Color BorderColor
        {
            get { return m_DefaultBorderColor; }
            set
            {
                m_DefaultBorderColor = value;
                rectangleShapeOuter.BorderColor = value;
            }
        }

        [Browsable(true),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
        Bindable(true),
        EditorBrowsable(EditorBrowsableState.Always)]
        public int BorderWidthHighlight { get; set; }

        [Browsable(true),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
        Bindable(true),
        EditorBrowsable(EditorBrowsableState.Always)]
        public Color BorderColorHighlight { get; set; }

        [Browsable(true),
       DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
       Bindable(true),
       EditorBrowsable(EditorBrowsableState.Always)]
        public bool Enabled
        {
            get { return bEnabled; }
            set
            {
                // Every call sets the text box background to white, whatever the value. Only the
                // inner text box and the flag change; the UserControl's own enabled state is left
                // as it is.
                txtBox.BackColor = Color.White;
                txtBox.Enabled = value;
                bEnabled = value;
            }
        }

        [Browsable(true),
       DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
       Bindable(true),
       EditorBrowsable(EditorBrowsableState.Always)]
        public int MaxLength
        {
            get { return txtBox.MaxLength; }
            set { txtBox.MaxLength = value; }
        }
        #endregion

        #region "Event Triggers"
        [Bindable(true),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
        Browsable(true),
        EditorBrowsable(EditorBrowsableState.Always)]
        private void textBox_TextChanged(object sender, System.EventArgs e)
        {
            // Raises the base control's TextChanged for handlers attached through a Control-typed
            // reference; handlers added through the event below sit on the text box instead.
            base.OnTextChanged(e);
        }

        [Browsable(true),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
        Bindable(true),
        EditorBrowsable(EditorBrowsableState.Always)]
        public new event EventHandler TextChanged
        {
            // Handlers are attached to the inner text box, so they receive it, not this control,
            // as sender.
            add { txtBox.TextChanged += value; }
            remove { txtBox.TextChanged -= value; }
        }
        #endregion

        #region "Backend Member functions"
        protected override void OnHandleCreated(EventArgs e)
        {
            // A new window has no cue banner, so the stored text is sent again. m_CueText starts
            // as an empty string rather than null, so a message is sent even if CueText was never
            // set.
            base.OnHandleCreated(e);
            // This runs once the window exists and re-applies the stored cue text.
            CueText = m_CueText;
        }
        #endregion

        #region "Declarations"
        [DllImport("user32.dll", EntryPoint = "SendMessage", CharSet = CharSet.Unicode)]
        static extern IntPtr SendMessage(
            IntPtr hWnd,
             int msg,
             IntPtr wp,
             string lp);

        private const int ECM_FIRST = 0x1500;
        private const int EM_SETCUEBANNER = ECM_FIRST + 1;


        /// <summary>
        /// Kept so the cue text can be sent again whenever the handle is recreated.
        /// </summary>
        private string m_CueText = string.Empty;
        #endregion

        private void MacEditSearch_Enter(object sender, System.EventArgs e)
        {
            if (!bEnabled)
                return;

            rectangleShapeOuter.BorderWidth = BorderWidthHighlight;
            rectangleShapeOuter.BorderColor = BorderColorHighlight;
        }

        /// <summary>
        /// Applies the same highlight as Enter; this handler does not move focus, so the highlight
        /// stays until Leave runs.
        /// </summary>
        private void picSearch_MouseClick(object sender, MouseEventArgs e)
        {
            if (!bEnabled)
                return;

            rectangleShapeOuter.BorderWidth = BorderWidthHighlight;
            rectangleShapeOuter.BorderColor = BorderColorHighlight;
        }

        /// <summary>
        /// Restores the stored normal width and color.
        /// </summary>
        private void MacEditSearch_Leave(object sender, System.EventArgs e)
        {
            if (!bEnabled)
                return;

            rectangleShapeOuter.BorderWidth = BorderWidth;
            rectangleShapeOuter.BorderColor = BorderColor;
        }

       
        /// <summary>
        /// Disposes the designer's component container, if one was created, before disposing the
        /// base control.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing
                && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(GalraNo.Controls.MacControls.EditSearch));
            this.rectangleShapeOuter = new GalraNo.Controls.MacControls.RoundedRectangle();
            this.txtBox = new System.Windows.Forms.TextBox();
            this.picSearch = new System.Windows.Forms.PictureBox();
            ((System.ComponentModel.ISupportInitialize)(this.rectangleShapeOuter)).BeginInit();
            this.rectangleShapeOuter.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picSearch)).BeginInit();
            this.SuspendLayout();
            // 
            // rectangleShapeOuter
            // 
            this.rectangleShapeOuter.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right));
            this.rectangleShapeOuter.BackColor = System.Drawing.Color.White;
            this.rectangleShapeOuter.BackColorStart = System.Drawing.Color.Gainsboro;
            this.rectangleShapeOuter.BackDrawGradient = false;
            this.rectangleShapeOuter.BorderColor = System.Drawing.Color.DarkGray;
            this.rectangleShapeOuter.BorderWidth = 1;
            this.rectangleShapeOuter.Controls.Add(this.txtBox);
            this.rectangleShapeOuter.Controls.Add(this.picSearch);
            this.rectangleShapeOuter.CornerRadius = 20;
            this.rectangleShapeOuter.Location = new System.Drawing.Point(0, 0);
            this.rectangleShapeOuter.Name = "rectangleShapeOuter";
            this.rectangleShapeOuter.Size = new System.Drawing.Size(152, 22);
            this.rectangleShapeOuter.TabIndex = 3;
            // 
            // txtBox
            // 
            this.txtBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.txtBox.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txtBox.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F);
            this.txtBox.Location = new System.Drawing.Point(25, 3);
            this.txtBox.Name = "txtBox";
            this.txtBox.Size = new System.Drawing.Size(115, 16);
            this.txtBox.TabIndex = 1;
            this.txtBox.TextChanged += new System.EventHandler(this.textBox_TextChanged);
            // 
            // picSearch
            // 
            this.picSearch.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.picSearch.Image = ((System.Drawing.Image)(resources.GetObject("picSearch.Image")));
            this.picSearch.Location = new System.Drawing.Point(7, 4);
            this.picSearch.Name = "picSearch";
            this.picSearch.Size = new System.Drawing.Size(13, 13);
            this.picSearch.TabIndex = 2;
            this.picSearch.TabStop = false;
            this.picSearch.MouseClick += new System.Windows.Forms.MouseEventHandler(this.picSearch_MouseClick);
            // 
            // _MyMacEditSearch
            // 

            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange;
            this.BackColor = System.Drawing.Color.Transparent;
            this.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.Controls.Add(this.rectangleShapeOuter);
            this.DoubleBuffered = true;
            this.Name = "_MyMacEditSearch";
            this.Size = new System.Drawing.Size(151, 22);
            this.Enter += new System.EventHandler(this.MacEditSearch_Enter);
            this.Leave += new System.EventHandler(this.MacEditSearch_Leave);
            ((System.ComponentModel.ISupportInitialize)(this.rectangleShapeOuter)).EndInit();
            this.rectangleShapeOuter.ResumeLayout(false);
            this.rectangleShapeOuter.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picSearch)).EndInit();
            this.ResumeLayout(false);

        }
       #endregion
    }
}
