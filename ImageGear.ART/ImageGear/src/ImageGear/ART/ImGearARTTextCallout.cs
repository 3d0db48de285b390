using System;
using System.Windows.Forms;

using ImageGear.Core;
using ImageGear.Display;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using App.Annotations;

namespace ImageGear.ART
{
  /// <summary>
  /// A representation of a text callout highlight mark in the page display
  /// </summary>
  public class ImGearARTTextCallout : ImGearARTMark
  {
    /// <summary>
    /// Provides access to text used for drawing
    /// </summary>
    internal ImGearARTText TextPart;

    /// <summary>
    /// Constructor used by ImGearARTMarkCollection to create object to hold evaluated XML data.
    /// DO NOT USE
    /// </summary>
    /// <param name="accessToken">Record holding the mark's data</param>
    internal ImGearARTTextCallout(MarkRecord accessToken)
    {
      // Unlike the note, the callout sets no padding. The text part keeps whatever the record or
      // the text constructor gives it.
      TextPart = new ImGearARTText(accessToken);
    }

    /// <summary>
    /// Constructor for ART Mark.
    /// </summary>
    /// <param name="rect">Where on the page should the mark reside.</param>
    /// <param name="text">Specifies the text to be rendered.</param>
    /// <param name="textColor">Specifies color of the text.</param>
    /// <param name="callout">Specifies if mark is a callout.</param>
    public ImGearARTTextCallout(IImGearRectangle rect, string text, IImGearRGBQuad textColor, ImGearARTCallout callout)
    {
      // The shorter text constructor takes no callout, so the one passed in is attached
      // afterwards. A null callout is stored as given.
      TextPart = new ImGearARTText(rect, text, textColor);
      // Attaching the callout here does not subscribe to its PropertyChanged event. Subscription
      // happens only when the Callout getter is read.
      TextPart.Callout = callout;
    }

    /// <summary>
    /// Constructor for ART Mark.
    /// </summary>
    /// <param name="rect">Where on the page should the mark reside.</param>
    /// <param name="text">Specifies the text to be rendered.</param>
    /// <param name="textColor">Specifies color of the text.</param>
    /// <param name="fontName">The name of the font to used when rendering text.</param>
    /// <param name="fontSize">The size of the font to used when rendering text.</param>
    /// <param name="fontStyle">The style to apply to the font used to when rendering text.</param>
    /// <param name="callout">Specifies if mark is a callout.</param>
    public ImGearARTTextCallout(IImGearRectangle rect, string text, IImGearRGBQuad textColor, string fontName, float fontSize, ImGearARTFontStyles fontStyle, ImGearARTCallout callout)
    {
      // The arguments are, in order: direct text, -1, no fill, no border, shading off, 255, the
      // font settings, no pin, and the callout. Unlike the note, a callout has no background or
      // frame by default.
      TextPart = new ImGearARTText(rect, text, textColor, ImGearARTTextType.DIRECT_TEXT, -1, (IImGearRGBQuad)null, (ImGearARTBorder)null, false, 255, fontName, fontSize, fontStyle, (ImGearARTPin)null, callout);
    }

    /// <summary>
    /// Represents the type of hit test that can be done with the mark.
    /// </summary>
    public override ImGearARTSelectionType SelectionType
    {
      get
      {
        // Reads need View rights and setters need Edit, Move or Resize rights, checked before
        // TextPart is touched.
        AccessCheck(ImGearARTAccessRights.View);

        return TextPart.SelectionType;
      }
    }

    /// <summary>
    /// Gets or sets user-defined data attached to the mark.
    /// </summary>
    public override object UserData
    {
      get
      {
        AccessCheck(ImGearARTAccessRights.View);

        return TextPart.UserData;
      }

      set
      {
        AccessCheck(ImGearARTAccessRights.Edit);

        // The notice fires only on a real change. Reference types are compared by reference.
        if(TextPart.UserData != value)
        {
          TextPart.UserData = value;
          OnPropertyChanged(StringTable.ReadString(1));
        }
      }
    }

    /// <summary>
    /// Gets or sets value determining whether mark is visible. Returns <b>true</b> if the mark is visible in the page display.
    /// </summary>
    public override bool Visible
    {
      get
      {
        AccessCheck(ImGearARTAccessRights.View);

        return TextPart.Visible;
      }

      set
      {
        AccessCheck(ImGearARTAccessRights.Edit);

        if(TextPart.Visible != value)
        {
          TextPart.Visible = value;
          OnPropertyChanged(StringTable.ReadString(144));
        }
      }
    }

