using System;
using System.Drawing;
using System.Drawing.Text;
using System.Drawing.Drawing2D;
using ImageGear.Core;
using ImageGear.Display;
using App.Annotations;

namespace ImageGear.ART
{
	/// <summary> 
	/// Class <see cref="ImGearARTHollowRectangle"/> implements API for ImageGear "hollow rectangle" ART drawing object.
	/// A hollow rectangle is always parallel to the x-axis and y-axis.
	/// The border of the rectangle can be of any color, thickness and style.
	/// The exterior or interior of a rectangle cannot be filled.
	/// <para>
	/// Objects containing ART network mark data can be stored in ART files or displayed on page under the ImGearDisplay.
	/// This API is part of ImageGear ART drawing API.
	/// </para>
	/// </summary>
	/// 
	public  class ImGearARTHollowRectangle : ImGearARTMark
	{
		/// <summary>
		/// For internal ImageGear use.
		/// </summary>
		internal ImGearARTRectangle Shape;

		/// <summary>
		/// The state read from the record goes to the inner rectangle; this wrapper keeps no
		/// geometry of its own.
		/// </summary>
		internal ImGearARTHollowRectangle(MarkRecord record)
		{
			Shape = new ImGearARTRectangle(record);
		}

		/// <summary>
		///  Creates new ImGearARTHollowRectangle object.
		/// </summary>
		/// <param name="rect">The rectangle bounds.</param>
		/// <param name="borderColor">Border color.</param>
		///
		public ImGearARTHollowRectangle(IImGearRectangle rect, ImGearRGBQuad borderColor)
		{
			// This overload always draws a solid, one pixel border at full opacity and is never
			// highlighted.
			Shape = new ImGearARTRectangle(rect, (IImGearRGBQuad)borderColor, ImGearARTPenStyle.SOLID, 1);
		}

		/// <summary>
		///  Creates new ImGearARTHollowRectangle object.
		/// </summary>
		/// <param name="rect">The rectangle bounds.</param>
		/// <param name="borderColor">Border color.</param>
		/// <param name="borderWidth">Border width.</param>
		/// <param name="isHighlighted">If true, highlight the rectangle.</param>
		///
		public ImGearARTHollowRectangle(IImGearRectangle rect, ImGearRGBQuad borderColor, int borderWidth, bool isHighlighted)
		{
			Shape = new ImGearARTRectangle(rect, (IImGearRGBQuad)borderColor, ImGearARTPenStyle.SOLID, borderWidth);

			ImGearARTRectangle border = Shape;
			// Legacy mode keeps full opacity and marks highlighting through IsHighlighter, while
			// the newer mode shows a highlight as reduced opacity.
			if ( isHighlighted )
			{
				if (IsLegacyAppearanceModeEnabled)
					border.Opacity = 255;
				else
					border.Opacity = MarkRecord.HighlightOpacity;
			}
			else
				border.Opacity = 255;
			// In legacy mode this runs whatever isHighlighted is, so the rectangle is a highlighter
			// there exactly when isHighlighted is true.
			if (IsLegacyAppearanceModeEnabled)
				Shape.IsHighlighter = isHighlighted;
		}

		#region "Redirect") 

				/// <summary>
		/// Returns hit status (type of the point relatively the mark).
		/// </summary>
		/// 
		public override ImGearARTSelectionType SelectionType 
		{ 
			get 
			{
				// Every redirected member checks access rights first, so a refused right stops the
				// call before the inner rectangle is read or changed.
				MC(ImGearARTAccessRights.View);
				return Shape.SelectionType; 
			}
		}

		/// <summary>
		/// Get/Set user defined data. This allows the creator of the annotation to attach data.
		/// </summary>
		/// 
		public override Object UserData 
		{ 
			get 
			{
				MC(ImGearARTAccessRights.View);
				return Shape.UserData; 
			}
			set 
			{
				MC(ImGearARTAccessRights.Edit);
				// Compares references, so a different object with equal contents still counts as a
				// change and raises the event.
				if(Shape.UserData != value)
				{
					Shape.UserData = value; 
					OnPropertyChanged("UserData");
				}
			}
		}

