/*
 * Wraps a borderless TextBox inside a rounded rectangle, so the box does the editing and the
 * rectangle draws the frame. Text and TextChanged go straight through to the inner TextBox, and
 * Enabled reaches it when used through this class. The border properties keep normal values in
 * fields and push them to the rectangle, and Enter and Leave swap the frame between normal and
 * highlight settings unless the control is disabled. CueText sends the Win32 cue-banner message to
 * the TextBox and is sent again from OnHandleCreated.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace GalraNo.Controls.MacControls
{
   [DefaultEvent("TextChanged")]
   public partial class Edit : UserControl
   {
      // Members

      private const int ECM_FIRST = 0x1500;
      /// <summary>
      /// Win32 edit-control message that sets the grey placeholder text shown while the box is
      /// empty.
      /// </summary>
      private const int EM_SETCUEBANNER = ECM_FIRST + 1;

      /// <summary>
      /// Overload that marshals lp as a Unicode string, the form the cue-banner message takes.
      /// </summary>
      [DllImport("user32.dll", CharSet = CharSet.Unicode)]
      static extern IntPtr SendMessage(IntPtr hWnd, Int32 msg, IntPtr wp, string lp);

      #region BorderColor property

      /// <summary>
      /// Normal frame colour, restored by MacEditSearch_Leave after a highlight.
      /// </summary>
      private Color m_DefaultBorderColor = SystemColors.GrayText;

      [Browsable(true)]
      [Bindable(true)]
      [EditorBrowsable(EditorBrowsableState.Always)]
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      public Color BorderColor
      {
         get
         {
            return (m_DefaultBorderColor);
         }
         set
         {
            m_DefaultBorderColor = value;
            rectangleShapeOuter.BorderColor = value;
         }
      }

      #endregion

      #region BorderWidth property

      /// <summary>
      /// Normal frame width, also restored on Leave.
      /// </summary>
      private int m_DefaultBorderWidth = 1;

      [Browsable(true)]
      [Bindable(true)]
      [EditorBrowsable(EditorBrowsableState.Always)]
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      public int BorderWidth
      {
         get
         {
            return (m_DefaultBorderWidth);
         }
         set
         {
            m_DefaultBorderWidth = value;
            rectangleShapeOuter.BorderWidth = value;
         }
      }

      #endregion

      #region BorderColorHighlight property

      [Browsable(true)]
      [Bindable(true)]
      [EditorBrowsable(EditorBrowsableState.Always)]
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      public Color BorderColorHighlight { get; set; }

      #endregion

      #region BorderWidthHighlight property

      [Browsable(true)]
      [Bindable(true)]
      [EditorBrowsable(EditorBrowsableState.Always)]
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      public int BorderWidthHighlight { get; set; }

      #endregion

      #region CueText

      /// <summary>
      /// Kept so OnHandleCreated can send the cue text again.
      /// </summary>
      private string m_CueText = String.Empty;

      [Browsable(true)]
      [Bindable(true)]
      [EditorBrowsable(EditorBrowsableState.Always)]
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      public string CueText
      {
         get
         {
            return (m_CueText);
         }
         set
         {
            m_CueText = value;

            // Cue needs box handle create
            if (txtBox.Handle == null) { }

            // A null value is stored but not sent. A wParam of 1 asks for the cue to stay visible
            // even while the box has focus.
            if (m_CueText != null)
            {
               SendMessage(txtBox.Handle, EM_SETCUEBANNER, (System.IntPtr)1, m_CueText);
            }
         }
      }

      #endregion CueText

      #region Enabled property

      /// <summary>
      /// Checked by the Enter and Leave handlers, so a disabled control keeps its frame as it is.
      /// </summary>
      private bool bEnabled = true;

      [Browsable(true)]
      [Bindable(true)]
      [EditorBrowsable(EditorBrowsableState.Always)]
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      public bool Enabled
      {
         get
         {
            return (bEnabled);
         }
         set
         {
            txtBox.BackColor = System.Drawing.Color.White;

            txtBox.Enabled = value;
            bEnabled = value;
         }
      }

      #endregion

      #region CornerRadius property

      [Browsable(true)]
      [Bindable(true)]
      [EditorBrowsable(EditorBrowsableState.Always)]
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      public int CornerRadius
      {
         // Works directly on the outer rectangle's radius.
         get
         {
            return (rectangleShapeOuter.CornerRadius);
         }
         set
         {
            rectangleShapeOuter.CornerRadius = value;
         }
      }

      #endregion

      #region Font property

      [Browsable(true)]
      [Bindable(true)]
      [EditorBrowsable(EditorBrowsableState.Always)]
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      public override Font Font
      {
         get
         {
            return (base.Font);
         }
         set
         {
            // The inner TextBox has its own font set in InitializeComponent, so it does not follow
            // this value.
            base.Font = value;
            this.Refresh();
         }
      }

      #endregion

      #region Text property

      [Browsable(true)]
      [Bindable(true)]
      [EditorBrowsable(EditorBrowsableState.Always)]
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      public override string Text
      {
         // The UserControl's own Text is unused; reads and writes go to the TextBox, and setting
         // it raises the TextBox's TextChanged.
         get
         {
            return (txtBox.Text);
         }
         set
         {
            txtBox.Text = value;
            this.Refresh();
         }
      }

      #endregion Text

      #region TextChanged Event

      [Browsable(true)]
      [Bindable(true)]
      [EditorBrowsable(EditorBrowsableState.Always)]
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      private void textBox_TextChanged(object sender, EventArgs e)
      {
         // Runs the inherited OnTextChanged whenever the inner box changes.
         base.OnTextChanged(e);
      }

      [Browsable(true)]
      [Bindable(true)]
      [EditorBrowsable(EditorBrowsableState.Always)]
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      public new event EventHandler TextChanged
      {
         // Handlers are attached to the TextBox itself, so they get the TextBox, not this control,
         // as sender.
         add
         {
            txtBox.TextChanged += value;
         }
         remove
         {
            txtBox.TextChanged -= value;
         }
      }

      #endregion

      #region OnHandleCreated

      protected override void OnHandleCreated(EventArgs e)
      {
         // Sends the stored cue again once the handle exists, so a value set earlier takes effect.
         base.OnHandleCreated(e);

         CueText = m_CueText;
      }

      #endregion

      // Constructor(s)

      public Edit()
      {
         // Must come first: the setters below write to rectangleShapeOuter.
         InitializeComponent();

         // Set default values.
         this.BorderWidth = 1;
         this.BorderColor = SystemColors.GrayText;

         // Set default highlight values.
         this.BorderWidthHighlight = 1;
         this.BorderColorHighlight = System.Drawing.SystemColors.GradientInactiveCaption;
      }

      // Event Handler

      #region Eventhandling

      private void MacEditSearch_Enter(object sender, EventArgs e)
      {
         if (bEnabled == false) { return; }

         // Only the frame changes; the normal values stay in the fields for Leave.
         rectangleShapeOuter.BorderWidth = this.BorderWidthHighlight;
         rectangleShapeOuter.BorderColor = this.BorderColorHighlight;
      }

      private void picSearch_MouseClick(object sender, MouseEventArgs e)
      {
         if (bEnabled == false) { return; }

         rectangleShapeOuter.BorderWidth = this.BorderWidthHighlight;
         rectangleShapeOuter.BorderColor = this.BorderColorHighlight;
      }

      private void MacEditSearch_Leave(object sender, EventArgs e)
      {
         // Also skipped when disabled, so a control disabled while it has focus keeps its
         // highlight after losing focus.
         if (bEnabled == false) { return; }

         rectangleShapeOuter.BorderWidth = this.BorderWidth;
         rectangleShapeOuter.BorderColor = this.BorderColor;
      }

      #endregion

      // Methods

      protected override void Dispose(bool disposing)
      {
         if (disposing && (components != null))
         {
            components.Dispose();
         }
         base.Dispose(disposing);
      }
   }
}