    /// <summary>
    /// Represents the mark type.
    /// </summary>
    /// <value>ImGearARTMarkType.CALLOUT</value>
    public override ImGearARTMarkType Type
    {
      get
      {
        AccessCheck(ImGearARTAccessRights.View);

        // The type is fixed as CALLOUT no matter what TextPart holds.
        return ImGearARTMarkType.CALLOUT;
      }
    }

    /// <summary>
    /// Represents the actual text drawn to represent the mark.
    /// </summary>
    public string Text
    {
      get
      {
        AccessCheck(ImGearARTAccessRights.View);

        return TextPart.Text;
      }

      set
      {
        AccessCheck(ImGearARTAccessRights.Edit);

        if(TextPart.Text != value)
        {
          TextPart.Text = value;
          OnPropertyChanged(StringTable.ReadString(291));
        }
      }
    }

    /// <summary>
    /// Represents color of the text.
    /// </summary>
    public IImGearRGBQuad TextColor
    {
      get
      {
        AccessCheck(ImGearARTAccessRights.View);

        return TextPart.TextColor;
      }

      set
      {
        AccessCheck(ImGearARTAccessRights.Edit);

        if(TextPart.TextColor != value)
        {
          TextPart.TextColor = value;
          OnPropertyChanged(StringTable.ReadString(272));
        }
      }
    }

    /// <summary>
    /// Returns the x-coordinate of the upper left corner of a mark's bounding rectangle.
    /// </summary>
    public int X
    {
      get
      {
        AccessCheck(ImGearARTAccessRights.View);

        return TextPart.X;
      }

      set
      {
        // Coordinates need Move rights and sizes need Resize rights, the same split as in Move().
        AccessCheck(ImGearARTAccessRights.Move);

        if(TextPart.X != value)
        {
          TextPart.X = value;
          OnPropertyChanged(StringTable.ReadString(114));
        }
      }
    }

    /// <summary>
    /// Returns the y-coordinate of the upper left corner of a mark's bounding rectangle.
    /// </summary>
    public int Y
    {
      get
      {
        AccessCheck(ImGearARTAccessRights.View);

        return TextPart.Y;
      }

      set
      {
        AccessCheck(ImGearARTAccessRights.Move);

        if(TextPart.Y != value)
        {
          TextPart.Y = value;
          OnPropertyChanged(StringTable.ReadString(117));
        }
      }
    }

    /// <summary>
    /// Returns the width of the mark's bounding rectangle.
    /// </summary>
    public int Width
    {
      get
      {
        AccessCheck(ImGearARTAccessRights.View);

        return TextPart.Width;
      }

      set
      {
        AccessCheck(ImGearARTAccessRights.Resize);

        if(TextPart.Width != value)
        {
          TextPart.Width = value;
          OnPropertyChanged(StringTable.ReadString(120));
        }
      }
    }

    /// <summary>
    /// Returns the height of the mark's bounding rectangle.
    /// </summary>
    public int Height
    {
      get
      {
        AccessCheck(ImGearARTAccessRights.View);

        return TextPart.Height;
      }

      set
      {
        AccessCheck(ImGearARTAccessRights.Resize);

        if(TextPart.Height != value)
        {
          TextPart.Height = value;
          OnPropertyChanged(StringTable.ReadString(131));
        }
      }
    }

    /// <summary>
    /// Represents the bounding rectangle of a mark.  Will be thicker than the line.
    /// </summary>
    public override ImGearRectangle Bounds
    {
      get
      {
        AccessCheck(ImGearARTAccessRights.View);

        return TextPart.Bounds;
      }
    }

    /// <summary>
    /// Represents the bounding rectangle of a mark for hit-testing.  Will be
    /// thin around the line.
    /// </summary>
    public override ImGearRectangle HitTestBounds
    {
      get
      {
        AccessCheck(ImGearARTAccessRights.View);

        // Hit testing uses TextPart's separate hit-test rectangle rather than Bounds, so selection
        // can cover a different area from the drawn one.
        return TextPart.HitTestBounds;
      }
    }