		/// <summary>
		/// Get/Set X axis offset relatively to the base coordinate system.
		/// </summary>
		public int X 
		{ 
			get 
			{
				MC(ImGearARTAccessRights.View);
				return Shape.X; 
			}
			set 
			{
				// Changing position needs the Move right, and changing size below needs Resize;
				// Edit is not enough for either.
				MC(ImGearARTAccessRights.Move);
				// The event fires only on a real change, so writing the current value raises
				// nothing.
				if(Shape.X != value)
				{
					Shape.X = value;  
					OnPropertyChanged("X");
				}
			}
		}
	
		/// <summary>
		/// Get/Set Y axis offset relatively to the base coordinate system.
		/// </summary>
		public int Y 
		{ 
			get
			{ 
				MC(ImGearARTAccessRights.View);
				return Shape.Y;
			}
			set 
			{
				MC(ImGearARTAccessRights.Move);
				if(Shape.Y != value)
				{
					Shape.Y = value;  
					OnPropertyChanged("Y");
				}
			}
		}

		/// <summary>
		/// Get/Set Width.
		/// </summary>
		public int Width 
		{ 
			get 
			{
				MC(ImGearARTAccessRights.View);
				return Shape.Width; 
			}
			set 
			{
				MC(ImGearARTAccessRights.Resize);
				if( Shape.Width != value)
				{
					Shape.Width = value; 
					OnPropertyChanged("Width");
				}
			}
		}

		/// <summary>
		/// Get/Set Height.
		/// </summary>
		public int Height 
		{ 
			get 
			{
				MC(ImGearARTAccessRights.View);
				return Shape.Height; 
			}
			set 
			{
				MC(ImGearARTAccessRights.Resize);
				if( Shape.Height != value)
				{
					Shape.Height = value; 
					OnPropertyChanged("Height");
				}
			}
		}

		/// <summary>
		/// Get/Set mark visibility
		/// </summary>
		/// 
		public override bool Visible 
		{ 
			get 
			{
				MC(ImGearARTAccessRights.View);
				return Shape.Visible; 
			}
			set 
			{
				MC(ImGearARTAccessRights.Edit);
				if( Shape.Visible != value)
				{
					Shape.Visible = value;  
					OnPropertyChanged("Visible");
				}
			}
		}	

		/// <summary>
		/// Type of the mark.
		/// </summary>
		/// 
		public override ImGearARTMarkType Type 
		{ 
			get 
			{
				MC(ImGearARTAccessRights.View);
				// Fixed value; the type is not read from the inner rectangle, which reports a
				// different kind.
				return ImGearARTMarkType.HOLLOW_RECTANGLE; 
			}
		}

		/// <summary>
		/// Get mark bounds.
		/// </summary>
		/// 
		public override ImGearRectangle Bounds 
		{ 
			get 
			{
				MC(ImGearARTAccessRights.View);
				return Shape.Bounds; 
			}
		}
	
		#endregion

		#region "Redirect"

		// border properties
		/// <summary>
		/// Get/Set color associated with the rectangle border.
		/// </summary>
		/// 
		public IImGearRGBQuad BorderColor 
		{ 
			get
			{ 
				MC(ImGearARTAccessRights.View);
				return Shape.Border.Color;
			}
			set 
			{
				MC(ImGearARTAccessRights.Edit);
				// Both sides are cast to object so the check compares references, not colour
				// values.
				if((object)Shape.Border.Color != (object)value)
				{ 
					Shape.Border.Color = value;  
					OnPropertyChanged("BorderColor");
				}
			}
		}
		/// <summary>
		/// Get/Set border's width.
		/// </summary>
		/// 
		public int BorderWidth 
		{ 
			get 
			{
				MC(ImGearARTAccessRights.View);
				return Shape.Border.Width;
			}
			set 
			{
				MC(ImGearARTAccessRights.Edit);
				if(Shape.Border.Width != value)
				{
					Shape.Border.Width = value; 
					OnPropertyChanged("BorderWidth");
				}
			}
		}

