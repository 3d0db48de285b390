/*
 * Shows a drop-down selector drawn as two nested rounded rectangles, with its choices held in a
 * private ContextMenuStrip. The control's Text holds the current choice, and SelectedIndex and
 * SelectedText are views over it: the index is found by searching the menu items for a matching
 * string. A mouse-down on either rectangle toggles the menu, which is sized and placed below the
 * control, or above it near the bottom of the screen. Picking an item copies its text into Text
 * and forwards the click through ItemClicked. The Paint handlers draw the glyph and the text, and
 * Enter and Leave swap the outer border between its normal and highlight settings.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.Controls.MacControls
{
   public partial class DropDown : UserControl
   {
      // Members

      #region BorderColor property

      private Color _DefaultBorderColor = SystemColors.GrayText;

      /// <summary>
      /// Stores the normal colour and pushes it to the outer rectangle, so Leave can restore it
      /// after Enter has shown the highlight colour. lblLine keeps the colour it got in the
      /// constructor.
      /// </summary>
      [Browsable(true)]
      [Bindable(true)]
      [EditorBrowsable(EditorBrowsableState.Always)]
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      public Color BorderColor
      {
         get
         {
            return (_DefaultBorderColor);
         }
         set
         {
            _DefaultBorderColor = value;
            rectangleShapeOuter.BorderColor = value;
         }
      }

      #endregion

      #region BorderWidth property

      /// <summary>
      /// Normal border width; MacDropDown_Leave writes it back to the outer rectangle.
      /// </summary>
      private int _DefaultBorderWidth = 1;

      /// <summary>
      /// Same pattern as BorderColor: the field keeps the normal width while the outer rectangle
      /// may show BorderWidthHighlight during focus.
      /// </summary>
      [Browsable(true)]
      [Bindable(true)]
      [EditorBrowsable(EditorBrowsableState.Always)]
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      public int BorderWidth
      {
         get
         {
            return (_DefaultBorderWidth);
         }
         set
         {
            _DefaultBorderWidth = value;
            rectangleShapeOuter.BorderWidth = value;
         }
      }

      #endregion

      #region BorderColorHighlight property

      /// <summary>
      /// Applied to the outer border only while the control has focus, through MacDropDown_Enter.
      /// </summary>
      [Browsable(true)]
      [Bindable(true)]
      [EditorBrowsable(EditorBrowsableState.Always)]
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      public Color BorderColorHighlight { get; set; }

      #endregion

      #region BorderWidthHighlight property

      /// <summary>
      /// Width shown on Enter; the constructor sets it to 1, the same as the normal width, so by
      /// default only the colour changes on focus.
      /// </summary>
      [Browsable(true)]
      [Bindable(true)]
      [EditorBrowsable(EditorBrowsableState.Always)]
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      public int BorderWidthHighlight { get; set; }

      #endregion

      #region CornerRadius property

      /// <summary>
      /// Has no backing field and works directly on the outer rectangle's radius. DrawText also
      /// uses half of it as a left inset, so the designer's 20 gives 10 pixels.
      /// </summary>
      [Browsable(true)]
      [Bindable(true)]
      [EditorBrowsable(EditorBrowsableState.Always)]
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      public int CornerRadius
      {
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
            base.Font = value;
            // Repaint at once, because the selection is drawn by DrawText with this font rather
            // than shown by a child control.
            this.Refresh();
         }
      }

      #endregion

      #region Items property

      [MergableProperty(false)]
      [Editor("System.Windows.Forms.Design.ListControlStringCollectionEditor, System.Design, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", typeof(System.Drawing.Design.UITypeEditor))]
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
      [Localizable(true)]
      private ComboBox.ObjectCollection Items
      {
         // Builds a new ComboBox on each read and copies every menu item into it, so the result is
         // a snapshot and changes to it do not reach the menu.
         get
         {
            ComboBox _inBox = new ComboBox();
            foreach (ToolStripItem _inItem in _contextMenuStrip.Items)
            {
               _inBox.Items.Add(_inItem);
            }
            return (_inBox.Items);
         }
      }

      #endregion

      #region SelectedIndex property

      [Bindable(true)]
      [Browsable(true)]
      [EditorBrowsable(EditorBrowsableState.Always)]
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      public int SelectedIndex
      {
         get
         {
            // Not stored: the index is looked up from Text, so it is -1 when Text is empty or
            // matches no item, and the first match when several items share a text.
            int num = Find(Text);
            return (num);
         }
         set
         {
            // -1 or an empty menu clears the selection without indexing; Clear relies on this
            // path.
            if (value == -1 || _contextMenuStrip.Items.Count == 0)
            {
               Text = "";
               return;
            }
            try
            {
               // The selection is kept only as text. With items A, B, C, a value of 1 sets Text to
               // "B", and the getter's Find then returns 1 again.
               Text = _contextMenuStrip.Items[value].ToString();
            }
            catch (System.IndexOutOfRangeException ex)
            {
               // Rewraps the index failure as an ArgumentException that names the property and
               // keeps the original as its inner exception.
               ArgumentException ex1 = new System.ArgumentException(string.Format("InvalidArgument=Value of '{0}' is not valid for 'SelecedIndex'.", value), "SelectedIndex", ex);
               throw ex1;
            }
         }
      }

      #endregion

      #region SelectedText property

      [Bindable(true)]
      [Browsable(true)]
      [EditorBrowsable(EditorBrowsableState.Always)]
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      public string SelectedText
      {
         get
         {
            // Alias for the hidden Text. Setting a string that is not in the menu is allowed, and
            // SelectedIndex then reads -1.
            return (Text);
         }
         set
         {
            Text = value;
         }
      }

      #endregion

      #region Text property

      [Browsable(true)]
      [Bindable(true)]
      [EditorBrowsable(EditorBrowsableState.Always)]
      [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
      private new string Text
      {
         get
         {
            return (base.Text);
         }
         set
         {
            // Refresh is needed because the text exists only as painting done by DrawText.
            base.Text = value;
            this.Refresh();
         }
      }

      #endregion

      #region ItemClicked Event

      /// <summary>
      /// Raised after Text is updated, with the menu's sender and arguments passed through
      /// unchanged.
      /// </summary>
      public event ToolStripItemClickedEventHandler ItemClicked;

      #endregion

      // Constructor(s)

      public DropDown()
      {
         // Must come first: the setters below write to rectangleShapeOuter and lblLine, which
         // exist only after this call.
         InitializeComponent();

         // Do this again, because the designer has it's mind made and only uses the Control Attributes to set the props.

         // Set default values.
         BorderWidth = _DefaultBorderWidth;
         BorderColor = _DefaultBorderColor;
         lblLine.BackColor = _DefaultBorderColor;

         // Set default highlight values.
         this.BorderWidthHighlight = 1;
         this.BorderColorHighlight = System.Drawing.SystemColors.GradientInactiveCaption;

         // These handlers are detached again in Dispose.
         _contextMenuStrip.ItemClicked += new ToolStripItemClickedEventHandler(contextMenuStrip_ItemClicked);
         _contextMenuStrip.Closing += new ToolStripDropDownClosingEventHandler(contextMenuStrip_Closing);
         // Removes the image column, so items show text only.
         _contextMenuStrip.ShowImageMargin = false;
      }

      // Methods (Events)

      private void contextMenuStrip_Closing(object sender, ToolStripDropDownClosingEventArgs e)
      {
         // Console tracing only; it does not change how the menu closes.
         Console.WriteLine("Closing");
         Console.WriteLine(string.Format("Closing because: {0}", e.CloseReason));

         // Only a click elsewhere in the application is examined; other close reasons, such as an
         // item click, close the menu as usual.
         if (e.CloseReason == ToolStripDropDownCloseReason.AppClicked)
         {
            // Keep the list open when the click is inside the control
            Point _thePoint = Control.MousePosition;
            _thePoint = new Point(_thePoint.X, Control.MousePosition.Y);
            // Converts the screen position into this control's client coordinates so it can be
            // tested against ClientRectangle.
            _thePoint = this.PointToClient(_thePoint);
            bool _isInside = this.ClientRectangle.Contains(_thePoint);

            if (_isInside)
            {
               // Keeps the menu open for a click on the control itself, so the control's own
               // mouse-down handler, which closes a visible menu, decides the outcome.
               e.Cancel = true;
            }
         } // End of IF
      }

      private void contextMenuStrip_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
      {
         // Takes the text of the item whose Selected flag is set. If several are set, the last one
         // wins; if none is set, Text stays unchanged, but ItemClicked is still raised.
         foreach (ToolStripItem _inItem in _contextMenuStrip.Items)
         {
            if (_inItem.Selected)
            {
               this.Text = _inItem.Text;
            }
         }

         if (ItemClicked != null)
         {
            ItemClicked(sender, e);
         }
      }

      private void rectangleShapeInner_Paint(object sender, PaintEventArgs e)
      {
         // Both rectangles and the control itself paint through DrawStuff, so the glyph and text
         // are drawn on whichever surface is painting.
         DrawStuff(sender, e);
      }

      private void rectangleShapeOuter_Paint(object sender, PaintEventArgs e)
      {
         DrawStuff(sender, e);
      }

      // Methods (Drawing)

      private void DrawStuff(object sender, PaintEventArgs e)
      {
         // The glyph is drawn first and the text second.
         DrawTriangle(sender, e);
         DrawText(sender, e);
      }

      private void DrawTriangle(object sender, PaintEventArgs e)
      {
         // Draws one glyph from the Marlett symbol font, 22 pixels left of the right edge and 5
         // from the top; a width of 124 puts it at x 102, just right of lblLine at 99. It is black
         // when enabled and grey when disabled, and the brush and font are made and disposed on
         // every paint.
         Color _colorFill = this.Enabled ? Color.Black : Color.Gray;
         SolidBrush _brshFill = new SolidBrush(_colorFill);
         Font _fontMarlett = new Font("Marlett", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(2)));
         e.Graphics.DrawString("u", _fontMarlett, _brshFill, new PointF(Width - 22, 5));
         _brshFill.Dispose();
         _fontMarlett.Dispose();
      }

      private void DrawLine(object sender, PaintEventArgs e)
      {
         Control ctrl = (Control)sender;
         float x = ctrl.Width - _nLineOffset;
         e.Graphics.DrawLine(new Pen(this.BorderColor, 1), x, 1, x, this.Height - 1);
      }

      private void DrawText(object sender, PaintEventArgs e)
      {
         // With no selection nothing is drawn and no brush is allocated.
         if (this.Text == string.Empty) return;
         Color _colorFill = this.Enabled ? Color.Black : Color.DimGray;
         SolidBrush _brshFill = new SolidBrush(_colorFill);

         // The offsets come from the painting child's position. The outer rectangle at (0,0) with
         // radius 20 gives nLeft -10 and nTop 0; the inner one at (4,1) gives -6 and 1.
         int nLeft = ((Control)sender).Location.X - CornerRadius / 2;
         int nTop = ((Control)sender).Location.Y;

         RectangleF rcBounds = this.ClientRectangle;
         // A negative x shrinks the rectangle from both sides, so -10 moves X from 0 to 10.
         rcBounds.Inflate(nLeft, nTop);
         // Width - (Width - lblLine.Left) is just lblLine.Left, so the text ends half a radius
         // before the separator: 99 - 10 = 89 with the designer values.
         rcBounds.Width = Width - (Width - lblLine.Left) - CornerRadius / 2;
         rcBounds.Height = Height + 2;

         StringFormat drawFormat = new StringFormat();
         drawFormat.Alignment = StringAlignment.Near;
         drawFormat.LineAlignment = StringAlignment.Center;
         // NoWrap keeps a long selection on one line, cut at the rectangle's right edge.
         drawFormat.FormatFlags = StringFormatFlags.NoWrap;

         e.Graphics.DrawString(this.Text, this.Font, _brshFill, rcBounds, drawFormat);
         _brshFill.Dispose();
         drawFormat.Dispose();
      }

      // Area event handling

      #region MacDropDown_Enter

      private void MacDropDown_Enter(object sender, EventArgs e)
      {
         // Only the outer rectangle changes; the normal values stay in the backing fields for
         // Leave.
         rectangleShapeOuter.BorderWidth = this.BorderWidthHighlight;
         rectangleShapeOuter.BorderColor = this.BorderColorHighlight;
      }

      #endregion

      #region MacDropDown_Leave

      private void MacDropDown_Leave(object sender, EventArgs e)
      {
         rectangleShapeOuter.BorderWidth = this.BorderWidth;
         rectangleShapeOuter.BorderColor = this.BorderColor;
      }

      #endregion
       
      #region rectangleShapeInner_MouseDown

      /// <summary>
      /// Both child rectangles cover the control, so each forwards its mouse-down; any mouse button
      /// toggles the menu.
      /// </summary>
      private void rectangleShapeInner_MouseDown(object sender, MouseEventArgs e)
      {
         Console.WriteLine("Mouse Down");

         MacDropDown_Click(sender, e);
      }

      #endregion

      #region rectangleShapeOuter_MouseDown

      /// <summary>
      /// Same forwarding for the outer rectangle.
      /// </summary>
      private void rectangleShapeOuter_MouseDown(object sender, MouseEventArgs e)
      {
         Console.WriteLine("Mouse Down");

         MacDropDown_Click(sender, e);
      }

      #endregion

      private void MacDropDown_Click(object sender, EventArgs e)
      {
         // Toggles the menu: a visible menu is closed, and an empty one is never shown.
         Console.WriteLine(string.Format("Visible: {0}", _contextMenuStrip.Visible));

         if (_contextMenuStrip.Visible)
         {
            _contextMenuStrip.Close();
         }
         else
         {
            if (_contextMenuStrip.Items.Count == 0)
            {
               return;
            }

            // Converting an empty rectangle gives the outer rectangle's top-left corner in screen
            // coordinates with zero size, so rc.Bottom equals its top.
            Rectangle rc = rectangleShapeOuter.RectangleToScreen(Rectangle.Empty);

            Point pt = new Point();
            // The menu is indented by _CurveOffset to sit inside the rounded corners. Y is one
            // control height below the top, so a top of 300 with height 22 gives 322.
            pt.X = rc.Left + _CurveOffset;
            pt.Y = rc.Bottom + rectangleShapeOuter.Height;

            // palce dropdown into screen
            Screen scr = Screen.FromPoint(new Point(pt.X, pt.Y));

            // If the menu would pass the right edge of the screen under that point, it is moved
            // left to end there.
            int x = pt.X;
            if (x + _contextMenuStrip.Width > scr.Bounds.Right)
            {
               Rectangle r = scr.Bounds;
               x = r.Right - _contextMenuStrip.Width;
            }
            // The menu is raised one pixel to overlap the border. If it would pass the screen
            // bottom, it opens above the control and ends at the control's top.
            int y = pt.Y - 1;
            if (y + _contextMenuStrip.Height > scr.Bounds.Bottom)
            {
               y = rc.Y - _contextMenuStrip.Height;
            }

            // The size is fixed here. The width is the control width minus 8 on each side, so 124
            // gives 108; the height is the item count times the first item's height plus half an
            // item, so 3 items of 22 give 77. The position checks above ran on the size the menu
            // had before this.
            _contextMenuStrip.AutoSize = false;
            _contextMenuStrip.Width = this.Width - _CurveOffset * 2;
            _contextMenuStrip.Height = _contextMenuStrip.Items[0].Height * _contextMenuStrip.Items.Count + _contextMenuStrip.Items[0].Height / 2;

            _contextMenuStrip.Show(new Point(x, y));
         } // End ofIF
      }

      // Methodes (Public)

      public ToolStripItem Add(string text)
      {
         // Find later matches against the returned item's ToString.
         return (_contextMenuStrip.Items.Add(text));
      }

      public void Clear()
      {
         // Clears Text through the SelectedIndex -1 path before the items go away.
         this.SelectedIndex = -1;
         _contextMenuStrip.Items.Clear();
      }

      public void AddRange(ToolStripItemCollection range)
      {
         _contextMenuStrip.Items.AddRange(range);
      }

      public int Count()
      {
         return (_contextMenuStrip.Items.Count);
      }

      public int Find(string key)
      {
         // Linear, case-sensitive equality against each item's ToString; with duplicates the
         // lowest index is returned.
         for (int i = 0; i < _contextMenuStrip.Items.Count; i++)
         {
            if (key == _contextMenuStrip.Items[i].ToString())
            {
               return (i);
            }
         }
         return (-1);
      }

      /// <summary>
      /// Text is not updated. After removing the selected item, SelectedIndex reads -1 unless
      /// another item has the same text.
      /// </summary>
      public void Remove(ToolStripItem value)
      {
         _contextMenuStrip.Items.Remove(value);
      }

      public void RemoveAt(int index)
      {
         _contextMenuStrip.Items.RemoveAt(index);
      }

      // Methods (Protected)

      protected override void Dispose(bool disposing)
      {
         if (disposing && (components != null))
         {
            components.Dispose();
         }
         // Detaches the menu handlers whether or not disposing is true.
         _contextMenuStrip.ItemClicked -= new ToolStripItemClickedEventHandler(contextMenuStrip_ItemClicked);
         _contextMenuStrip.Closing -= new ToolStripDropDownClosingEventHandler(contextMenuStrip_Closing);

         base.Dispose(disposing);
      }

      // Members

      private int _nLineOffset = 28;

      /// <summary>
      /// Horizontal inset in pixels for the menu: added to its left edge and subtracted twice from
      /// its width.
      /// </summary>
      private int _CurveOffset = 8;

      /// <summary>
      /// The only store of items; every list method and SelectedIndex reads or edits this
      /// collection.
      /// </summary>
      ContextMenuStrip _contextMenuStrip = new ContextMenuStrip();

   } // End of Class DropDown
} // End of Namespace