    /// <summary>
    /// Name of font to render text callout text with. Font name is used as Font Family name when looking up installed font to render text callout text.
    /// </summary>
    public string FontName
    {
      get
      {
        AccessCheck(ImGearARTAccessRights.View);

        return TextPart.FontName;
      }

      set
      {
        AccessCheck(ImGearARTAccessRights.Edit);

        if(TextPart.FontName != value)
        {
          TextPart.FontName = value;
          OnPropertyChanged(StringTable.ReadString(300));
        }
      }
    }

    /// <summary>
    /// Size  of font to render text callout text with. Font Size is used as Em size when looking up installed font to render text callout text.
    /// </summary>
    public float FontSize
    {
      get
      {
        AccessCheck(ImGearARTAccessRights.View);

        return TextPart.FontSize;
      }

      set
      {
        AccessCheck(ImGearARTAccessRights.Edit);

        if(TextPart.FontSize != value)
        {
          TextPart.FontSize = value;
          OnPropertyChanged(StringTable.ReadString(317));
        }
      }
    }

    /// <summary>
    /// Font style to render the text callout text with. Font Style is used when looking up installed font to render text callout text.
    /// </summary>
    public ImGearARTFontStyles FontStyleART
    {
      get
      {
        AccessCheck(ImGearARTAccessRights.View);

        return TextPart.FontStyleART;
      }

      set
      {
        AccessCheck(ImGearARTAccessRights.Edit);

        if(TextPart.FontStyleART != value)
        {
          TextPart.FontStyleART = value;
          OnPropertyChanged(StringTable.ReadString(334));
        }
      }
    }


    /// <summary>
    /// This property determines whether the mark's font should use the page to page font scale enhancement option.
    /// </summary>
    public bool FontDisablePPM
    {
      get
      {
        AccessCheck(ImGearARTAccessRights.View);

        return TextPart.FontDisablePPM;
      }

      set
      {
        AccessCheck(ImGearARTAccessRights.Edit);

        if(TextPart.FontDisablePPM != value)
        {
          TextPart.FontDisablePPM = value;
          OnPropertyChanged(StringTable.ReadString(359));
        }
      }
    }

    /// <summary>
    /// Gets or sets the callout placed on a mark.
    /// </summary>
    public ImGearARTCallout Callout
    {
      get
      {
        AccessCheck(ImGearARTAccessRights.View);

        // The getter wires the callout's change events into this mark, so edits made on the
        // returned callout raise a notice under the Callout key.
        ImGearARTCallout callout = TextPart.Callout;

        if(callout != null)
        {
          // The handler is removed before it is added so that reading the property many times
          // leaves exactly one subscription. Without the removal, each read would add another
          // handler and raise duplicate notices.
          callout.PropertyChanged -= new PropertyChangedEventHandler(OnChildPropertyChanged);
          callout.PropertyChanged += new PropertyChangedEventHandler(OnChildPropertyChanged);
        }

        return callout;
      }

      set
      {
        AccessCheck(ImGearARTAccessRights.Edit);

        // The setter only replaces the callout. It neither subscribes to the new one nor
        // unsubscribes the old one; that happens in the getter and in the handler's identity
        // check.
        if(TextPart.Callout != value)
        {
          TextPart.Callout = value;
          OnPropertyChanged(StringTable.ReadString(4392));
        }
      }
    }

    private void OnChildPropertyChanged(object sender, PropertyChangedEventArgs e)
    {
      // Events from a callout that is no longer attached are ignored. The check compares the inner
      // _callout objects, not the wrappers, because each wrapper read from TextPart may be a
      // different object for the same callout. Once the callout is set to null, every child event
      // is dropped.
      if(TextPart.Callout != null && ((ImGearARTCallout)sender)._callout == TextPart.Callout._callout)
      {
        OnPropertyChanged(StringTable.ReadString(4392));
      }
    }

    /// <summary>
    /// Passes the mark record to the underlying text mark.
    /// </summary>
    /// <param name="record">Specifies the mark record.</param>
    internal override void Load(MarkRecord record)
    {
      TextPart.WriteState(record);
    }

    /// <summary>
    /// Returns the state data of the underlying text mark.
    /// </summary>
    /// <returns>An object that represents the state data.</returns>
    internal override object GetState()
    {
      return TextPart.GetData();
    }

    /// <summary>
    /// Draws the mark.
    /// </summary>
    /// <param name="context">Specifies the render context.</param>
    /// <param name="graphics">Specifies the associated Windows graphics context this mark will be rendered on.</param>
    internal override void Draw(RenderContext context, Graphics graphics)
    {
      // Draw renders the text part only. The callout part is drawn separately through DrawCallout,
      // so the caller decides the order of the two passes.
      TextPart.Draw(context, graphics);
    }

