using System;
using System.Drawing;
using System.Windows.Forms;

using ImageGear.Core;
using ImageGear.Display;
using System.Drawing.Drawing2D;
using App.Annotations;

namespace ImageGear.ART
{
  /// <summary>
  /// A representation of a attach a note highlight mark in the page display
  /// </summary>
  public class ImGearARTNote : ImGearARTMark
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
    internal ImGearARTNote(MarkRecord accessToken)
    {
      // The padding rule is applied here as well as in the public constructors, so a note rebuilt
      // from a record gets the same inner spacing as one created in code.
      TextPart = new ImGearARTText(accessToken);

      // The appearance mode decides the padding: 2 units on every side in legacy mode, otherwise
      // none. All three constructors repeat this choice, so a change to the rule must be made in
      // each of them.
      if(IsLegacyAppearanceModeEnabled)
      {
        TextPart.Padding = new ImGearARTThickness(2, 2, 2, 2);
      }
      else
      {
        TextPart.Padding = new ImGearARTThickness(0);
      }
    }

    /// <summary>
    /// Constructor for ART Mark.
    /// </summary>
    /// <param name="rect">Where on the page should the mark reside.</param>
    /// <param name="text">Specifies the text to be rendered.</param>
    /// <param name="textColor">Specifies color of the text.</param>
    /// <param name="fillColor">Specifies whether or not ImageGear should fill the rectangle with a background color that matches the <i>fillColor</i> parameter. This parameter is optional. If specified it overrides the fill color in ImGearARTMark.FillColor, otherwise it uses ImGearARTMark.FillColor.</param>
    public ImGearARTNote(IImGearRectangle rect, string text, IImGearRGBQuad textColor, IImGearRGBQuad fillColor)
    {
      // This shorter text constructor takes no fill or border, so the note's fill, border and
      // shading are set on the next lines.
      TextPart = new ImGearARTText(rect, text, textColor);

      // The fillColor argument is stored as given, with no null check here.
      TextPart.FillColor = fillColor;
      // Every note gets a solid black border one unit wide.
      TextPart.Border = new ImGearARTBorder(new ImGearRGBQuad(0, 0, 0), 1, ImGearARTPenStyle.SOLID);
      // Border shading is switched on so the note is drawn with the shaded edge that the full
      // constructor below also requests with its true argument.
      TextPart.BorderShading = true;

      if(IsLegacyAppearanceModeEnabled)
      {
        TextPart.Padding = new ImGearARTThickness(2, 2, 2, 2);
      }
      else
      {
        TextPart.Padding = new ImGearARTThickness(0);
      }
    }

    /// <summary>
    /// Constructor for ART Mark.
    /// </summary>
    /// <param name="rect">Where on the page should the mark reside.</param>
    /// <param name="text">Specifies the text to be rendered.</param>
    /// <param name="textColor">Specifies color of the text.</param>
    /// <param name="fillColor">Specifies whether or not ImageGear should fill the rectangle with a background color that matches the <i>fillColor</i> parameter. This parameter is optional. If specified it overrides the fill color in ImGearARTMark.FillColor, otherwise it uses ImGearARTMark.FillColor.</param>
    /// <param name="fontName">The name of the font to used when rendering text.</param>
    /// <param name="fontSize">The size of the font to used when rendering text.</param>
    /// <param name="fontStyle">The style to apply to the font used to when rendering text.</param>
    public ImGearARTNote(IImGearRectangle rect, string text, IImGearRGBQuad textColor, IImGearRGBQuad fillColor, string fontName, float fontSize, ImGearARTFontStyles fontStyle)
    {
      // The arguments are, in order: direct text, -1, the fill colour, the same solid black
      // one-unit border as the shorter constructor, shading on, 255, the font settings, then no
      // pin and no callout. A note never carries a callout.
      TextPart = new ImGearARTText(rect, text, textColor, ImGearARTTextType.DIRECT_TEXT, -1, fillColor, new ImGearARTBorder(new ImGearRGBQuad(0, 0, 0), 1, ImGearARTPenStyle.SOLID), true, 255, fontName, fontSize, fontStyle, (ImGearARTPin)null, (ImGearARTCallout)null);

      if(IsLegacyAppearanceModeEnabled)
      {
        TextPart.Padding = new ImGearARTThickness(2, 2, 2, 2);
      }
      else
      {
        TextPart.Padding = new ImGearARTThickness(0);
      }
    }

    /// <summary>
    /// Represents the type of hit test that can be done with the mark.
    /// </summary>
    public override ImGearARTSelectionType SelectionType
    {
      get
      {
        // Reads need View rights and every setter needs Edit, Move or Resize rights. The check
        // comes before any access to TextPart, so a refused call reads and changes nothing.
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

        // The notice is raised only when the value actually differs. Setting the same value again
        // is silent. For reference types this is a reference comparison, so an equal but separate
        // object still counts as a change.
        if(TextPart.UserData != value)
        {
          TextPart.UserData = value;
          // Each property reports under its own string-table key. Move reuses the X and Y keys, so
          // listeners treat a move like a direct coordinate change.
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
    /// <value>ImGearARTMarkType.ATTACH_A_NOTE</value>
    public override ImGearARTMarkType Type
    {
      get
      {
        AccessCheck(ImGearARTAccessRights.View);

        // The type is fixed and does not depend on TextPart, so a note always reports
        // ATTACH_A_NOTE.
        return ImGearARTMarkType.ATTACH_A_NOTE;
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
        // Changing a coordinate needs Move rights, not Edit, which matches Move().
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
        // Changing a size needs Resize rights, not Edit.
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
    /// A rectangle object representing the mark's bounding rectangle.
    /// </summary>
    public override ImGearRectangle Bounds
    {
      get
      {
        AccessCheck(ImGearARTAccessRights.View);

        // Bounds is read-only here. Position and size change only through X, Y, Width, Height and
        // Move.
        return TextPart.Bounds;
      }
    }
    
    public IImGearRGBQuad FillColor
    {
      get
      {
        AccessCheck(ImGearARTAccessRights.View);

        return TextPart.FillColor;
      }

      set
      {
        AccessCheck(ImGearARTAccessRights.Edit);

        if(TextPart.FillColor != value)
        {
          TextPart.FillColor = value;
          OnPropertyChanged(StringTable.ReadString(253));
        }
      }
    }

    /// <summary>
    /// Name of font to render note text with. Font name is used as Font Family name when looking up installed font to render note text.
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
    /// Size of font to render note text with. Font Size is used as Em size when looking up installed font to render note text.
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
    /// Font style to render the note text with. Font Style is used when looking up installed font to render note text.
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
    /// Passes the mark record to the underlying text mark.
    /// </summary>
    /// <param name="record">Specifies the mark record.</param>
    internal override void Load(MarkRecord record)
    {
      // Loading hands the record straight to TextPart, and the note keeps no state of its own.
      // Because of this, GetState and Load round-trip through the text mark alone.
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
      // The note draws only its text part, including the fill and border that the constructors
      // set.
      TextPart.Draw(context, graphics);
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
      // The access check comes before the move, so no offset is applied when Move rights are
      // refused.
      AccessCheck(ImGearARTAccessRights.Move);

      TextPart.Move(offsetX, offsetY);

      // A zero offset on an axis moves nothing on that axis and raises no notice for it. Move(0,
      // 0) raises none at all.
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
      // Rotation and flip go straight to TextPart with no access check and no property notice.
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
      // Refresh stores the user data from the text part. Apply below loads it back from the load
      // context.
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
      // Starting or ending an in-place edit needs Edit rights. The result of BeginEdit comes from
      // TextPart unchanged.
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
