using System;
using ImageGear.Core;
using System.Drawing;
using ImageGear.Display;
using App.Annotations;

namespace ImageGear.ART
{
	#region public class ImGearARTPinUpText : ImGearARTMark

	/// <summary>
	/// This class represents an annotation text mark containing the pin.
	/// </summary>
	public class ImGearARTPinUpText : ImGearARTMark
	{
		#region Instance fields

		/// <summary>
		/// Every property, drawing, state and transform call of this mark delegates to this inner
		/// text mark, so it is assigned in each constructor and never replaced here.
		/// </summary>
		internal ImGearARTText InnerText;

		#endregion Instance fields

		#region Constructors

		internal ImGearARTPinUpText(MarkRecord record)
		{
			this.InnerText = new ImGearARTText(record);
			// The record constructor sets no pin here; whatever pin the inner text has comes from
			// the record itself.
			this.InnerText.ActualMarkType = ImGearARTText.MarkKind.Legacy;
		}

		/// <summary>
		/// Creates an ImGearARTPinUpText mark.
		/// </summary>
		/// <param name="rect">The bounding rectangle on the page.</param>
		/// <param name="text">The text.</param>
		/// <param name="textColor">The text color.</param>
		public ImGearARTPinUpText(IImGearRectangle rect, string text, IImGearRGBQuad textColor)
		{
			this.InnerText = new ImGearARTText(rect, text, textColor);
			// This overload always gives the mark a pin of RGB (255, 255, 0); the full overload
			// takes the pin color from its caller.
			this.InnerText.Pin = new ImGearARTPin(new ImGearRGBQuad(255, 255, 0));
			this.InnerText.ActualMarkType = ImGearARTText.MarkKind.Legacy;
		}

		/// <summary>
		/// Creates an ImGearARTPinUpText mark.
		/// </summary>
		/// <param name="rect">The bounding rectangle on the page.</param>
		/// <param name="text">The text.</param>
		/// <param name="textColor">The text color.</param>
		/// <param name="fontName">The name of the font.</param>
		/// <param name="fontSize">The font size.</param>
		/// <param name="fontStyle">The font style.</param>
		/// <param name="pinColor">The pin color.</param>
		public ImGearARTPinUpText(IImGearRectangle rect,
			string text,
			IImGearRGBQuad textColor,
			string fontName,
			float fontSize,
			ImGearARTFontStyles fontStyle,
			IImGearRGBQuad pinColor
			)
		{
			// Only the font and pin values are taken from the caller; the remaining inner text
			// options are passed as fixed values, including nulls for the background color, border
			// and callout.
			this.InnerText = new ImGearARTText(rect, text, textColor, ImGearARTTextType.DIRECT_TEXT, -1, (IImGearRGBQuad)null, (ImGearARTBorder)null, false, 255, fontName, fontSize, fontStyle, new ImGearARTPin(pinColor), (ImGearARTCallout)null);
			this.InnerText.ActualMarkType = ImGearARTText.MarkKind.Legacy;
		}

		#endregion Constructors

		#region Public properties

		///<summary>Read-only. Gets the selection type of the mark.</summary>
		public override ImGearARTSelectionType SelectionType
		{
			get
			{
				this.CheckAccess(ImGearARTAccessRights.View);
				return this.InnerText.SelectionType;
			}
		}

		///<summary>Gets or sets a Boolean indicating if the mark is visible.</summary>
		///<example>This example shows how to change the <c>Visible</c> property using setter.
		///<code>
		///// myMark is of type ImGearARTMark
		///myMark.Visible = false;
		///</code></example>
		public override bool Visible
		{
			get
			{
				this.CheckAccess(ImGearARTAccessRights.View);
				return this.InnerText.Visible;
			}
			set
			{
				this.CheckAccess(ImGearARTAccessRights.Edit);
				// Each setter first checks its access right, then assigns and raises a notice only
				// when the value differs, so assigning the current value raises nothing, but a
				// caller without the right still gets the access failure.
				if (this.InnerText.Visible != value)
				{
					this.InnerText.Visible = value;
					this.OnPropertyChanged(StringTable.GetString2(144));
				}
			}
		}

		///<summary>Gets the type of the mark.</summary>
		///<example>This example shows how to use the <c>Type</c> property.
		///<code>
		///// myMark is of type ImGearARTPolyline
		///if ((myMark.Type &amp; ImGearARTMarkType.POLYLINE) == ImGearARTMarkType.POLYLINE)
		///{
		///}
		///</code></example>
		public override ImGearARTMarkType Type
		{
			get
			{
				this.CheckAccess(ImGearARTAccessRights.View);
				return ImGearARTMarkType.PIN_UP_TEXT;
			}
		}

