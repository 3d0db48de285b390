/*
 * Exposes a typed-text annotation mark that wraps an ImGearARTText and forwards nearly all state
 * and behavior to it. Each constructor builds the inner text and then sets its padding from
 * IsLegacyAppearanceModeEnabled as read at that moment. Property getters call MC with View;
 * setters call MC with Move for X and Y, Resize for Width and Height, and Edit otherwise, write
 * through to the inner text and raise OnPropertyChanged only on a change. BeginEdit and EndEdit
 * pass the page view to the inner text, each after an Edit check.
 */
using System;
using ImageGear.Core;
using ImageGear.ART.NotateXpress.Xml;
using App.Annotations;

namespace ImageGear.ART
{
	public class ImGearARTTypedText : ImGearARTMark
	{
        /// <summary>
        /// Created in each constructor; every property and operation goes through it.
        /// </summary>
        internal ImGearARTText InnerText;

        internal ImGearARTTypedText(MarkRecord record) : base()
		{
            InnerText = new ImGearARTText(record);

            // The mode is read once at construction; the thickness chosen here stays until
            // InnerText.Padding is set again.
            if (IsLegacyAppearanceModeEnabled)
            {
                // Legacy padding.
                InnerText.Padding = new ImGearARTThickness(3, 3, 0, 0);
            }
            else
            {
                // New default padding.
                InnerText.Padding = new ImGearARTThickness(0);
            }
		}
        public ImGearARTTypedText(IImGearRectangle rect, string text, IImGearRGBQuad textColor)
        {
            InnerText = new ImGearARTText(rect, text, textColor);

            if (IsLegacyAppearanceModeEnabled)
            {
                // Legacy padding.
                InnerText.Padding = new ImGearARTThickness(3, 3, 0, 0);
            }
            else
            {
                // New default padding.
                InnerText.Padding = new ImGearARTThickness(0);
            }
        }
        public ImGearARTTypedText(IImGearRectangle rect, string text, IImGearRGBQuad textColor,
                                        string fontName, float fontSize, ImGearARTFontStyles fontStyle)
        {
            // Selects DIRECT_TEXT and fills the remaining arguments with -1, false, 255 and typed
            // nulls; the casts give each null a type so overload resolution picks this
            // ImGearARTText constructor.
            InnerText = new ImGearARTText(rect, text, textColor, ImGearARTTextType.DIRECT_TEXT, -1, (IImGearRGBQuad)null, (ImGearARTBorder)null, false, 255, fontName, fontSize, fontStyle, (ImGearARTPin)null, (ImGearARTCallout)null);

            if (IsLegacyAppearanceModeEnabled)
            {
                // Legacy padding.
                InnerText.Padding = new ImGearARTThickness(3, 3, 0, 0);
            }
            else
            {
                // New default padding.
                InnerText.Padding = new ImGearARTThickness(0);
            }
        }

		public override ImGearARTSelectionType SelectionType
		{
			get
			{
				MC(ImGearARTAccessRights.View);
                // Unlike the image reference mark, the selection type comes from the inner text
                // rather than being fixed.
                return InnerText.SelectionType;
			}
		}

		public override object UserData
		{
			get
			{
				MC(ImGearARTAccessRights.View);
				return InnerText.UserData;
			}
			set
			{
				MC(ImGearARTAccessRights.Edit);
				// Reference comparison on object: an equal but separately boxed value still raises
				// the event.
				if (InnerText.UserData != value)
				{
                    InnerText.UserData = value;
					OnPropertyChanged("UserData");
				}
			}
		}

		public override bool Visible
		{
			get
			{
				MC(ImGearARTAccessRights.View);
				return InnerText.Visible;
			}
			set
			{
				MC(ImGearARTAccessRights.Edit);
				if (InnerText.Visible != value)
				{
                    InnerText.Visible = value;
					OnPropertyChanged("Visible");
				}
			}
		}

		public override ImGearARTMarkType Type
		{
			get
			{
				MC(ImGearARTAccessRights.View);
				return ImGearARTMarkType.TYPED_TEXT;
			}
		}

		// Additional

		public string Text
		{
			get
			{
				MC(ImGearARTAccessRights.View);
				return InnerText.Text;
			}

			set
			{
				MC(ImGearARTAccessRights.Edit);
				// string != compares contents, so setting the same text again raises nothing,
				// while null and the empty string count as different values.
				if (InnerText.Text != value)
				{
                    InnerText.Text = value;
					OnPropertyChanged("Text");
				}
			}
		}

		public IImGearRGBQuad TextColor
		{
			get
			{
				MC(ImGearARTAccessRights.View);
				return InnerText.TextColor;
			}

			set
			{
				MC(ImGearARTAccessRights.Edit);

				// IImGearRGBQuad is an interface, so != compares references: a new quad holding
				// the same color still counts as a change.
				if (InnerText.TextColor != value)
				{
                    InnerText.TextColor = value;
					OnPropertyChanged("TextColor");
				}
			}
		}

		public int X
		{
			get
			{
				MC(ImGearARTAccessRights.View);
				return InnerText.X;
			}
			set
			{
				// Position changes need the Move right; Width and Height need Resize.
				MC(ImGearARTAccessRights.Move);

				if (InnerText.X != value)
				{
                    InnerText.X = value;
					OnPropertyChanged("X");
				}
			}
		}