    /// <summary>
    /// Draws the callout part of the mark.
    /// </summary>
    /// <param name="context">Specifies the render context.</param>
    /// <param name="graphics">Specifies the associated Windows graphics context this mark will be rendered on.</param>
    internal override void DrawCallout(RenderContext context, Graphics graphics)
    {
        TextPart.DrawHighlight(context, graphics);
    }

    /// <summary>
    /// No action is restricted for this mark.
    /// </summary>
    /// <param name="action">Specifies the action type.</param>
    internal override void SetMarkType(ImGearARTMarkType action)
    {
    }

    /// <summary>
    /// Moves the bounding rectangle a mark relative to its current position.
    /// </summary>
    /// <param name="offsetX">This specifies the number of pixels to offset the mark's upper left corner in the horizontal direction.</param>
    /// <param name="offsetY">This specifies the number of pixels to offset the mark's upper left corner in the vertical direction.</param>
    /// <returns>None</returns>
    public override void Move(int offsetX, int offsetY)
    {
      // Access is checked before moving. A zero offset on an axis raises no notice for that axis.
      AccessCheck(ImGearARTAccessRights.Move);

      TextPart.Move(offsetX, offsetY);

      if(offsetX != 0)
      {
        OnPropertyChanged(StringTable.ReadString(114));
      }

      if(offsetY != 0)
      {
        OnPropertyChanged(StringTable.ReadString(117));
      }
    }


    /// <summary>
    /// Rotates the bounding rectangle and mark relative to a specified point.
    /// </summary>
    /// <param name="center">This specifies the center of rotation.</param>
    /// <param name="rotationAngle">This specifies the angle of rotation.</param>
    /// <returns>None</returns>
    public override void Rotate(ImGearPoint center, ImGearRotationValues rotationAngle)
    {
      // Rotation and flip are passed on with no access check and no property notice.
      TextPart.Rotate(center, rotationAngle);
    }


    /// <summary>
    /// Flips the mark and bounding rectangle horizontally or vertically relative to a specified point.
    /// </summary>
    /// <param name="center">This specifies the point of reflection.</param>
    /// <param name="flipMode">This specifies the direction to transform the mark - horizontally or vertically.</param>
    /// <returns>None</returns>
    public override void Flip(ImGearPoint center, ImGearFlipModes flipMode)
    {
      TextPart.Flip(center, flipMode);
    }

    
    /// <summary>
    /// Gets the render bounding rectangle for a mark in the specified page display.
    /// </summary>
    /// <param name="pageDisplay">This specifies the page display context that mark will be rendered in.</param>
    /// <returns>None</returns>
    public override ImGearRectangle GetRenderBounds(IImGearPageDisplay pageDisplay)
    {
      return TextPart.GetRenderBounds(pageDisplay);
    }

    /// <summary>
    /// Refreshes the underlying text mark.
    /// </summary>
    internal override void Refresh()
    {
      // Refresh and Apply save and load the text part's user data against the load context.
      TextPart.SaveUserData();
    }

    /// <summary>
    /// Applies the load context to the underlying text mark.
    /// </summary>
    /// <param name="context">Specifies the load context.</param>
    internal override void Apply(LoadContext context)
    {
      TextPart.LoadUserData(context);
    }

    /// <summary>
    /// Begins an edit for a mark
    /// </summary>
    /// <param name="pageView">This specifies a scrollable view where text editing will occur</param>
    /// <param name="pageDisplay">This specifies a page display where text editing will occur</param>
    /// <returns>Returns true if the function call is successful, otherwise false</returns>
    public bool BeginEdit(IImGearScrollableView pageView, ImGearPageDisplay pageDisplay)
    {
      // Editing needs Edit rights. The success flag comes from TextPart.
      AccessCheck(ImGearARTAccessRights.Edit);

      return TextPart.BeginEdit(pageView, pageDisplay);
    }

    /// <summary>
    /// Ends an edit for a mark
    /// </summary>
    /// <param name="pageView">This specifies a scrollable view where text editing will end</param>
    /// <returns>None</returns>
    public void EndEdit(IImGearScrollableView pageView)
    {
      AccessCheck(ImGearARTAccessRights.Edit);

      TextPart.EndEdit(pageView);
    }
  }
}