		/// <summary>
		/// Get/Set Highlight.
		/// </summary>
		/// 
		public bool Highlight 
		{ 
			get 
			{
				MC(ImGearARTAccessRights.View);
				// With the newer appearance, any opacity below 255 counts as highlighted,
				// including opacity set directly on the inner shape.
				if (!IsLegacyAppearanceModeEnabled)
					return Shape.Opacity < 255;
				else
					return Shape.IsHighlighter;
			}
			set 
			{
				MC(ImGearARTAccessRights.Edit);
				if (!IsLegacyAppearanceModeEnabled)
				{
					// Highlight is stored as opacity, so turning it off puts back exactly 255.
					int val = (value ? MarkRecord.HighlightOpacity : 255);
					if (Shape.Opacity != val)
					{
						Shape.Opacity = val;
						OnPropertyChanged("Highlight");
					}
				}
				else if (Shape.IsHighlighter != value)
				{
					Shape.IsHighlighter = value;
					OnPropertyChanged("Highlight");
				}
			}
		}

		#endregion

		#region "Redirect") 

		internal override void Initialize(MarkRecord record)
		{
			// Writes this mark's current state into the given record, the reverse of what the
			// constructor taking a record does.
			Shape.CopyToState(record);
		}

		internal override Object SaveState()
		{
			return Shape.GetXmlObject();
		}

		internal override void Draw(RenderContext context, Graphics graphics)
		{
			Shape.Draw(context, graphics);
		}

		/// <summary>
		/// Left empty because the type is always HOLLOW_RECTANGLE.
		/// </summary>
		internal override void SetMarkType(ImGearARTMarkType markType)
		{	
		}

		/// <summary>
		/// Offsets the object position relatively the current position. 
		/// </summary>
		/// <param name="offsetX">Horizontal offset.</param>
		/// <param name="offsetY">Vertical offset.</param>
		/// 
		public override void Move(int offsetX, int offsetY) 
		{ 
			// Move needs the Move right, but Rotate and Flip below make no access check.
			MC(ImGearARTAccessRights.Move);
			Shape.Move(offsetX, offsetY);
			// Events are raised only for an axis that actually moved, so a move of (0, 0) raises
			// none.
			if (offsetX != 0)
				OnPropertyChanged("X");
			if (offsetY != 0)
				OnPropertyChanged("Y");
		}
		
		/// <summary>
		/// Rotates the object by specified angle about the center point.
		/// </summary>
		/// <param name="center">A center of rotation.</param>
		/// <param name="rotationAngle">Angle of rotation.</param>
		/// 
		public override void Rotate(ImGearPoint center, ImGearRotationValues rotationAngle)
		{ 
			// No property change event is raised, even though X, Y, Width and Height may change.
			Shape.Rotate(center, rotationAngle);
		}

		/// <summary>
		/// Flips the object about the center point.
		/// </summary>
		/// <param name="center">Center of the flip.</param>
		/// <param name="flipMode">Direction of the flip.</param>
		/// 
		public override void Flip(ImGearPoint center, ImGearFlipModes flipMode) 
		{ 
			Shape.Flip(center, flipMode);
		}
		
		/// <summary>
		/// Get bounds mapped to a display and inflated according to the attributes.
		/// </summary>
		/// <param name="pageDisplay">A page display.</param>
		/// <returns>Inflated transformed bounds of the object.</returns>
		/// 
		public override ImGearRectangle GetRenderBounds(IImGearPageDisplay pageDisplay)
		{
			return Shape.GetRenderBounds(pageDisplay);
		}

		internal override void Reset()
		{
			Shape.SaveUserData();
		}

		internal override void LoadState(LoadContext context)
		{
			Shape.LoadUserData(context);
		}

		#endregion

	}
}