		public int Y
		{
			get
			{
				MC(ImGearARTAccessRights.View);
				return InnerText.Y;
			}
			set
			{
				MC(ImGearARTAccessRights.Move);
				if (InnerText.Y != value)
				{
                    InnerText.Y = value;
					OnPropertyChanged("Y");
				}
			}
		}

		public int Width
		{
			get
			{
				MC(ImGearARTAccessRights.View);
				return InnerText.Width;
			}

			set
			{
				MC(ImGearARTAccessRights.Resize);
				if (InnerText.Width != value)
				{
                    InnerText.Width = value;
					OnPropertyChanged("Width");
				}
			}
		}

		public int Height
		{
			get
			{
				MC(ImGearARTAccessRights.View);
				return InnerText.Height;
			}

			set
			{
				MC(ImGearARTAccessRights.Resize);
				if (InnerText.Height != value)
				{
                    InnerText.Height = value;
					OnPropertyChanged("Height");
				}
			}
		}

		public override ImGearRectangle Bounds
		{
			get
			{
				MC(ImGearARTAccessRights.View);
                return InnerText.Bounds;
			}
		}

		public string FontName
		{
			get
			{
				MC(ImGearARTAccessRights.View);
                return InnerText.FontName;
			}
			set
			{
				MC(ImGearARTAccessRights.Edit);
				if (InnerText.FontName != value)
				{
					InnerText.FontName = value;
					OnPropertyChanged("FontName");
				}
			}
		}

		public float FontSize
		{
			get
			{
				MC(ImGearARTAccessRights.View);
                return InnerText.FontSize;
			}
			set
			{
				MC(ImGearARTAccessRights.Edit);
				// Exact float comparison: 12f and 12.0001f count as different sizes.
				if (InnerText.FontSize != value)
				{
					InnerText.FontSize = value;
					OnPropertyChanged("FontSize");
				}
			}
		}

		public ImGearARTFontStyles FontStyleART
		{
			get
			{
				MC(ImGearARTAccessRights.View);
                return InnerText.FontStyleART;
			}
			set
			{
				MC(ImGearARTAccessRights.Edit);
				if (InnerText.FontStyleART != value)
				{
					InnerText.FontStyleART = value;
					OnPropertyChanged("FontStyleART");
				}
			}
		}

		public bool FontDisablePPM
		{
			get
			{
				MC(ImGearARTAccessRights.View);
                return InnerText.FontDisablePPM;
			}
			set
			{
				MC(ImGearARTAccessRights.Edit);
				if (InnerText.FontDisablePPM != value)
				{
					InnerText.FontDisablePPM = value;
					OnPropertyChanged("FontDisablePPM");
				}
			}
		}

		// -------------------------------------
		// Internal routines
		// -------------------------------------

		internal override void Attach(MarkRecord record)
		{
            InnerText.WriteState(record);
		}

		internal override object Capture()
		{
            // Returns the inner text's GetData result as this mark's captured form.
            return InnerText.GetData();
		}

		internal override void Draw(RenderContext context, System.Drawing.Graphics graphics)
		{
            // Drawing forwards to the inner text with no MC call.
            InnerText.Draw(context, graphics);
		}


		/// <summary>
		/// Does nothing, leaving the inner text as it was.
		/// </summary>
		internal override void ResetForType(ImGearARTMarkType type)
		{
		}
		
		public override void Move(int offsetX, int offsetY)
		{
			// Checked once; the inner move bypasses this class's X and Y setters and their
			// equality tests.
			MC(ImGearARTAccessRights.Move);

			InnerText.Move(offsetX, offsetY);

			// Property events fire only for nonzero offsets: Move(0, -4) raises only "Y".
			if( offsetX != 0 )
				OnPropertyChanged("X");

			if( offsetY != 0 )
				OnPropertyChanged("Y");
		}

		public override void Rotate (ImGearPoint center, ImGearRotationValues rotationAngle)
		{	
            // Rotate and Flip forward directly to the inner text and raise no property events
            // here.
            InnerText.Rotate(center, rotationAngle);
		}

		public override void Flip (ImGearPoint center, ImGearFlipModes flipMode)
		{
            InnerText.Flip(center, flipMode);
		}


		public override ImGearRectangle GetRenderBounds(Display.IImGearPageDisplay pageDisplay)
		{
			return InnerText.GetRenderBounds(pageDisplay);
		}

		public bool BeginEdit(Display.IImGearScrollableView pageView, Display.ImGearPageDisplay pageDisplay)
		{
			// The Edit check runs before the inner text is asked to begin editing, and the inner
			// result is returned unchanged.
			MC(ImGearARTAccessRights.Edit);
            return InnerText.BeginEdit(pageView, pageDisplay);
		}

		public void EndEdit(Display.IImGearScrollableView pageView)
		{
			// EndEdit gets the same Edit check; only the page view is passed on.
			MC(ImGearARTAccessRights.Edit);
            InnerText.EndEdit(pageView);
		}

		internal override void Detach()
		{
            // Detach saves the inner text's user data and Restore loads it back from the load
            // context.
            InnerText.SaveUserData();
		}

        internal override void Restore(LoadContext context)
        {
            InnerText.LoadUserData(context);
        }
	}
}