		/// <summary>
		/// Gets or sets the text in the text mark.
		/// </summary>
		public string Text
		{
			get
			{
				this.CheckAccess(ImGearARTAccessRights.View);
				return this.InnerText.Text;
			}
			set
			{
				this.CheckAccess(ImGearARTAccessRights.Edit);
				if (this.InnerText.Text != value)
				{
					this.InnerText.Text = value;
					this.OnPropertyChanged(StringTable.GetString2(291));
				}
			}
		}

		/// <summary>
		/// Gets or sets the text color.
		/// </summary>
		public IImGearRGBQuad TextColor
		{
			get
			{
				this.CheckAccess(ImGearARTAccessRights.View);
				return this.InnerText.TextColor;
			}
			set
			{
				this.CheckAccess(ImGearARTAccessRights.Edit);
				// Colors are compared with !=, so a different color instance with equal channels
				// still counts as a change unless the type overloads the operator.
				if (this.InnerText.TextColor != value)
				{
					this.InnerText.TextColor = value;
					this.OnPropertyChanged(StringTable.GetString2(272));
				}
			}
		}

		/// <summary>
		/// Gets or sets the pin color.
		/// </summary>
		public IImGearRGBQuad PinColor
		{
			get
			{
				this.CheckAccess(ImGearARTAccessRights.View);
				// This reads the inner text's Pin without a null check, so it depends on the inner
				// text having a pin.
				return this.InnerText.Pin.Color;
			}
			set
			{
				this.CheckAccess(ImGearARTAccessRights.Edit);
				if (this.InnerText.Pin.Color != value)
				{
					this.InnerText.Pin.Color = value;
					this.OnPropertyChanged(StringTable.GetString2(2555));
				}
			}
		}

		/// <summary>
		/// Gets or sets the X coordinate.
		/// </summary>
		public int X
		{
			get
			{
				this.CheckAccess(ImGearARTAccessRights.View);
				return this.InnerText.X;
			}
			set
			{
				// Position setters require Move rights and size setters require Resize rights, not
				// Edit, so callers can be allowed to move or resize a mark without editing its
				// content.
				this.CheckAccess(ImGearARTAccessRights.Move);
				if (this.InnerText.X != value)
				{
					this.InnerText.X = value;
					this.OnPropertyChanged(StringTable.GetString2(114));
				}
			}
		}

		/// <summary>
		/// Gets or sets the Y coordinate.
		/// </summary>
		public int Y
		{
			get
			{
				this.CheckAccess(ImGearARTAccessRights.View);
				return this.InnerText.Y;
			}
			set
			{
				this.CheckAccess(ImGearARTAccessRights.Move);
				if (this.InnerText.Y != value)
				{
					this.InnerText.Y = value;
					this.OnPropertyChanged(StringTable.GetString2(117));
				}
			}
		}

		/// <summary>
		/// Gets or sets the width of the text mark.
		/// </summary>
		public int Width
		{
			get
			{
				this.CheckAccess(ImGearARTAccessRights.View);
				return this.InnerText.Width;
			}
			set
			{
				this.CheckAccess(ImGearARTAccessRights.Resize);
				if (this.InnerText.Width != value)
				{
					this.InnerText.Width = value;
					this.OnPropertyChanged(StringTable.GetString2(120));
				}
			}
		}

		/// <summary>
		/// Gets or sets the height of the text mark.
		/// </summary>
		public int Height
		{
			get
			{
				this.CheckAccess(ImGearARTAccessRights.View);
				return this.InnerText.Height;
			}
			set
			{
				this.CheckAccess(ImGearARTAccessRights.Resize);
				if (this.InnerText.Height != value)
				{
					this.InnerText.Height = value;
					this.OnPropertyChanged(StringTable.GetString2(131));
				}
			}
		}

		public override ImGearRectangle Bounds
		{
			get
			{
				this.CheckAccess(ImGearARTAccessRights.View);
				return InnerText.Bounds;
			}
		}

		/// <summary>
		/// Gets or sets the name of the font for text rendering.
		/// </summary>
		public string FontName
		{
			get
			{
				this.CheckAccess(ImGearARTAccessRights.View);
				return this.InnerText.FontName;
			}
			set
			{
				this.CheckAccess(ImGearARTAccessRights.Edit);
				if (this.InnerText.FontName != value)
				{
					this.InnerText.FontName = value;
					this.OnPropertyChanged(StringTable.GetString2(300));
				}
			}
		}

