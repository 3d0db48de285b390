using System;
using System.Drawing;

using App.Annotations;
using ImageGear.Core;
using ImageGear.Display;

namespace ImageGear.ART
{
   /// <summary>
   /// Represents a text mark without a border or callout placed in an ART document.
   /// Used to add text stamps to individual pages of an ART document.
   /// </summary>
   public class ImGearARTTextStamp : ImGearARTMark
   {
      /// <summary>
      /// Every property and drawing call is forwarded to this inner text mark, so it must be set by
      /// each constructor before any member is used.
      /// </summary>
      internal ImGearARTText TextMark;

      /// <summary>
      /// Initializes a new instance of the ImGearARTTextStamp class
      /// from a stored mark record.
      /// </summary>
      internal ImGearARTTextStamp ( MarkRecord record )
      {
         this.TextMark = new ImGearARTText ( record );

         // The padding depends on the global legacy appearance switch as it stands when the stamp
         // is built; changing the switch later does not update stamps that already exist.
         if ( ImGearARTMark.IsLegacyAppearanceModeEnabled )
         {
            // Legacy mode keeps a 2 unit inset on every side, so the text sits 2 units inside the
            // stamp rectangle.
            this.TextMark.Padding = new ImGearARTThickness ( 2, 2, 2, 2 );
         }
         else
         {
            // Outside legacy mode the text fills the stamp rectangle with no inset, which suits a
            // stamp that draws no border.
            this.TextMark.Padding = new ImGearARTThickness ( 0 );
         }
      }

      /// <summary>
      /// Initializes a new instance of the ImGearARTTextStamp class.
      /// This initializes a text stamp image with default font properties.
      /// </summary>
      /// <param name="rect">
      /// An IImGearRectangle representing the location and size of the text stamp relative to the page original.
      /// </param>
      /// <param name="text">
      /// A string representing the text to include in the text stamp.
      /// </param>
      /// <param name="textColor">
      /// An ImGearRGBQuad representing the color of the text. Can be null.
      /// </param>
      public ImGearARTTextStamp ( IImGearRectangle rect, string text, IImGearRGBQuad textColor )
      {
         // add text mark with given color and text.
         TextMark = new ImGearARTText ( rect, text, textColor );
         // The padding rule here matches the record constructor, so a stamp looks the same however
         // it was created.
         if ( ImGearARTMark.IsLegacyAppearanceModeEnabled )
         {
            TextMark.Padding = new ImGearARTThickness ( 2, 2, 2, 2 );
         }
         else
         {
            TextMark.Padding = new ImGearARTThickness ( 0 );
         }
      }

      /// <summary>
      /// Initializes a new instance of the ImGearARTTextStamp class.
      /// </summary>
      /// <param name="rect">
      /// An IImGearRectangle representing the location and size of the text stamp relative to the page original.
      /// </param>
      /// <param name="text">
      /// A string representing the text to include in the text stamp.
      /// </param>
      /// <param name="textColor">
      /// An ImGearRGBQuad representing the color of the text.
      /// </param>
      /// <param name="fontName">
      /// A string representing the name of the font to use for this text stamp.
      /// </param>
      /// <param name="fontSize">
      /// A float representing the size of the font to use for this text stamp.
      /// </param>
      /// <param name="fontStyle">
      /// An ImGearARTFontStyles value representing the style of the font to use for this text stamp.
      /// </param>
      public ImGearARTTextStamp ( IImGearRectangle rect, string text, IImGearRGBQuad textColor,
          string fontName, float fontSize, ImGearARTFontStyles fontStyle )
      {
         // add text mark with given color, text and font settings.
         TextMark = new ImGearARTText ( rect, text, textColor, ImGearARTTextType.DIRECT_TEXT,
             -1, null, null, false, 255, fontName, fontSize, fontStyle, null, null );
         // The fixed arguments above make this plain direct text with the caller's font; the
         // padding rule matches the other constructors.
         if ( ImGearARTMark.IsLegacyAppearanceModeEnabled )
         {
            TextMark.Padding = new ImGearARTThickness ( 2, 2, 2, 2 );
         }
         else
         {
            TextMark.Padding = new ImGearARTThickness ( 0 );
         }
      }

      #region Public properties (corresponding to elements of the XML tag)