		/// <summary>
		/// Gets or sets the font size.
		/// </summary>
		public float FontSize
		{
			get
			{
				this.CheckAccess(ImGearARTAccessRights.View);
				return this.InnerText.FontSize;
			}
			set
			{
				this.CheckAccess(ImGearARTAccessRights.Edit);
				if (this.InnerText.FontSize != value)
				{
					this.InnerText.FontSize = value;
					this.OnPropertyChanged(StringTable.GetString2(317));
				}
			}
		}

		/// <summary>
		/// Gets or sets the specified font style.
		/// </summary>
		public ImGearARTFontStyles FontStyleART
		{
			get
			{
				this.CheckAccess(ImGearARTAccessRights.View);
				return this.InnerText.FontStyleART;
			}
			set
			{
				this.CheckAccess(ImGearARTAccessRights.Edit);
				if (this.InnerText.FontStyleART != value)
				{
					this.InnerText.FontStyleART = value;
					this.OnPropertyChanged(StringTable.GetString2(334));
				}
			}
		}

		/// <summary>
		/// Gets or sets a Boolean indicating whether to enable or disable automatic font substitutions for
		/// billboards.
		/// </summary>
		public bool FontDisablePPM
		{
			get
			{
				this.CheckAccess(ImGearARTAccessRights.View);
				return this.InnerText.FontDisablePPM;
			}
			set
			{
				this.CheckAccess(ImGearARTAccessRights.Edit);
				if (this.InnerText.FontDisablePPM != value)
				{
					this.InnerText.FontDisablePPM = value;
					this.OnPropertyChanged(StringTable.GetString2(359));
				}
			}
		}

		#endregion Public properties

		#region Methods

		/// <summary>
		/// Initialize writes the record into the inner text, and GetState returns the inner text's
		/// data, so whatever is saved comes only from the inner text.
		/// </summary>
		internal override void Initialize(MarkRecord record)
		{
			this.InnerText.WriteState(record);
		}

		internal override object GetState()
		{
			return this.InnerText.GetData();
		}

		internal override void Draw(RenderContext context, System.Drawing.Graphics g)
		{
			// Padding is recomputed on every draw, so switching the appearance mode takes effect
			// on the next repaint without rebuilding the mark.
			if (IsLegacyAppearanceModeEnabled)
			{
				// In legacy mode the text is inset 16 units on the first side and 1 unit on the
				// other three; otherwise there is no padding.
				int margin = 16;
				this.InnerText.Padding = new ImGearARTThickness(margin, 1, 1, 1);
			}
			else
			{
				this.InnerText.Padding = new ImGearARTThickness(0);
			}

			this.InnerText.Draw(context, g);
		}

		/// <summary>
		/// A mark type change needs no work here, since the reported Type is always PIN_UP_TEXT.
		/// </summary>
		internal override void OnMarkTypeChanged(ImGearARTMarkType markType)
		{

		}

		/// <summary>
		/// Move needs Move rights and raises one change notice per axis that actually moved, using
		/// the same keys as the X and Y setters; Move(0, 0) raises nothing.
		/// </summary>
		public override void Move(int offsetX, int offsetY)
		{
			CheckAccess(ImGearARTAccessRights.Move);
			this.InnerText.Move(offsetX, offsetY);
			if (offsetX != 0)
				this.OnPropertyChanged(StringTable.GetString2(114));
			if (offsetY != 0)
				this.OnPropertyChanged(StringTable.GetString2(117));
		}
		/// <summary>
		/// Rotate, Flip and GetRenderBounds call no access check here, unlike Move and the property
		/// accessors.
		/// </summary>
		public override void Rotate(ImGearPoint center, ImGearRotationValues rotationAngle)
		{
			InnerText.Rotate(center, rotationAngle);
		}
		public override void Flip(ImGearPoint center, ImGearFlipModes flipMode)
		{
			InnerText.Flip(center, flipMode);
		}
		public override ImGearRectangle GetRenderBounds(IImGearPageDisplay pageDisplay)
		{
			return InnerText.GetRenderBounds(pageDisplay);
		}
		/// <summary>
		/// Reset saves user data on the inner text, and Configure loads it back from the load
		/// context.
		/// </summary>
		internal override void Reset()
		{
			this.InnerText.SaveUserData();
		}
		internal override void Configure(LoadContext context)
		{
			this.InnerText.LoadUserData(context);
		}

		#endregion Methods
	}
	#endregion public class ImGearARTPinUpText : ImGearARTMark
}