      /// <summary>
      /// Gets a value indicating what type of selection is needed for this mark.
      /// The value indicates what type of selection should be used when selecting
      /// this mark for manipulation with user interface.
      /// This property is read only.
      /// </summary>
      public override ImGearARTSelectionType SelectionType
      {
         get
         {
            // Reading needs View rights, while setters need Edit, Move or Resize rights depending
            // on what they change.
            CheckUserRights ( ImGearARTAccessRights.View );
            return TextMark.SelectionType;
         }
      }

      /// <summary>
      /// Gets or sets a user-defined data object that is associated with this ART mark.
      /// </summary>
      public override object UserData
      {
         get
         {
            CheckUserRights ( ImGearARTAccessRights.View );
            return TextMark.UserData;
         }
         set
         {
            // The change event is raised only when the value really differs, so setting the same
            // value twice notifies once.
            CheckUserRights ( ImGearARTAccessRights.Edit );
            if ( TextMark.UserData != value )
            {
               TextMark.UserData = value;
               OnPropertyChanged ( StringTable.ReadString ( 1 ) );
            }
         }
      }

      /// <summary>
      /// Gets or sets a value that specifies whether this ART mark is visible or not visible.
      /// </summary>
      public override bool Visible
      {
         get
         {
            CheckUserRights ( ImGearARTAccessRights.View );
            return TextMark.Visible;
         }
         set
         {
            CheckUserRights ( ImGearARTAccessRights.Edit );
            if ( TextMark.Visible != value )
            {
               TextMark.Visible = value;
               OnPropertyChanged ( StringTable.ReadString ( 144 ) );
            }
         }
      }

      /// <summary>
      /// Gets a value indicating the type of this mark.
      /// This property is read only. 
      /// </summary>
      public override ImGearARTMarkType Type
      {
         get
         {
            CheckUserRights ( ImGearARTAccessRights.View );
            // The type is fixed for this class and does not come from the inner mark.
            return ImGearARTMarkType.TEXT_STAMP;
         }
      }

      /// <summary>
      /// Gets or sets a string that is the text of the text stamp.
      /// </summary>
      public string Text
      {
         get
         {
            CheckUserRights ( ImGearARTAccessRights.View );
            return TextMark.Text;
         }
         set
         {
            CheckUserRights ( ImGearARTAccessRights.Edit );
            if ( TextMark.Text != value )
            {
               TextMark.Text = value;
               OnPropertyChanged ( StringTable.ReadString ( 291 ) );
            }
         }
      }

      /// <summary>
      /// Gets or sets an ImGearRGBQuad that is the color of the text.
      /// </summary>
      public IImGearRGBQuad TextColor
      {
         get
         {
            CheckUserRights ( ImGearARTAccessRights.View );
            return TextMark.TextColor;
         }
         set
         {
            CheckUserRights ( ImGearARTAccessRights.Edit );
            if ( TextMark.TextColor != value )
            {
               TextMark.TextColor = value;
               OnPropertyChanged ( StringTable.ReadString ( 272 ) );
            }
         }
      }

      /// <summary>
      /// Gets or sets an int that is the x coordinate of the
      /// upper left corner of the bounding rectangle of the mark.
      /// </summary>
      public int X
      {
         get
         {
            CheckUserRights ( ImGearARTAccessRights.View );
            return TextMark.X;
         }
         set
         {
            // Position changes need Move rights rather than Edit, so a mark can be locked in place
            // while its text stays editable.
            CheckUserRights ( ImGearARTAccessRights.Move );
            if ( TextMark.X != value )
            {
               TextMark.X = value;
               OnPropertyChanged ( StringTable.ReadString ( 114 ) );
            }
         }
      }

      /// <summary>
      /// Gets or sets an int that is the y coordinate of the
      /// upper left corner of the bounding rectangle of the mark.
      /// </summary>
      public int Y
      {
         get
         {
            CheckUserRights ( ImGearARTAccessRights.View );
            return TextMark.Y;
         }
         set
         {
            CheckUserRights ( ImGearARTAccessRights.Move );
            if ( TextMark.Y != value )
            {
               TextMark.Y = value;
               OnPropertyChanged ( StringTable.ReadString ( 117 ) );
            }
         }
      }

      /// <summary>
      /// Gets or sets an int that is the width of the mark bounding rectangle.
      /// </summary>
      public int Width
      {
         get
         {
            CheckUserRights ( ImGearARTAccessRights.View );
            return TextMark.Width;
         }
         set
         {
            // Size changes need Resize rights, which are checked separately from Move.
            CheckUserRights ( ImGearARTAccessRights.Resize );
            if ( TextMark.Width != value )
            {
               TextMark.Width = value;
               OnPropertyChanged ( StringTable.ReadString ( 120 ) );
            }
         }
      }
      /// <summary>
      /// Gets or sets an int that is the height of the mark bounding rectangle.
      /// </summary>
      public int Height
      {
         get
         {
            CheckUserRights ( ImGearARTAccessRights.View );
            return TextMark.Height;
         }
         set
         {
            CheckUserRights ( ImGearARTAccessRights.Resize );
            if ( TextMark.Height != value )
            {
               TextMark.Height = value;
               OnPropertyChanged ( StringTable.ReadString ( 131 ) );
            }
         }
      }

      /// <summary>
      /// Gets an ImGearRectangle representing the bounding rectangle
      /// of a text stamp located on the original page.
      /// This property is read only.
      /// </summary>
      public override ImGearRectangle Bounds
      {
         get
         {
            CheckUserRights ( ImGearARTAccessRights.View );
            return TextMark.Bounds;
         }
      }

      /// <summary>
      /// Gets or sets a string that is the name of the font used to display the text.
      /// </summary>
      public string FontName
      {
         get
         {
            CheckUserRights ( ImGearARTAccessRights.View );
            return TextMark.FontName;
         }
         set
         {
            CheckUserRights ( ImGearARTAccessRights.Edit );
            if ( TextMark.FontName != value )
            {
               TextMark.FontName = value;
               OnPropertyChanged ( StringTable.ReadString ( 300 ) );
            }
         }
      }

      /// <summary>
      /// Gets or sets a float that is the size of the font used to display the text.
      /// </summary>
      public float FontSize
      {
         get
         {
            CheckUserRights ( ImGearARTAccessRights.View );
            return TextMark.FontSize;
         }
         set
         {
            CheckUserRights ( ImGearARTAccessRights.Edit );
            if ( TextMark.FontSize != value )
            {
               TextMark.FontSize = value;
               OnPropertyChanged ( StringTable.ReadString ( 317 ) );
            }
         }
      }

      /// <summary>
      /// Gets or sets an ImGearARTFontStyles enumerated type indicating the font style of the text.
      /// </summary>
      public ImGearARTFontStyles FontStyleART
      {
         get
         {
            CheckUserRights ( ImGearARTAccessRights.View );
            return TextMark.FontStyleART;
         }
         set
         {
            CheckUserRights ( ImGearARTAccessRights.Edit );
            if ( TextMark.FontStyleART != value )
            {
               TextMark.FontStyleART = value;
               OnPropertyChanged ( StringTable.ReadString ( 334 ) );
            }
         }
      }

      /// <summary>
      /// Gets or sets a bool indicating whether PPM is disabled for the font of the text.
      /// </summary>
      public bool FontDisablePPM
      {
         get
         {
            CheckUserRights ( ImGearARTAccessRights.View );
            return TextMark.FontDisablePPM;
         }
         set
         {
            CheckUserRights ( ImGearARTAccessRights.Edit );
            if ( TextMark.FontDisablePPM != value )
            {
               TextMark.FontDisablePPM = value;
               OnPropertyChanged ( StringTable.ReadString ( 359 ) );
            }
         }
      }

      #endregion Public properties

      #region Internal methods (virtual method implementations)
      internal override void ApplyRenderContext ( MarkRecord record )
      {
         // Saving and drawing are handed to the inner text mark, so the stamp stores and renders
         // just as that text mark does.
         TextMark.WriteState ( record );
      }
      internal override object GetState ()
      {
         return TextMark.GetData ();
      }
      internal override void DrawContent ( RenderContext context, System.Drawing.Graphics graphics )
      {
         TextMark.Draw ( context, graphics );
      }
      /// <summary>
      /// Left empty, so the stamp keeps its type whatever type is passed in.
      /// </summary>
      internal override void ResetType ( ImGearARTMarkType markType )
      {
      }
      #endregion Internal methods

      #region Public methods (overridden from base ImGearARTMark class)
      /// <summary>
      /// Moves ART mark coordinates by given offset.
      /// </summary>
      /// <param name="offsetX">
      /// An int that is the x offset in page relative coordinates.
      /// </param>
      /// <param name="offsetY">
      /// An int that is the y offset in page relative coordinates.
      /// </param>
      public override void Move ( int offsetX, int offsetY )
      {
         // Move notifies the X and Y properties on their own, and a zero offset on an axis raises
         // no event for that axis.
         CheckUserRights ( ImGearARTAccessRights.Move );
         TextMark.Move ( offsetX, offsetY );
         // These use the same property names as the X and Y setters, so listeners see one name per
         // axis whether the mark was moved or set.
         if ( offsetX != 0 ) { OnPropertyChanged ( StringTable.ReadString ( 114 ) ); }
         if ( offsetY != 0 ) { OnPropertyChanged ( StringTable.ReadString ( 117 ) ); }
      }

      /// <summary>
      /// Rotates ART mark coordinates by given value.
      /// </summary>
      /// <param name="center">
      /// An ImGearPoint representing the rotation center relative to the page original. 
      /// </param>
      /// <param name="rotationAngle">
      /// An ImGearRotationValues representing the amount of rotation.
      /// </param>
      public override void Rotate ( ImGearPoint center, ImGearRotationValues rotationAngle )
      {
         // Rotate and flip check no user rights and raise no change event, unlike Move.
         TextMark.Rotate ( center, rotationAngle );
      }

      /// <summary>
      /// Flips ART mark coordinates by given value.
      /// </summary>
      /// <param name="center">
      /// An ImGearPoint representing the flip center relative to the page original. 
      /// </param>
      /// <param name="flipMode">
      /// An ImGearFlipModes enumerator representing the type of flip.
      /// </param>
      public override void Flip ( ImGearPoint center, ImGearFlipModes flipMode )
      {
         TextMark.Flip ( center, flipMode );
      }

      /// <summary>
      /// Gets a render bounds, i.e. exact coordinates and size of mark as it will be rendered 
      /// relative to the display page.
      /// </summary>
      /// <param name="pageDisplay">
      /// The ImGearPageDisplay for displaying the page.
      /// </param>
      public override ImGearRectangle GetRenderBounds ( Display.IImGearPageDisplay pageDisplay )
      {
         return TextMark.GetRenderBounds ( pageDisplay );
      }

      /// <summary>
      /// Begins editing of text mark.
      /// </summary>
      /// <param name="pageView">
      /// ImGearImageEditView to use for drawing during edit.
      /// </param>
      /// <param name="pageDisplay">
      /// The ImGearPageDisplay for displaying edited text.
      /// </param>
      /// <returns>
      /// bool indicating whether edit began successfully.
      /// </returns>
      public bool BeginEdit ( Display.IImGearScrollableView pageView, Display.ImGearPageDisplay pageDisplay )
      {
         // begin display edit
         CheckUserRights (ImGearARTAccessRights.Edit);
         // Edit rights are checked before the inner mark starts editing, so an exception leaves no
         // edit session open.
         return TextMark.BeginEdit (pageView, pageDisplay);
      }
       
      /// <summary>
      /// Ends editing of text.
      /// </summary>
      /// <param name="pageView">
      /// ImGearImageEditView to stop drawing with during edit.
      /// </param>
      public void EndEdit ( Display.IImGearScrollableView pageView )
      {
         // Ending an edit also needs Edit rights, so a caller whose rights were removed during an
         // edit gets an exception here.
         this.CheckUserRights (ImGearARTAccessRights.Edit); 
         TextMark.EndEdit (pageView);
      }
      #endregion Public methods overridden from base ImGearARTMark class

      #region Internal methods (overridden from base ImGearARTMark class)
      /// <summary>
      /// Commits the state of the inner text mark.
      /// </summary>
      internal override void Commit()
      {
         TextMark.SaveUserData ();
      }
      
      /// <summary>
      /// Restores the inner text mark from the given load context.
      /// </summary>
      /// <param name="context">
      /// The load context.
      /// </param>
      internal override void Restore(LoadContext context)
      {
         TextMark.LoadUserData (context);
      }
      #endregion Internal methods overridden from base ImGearARTMark class

   }
}
