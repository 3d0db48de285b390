/*
 * Exposes an image-reference annotation mark whose state and behavior live in a wrapped
 * ImGearARTImage built by the constructor. Every public property getter calls MC with View before
 * reading the inner image; setters call MC with Move for X and Y, Resize for Width and Height, and
 * Edit for the rest, then write through and raise OnPropertyChanged only when the value differs.
 * The internal overrides forward attach, capture, drawing, hit testing, detach and restore to the
 * inner image, so persistence and rendering follow that image.
 */
using System;
using ImageGear.Core;
using ImageGear.ART.NotateXpress.Xml;
using App.Annotations;

namespace ImageGear.ART
{
	public class ImGearARTImageRef : ImGearARTMark
	{
        /// <summary>
        /// Set in each constructor; every property and operation reads or writes it.
        /// </summary>
        internal ImGearARTImage InnerImage;

        internal ImGearARTImageRef(MarkRecord record) : base()
		{
            // mark is converted to an image for rendering and measurement
            InnerImage = new ImGearARTImage(record);
		}
        public ImGearARTImageRef(IImGearRectangle rect)
        {
            // mark is converted to an image for rendering and measurement
            InnerImage = new ImGearARTImage(rect);
        }
        public ImGearARTImageRef(IImGearRectangle rect, string fileName)
        {
            // mark is converted to an image for rendering and measurement
            InnerImage = new ImGearARTImage(rect, fileName);
        }

		public override ImGearARTSelectionType SelectionType
		{
			get
			{
				MC(ImGearARTAccessRights.View);
				// Fixed to Rectangle regardless of the inner image's settings.
				return ImGearARTSelectionType.Rectangle;
			}
		}

		public override object UserData
		{
			get
			{
				MC(ImGearARTAccessRights.View);
				return InnerImage.UserData;
			}
			set
			{
				MC(ImGearARTAccessRights.Edit);
				// object != compares references, so assigning an equal but separately boxed value,
				// such as a new boxed 5, still counts as a change and raises the event.
				if (InnerImage.UserData != value)
				{
                    InnerImage.UserData = value;
					OnPropertyChanged("UserData");
				}
			}
		}

		public int X
		{
			get
			{
				MC(ImGearARTAccessRights.View);
				return InnerImage.X;
			}
			set
			{
				// Position changes need the Move right rather than Edit.
				MC(ImGearARTAccessRights.Move);
				if (InnerImage.X != value)
				{
                    InnerImage.X = value;
					OnPropertyChanged("X");
				}
			}
		}

		public int Y
		{
			get
			{
				MC(ImGearARTAccessRights.View);
				return InnerImage.Y;
			}
			set
			{
				MC(ImGearARTAccessRights.Move);
				if (InnerImage.Y != value)
				{
                    InnerImage.Y = value;
					OnPropertyChanged("Y");
				}
			}
		}

		public int Width
		{
			get
			{
				MC(ImGearARTAccessRights.View);
				return InnerImage.Width;
			}

			set
			{
				// Size changes need the Resize right.
				MC(ImGearARTAccessRights.Resize);
				if (InnerImage.Width != value)
				{
                    InnerImage.Width = value;
					OnPropertyChanged("Width");
				}
			}
		}

		public int Height
		{
			get
			{
				MC(ImGearARTAccessRights.View);
				return InnerImage.Height;
			}

			set
			{
				MC(ImGearARTAccessRights.Resize);
				if (InnerImage.Height != value)
				{
                    InnerImage.Height = value;
					OnPropertyChanged("Height");
				}
			}
		}

		public override bool Visible
		{
			get
			{
				MC(ImGearARTAccessRights.View);
				return InnerImage.Visible;
			}
			set
			{
				MC(ImGearARTAccessRights.Edit);
				if (InnerImage.Visible != value)
				{
                    InnerImage.Visible = value;
					OnPropertyChanged("Visible");
				}
			}
		}

		public override ImGearARTMarkType Type
		{
			get
			{
				MC(ImGearARTAccessRights.View);
				// Always IMAGE_REFERENCE, independent of the inner image.
				return ImGearARTMarkType.IMAGE_REFERENCE;
			}
		}

		public override ImGearRectangle Bounds
		{
			get
			{
				MC(ImGearARTAccessRights.View);
                return InnerImage.Bounds;
			}
		}


		// Additional

		public string FileName
		{
			get
			{
				MC(ImGearARTAccessRights.View);
                return InnerImage.FileName;
			}
			set
			{
				MC(ImGearARTAccessRights.Edit);
				if (InnerImage.FileName != value)
				{
                    InnerImage.FileName = value;
					OnPropertyChanged("FileName");
				}
			}
		}

		public ImGearOrientationModes Orientation
		{
			get
			{
				MC(ImGearARTAccessRights.View);
                return InnerImage.Orientation;
			}
			set
			{
				MC(ImGearARTAccessRights.Edit);
				if (InnerImage.Orientation != value)
				{
                    InnerImage.Orientation = value;
					OnPropertyChanged("Orientation");
				}
			}
		}

		public Display.ImGearFitModes FitMode
		{
			get
			{
				MC(ImGearARTAccessRights.View);
                return InnerImage.FitMode;
			}
			set
			{
				MC(ImGearARTAccessRights.Edit);
				if (InnerImage.FitMode != value)
				{
					InnerImage.FitMode = value;
					OnPropertyChanged("FitMode");
				}
			}
		}

		public Display.ImGearAlignmentHModes AlignmentH
		{
			get
			{
				MC(ImGearARTAccessRights.View);
                return InnerImage.AlignmentH;
			}

			set
			{
				MC(ImGearARTAccessRights.Edit);
				if (InnerImage.AlignmentH != value)
				{
                    InnerImage.AlignmentH = value;
					OnPropertyChanged("AlignmentH");
				}
			}
		}

		public Display.ImGearAlignmentVModes AlignmentV
		{
			get
			{
				MC(ImGearARTAccessRights.View);
				return InnerImage.AlignmentV;
			}

			set
			{
				MC(ImGearARTAccessRights.Edit);
				if (InnerImage.AlignmentV != value)
				{
                    InnerImage.AlignmentV = value;
					OnPropertyChanged("AlignmentV");
				}
			}
		}

		public double AspectRatio
		{
			get
			{
				MC(ImGearARTAccessRights.View);
				return InnerImage.AspectRatio;
			}
			set
			{
				MC(ImGearARTAccessRights.Edit);

				// Exact double comparison: any difference, however small, replaces the value and
				// raises the event.
				if (InnerImage.AspectRatio != value)
				{
                    InnerImage.AspectRatio = value;
					OnPropertyChanged("AspectRatio");
				}
			}
		}

		// -------------------------------------
		// Internal routines
		// -------------------------------------

		internal override void Attach(MarkRecord record)
		{
            InnerImage.WriteState(record);
		}

		internal override object Capture()
		{
			// Returns the inner image's XML object as the captured form of this mark.
			return InnerImage.GetXmlObject();
		}

		internal override void Draw(RenderContext context, System.Drawing.Graphics graphics)
		{
            InnerImage.RenderMark(context, graphics);
		}

		internal override ImGearARTMarkHitTest HitTest(ImGearPoint point, RenderContext context, bool flag)
		{
            return InnerImage.HitTest(point, context, flag);
		}

		/// <summary>
		/// Does nothing, so the inner image is left as it was.
		/// </summary>
		internal override void ResetForType(ImGearARTMarkType type)
		{
		}		

		public override void Move(int offsetX, int offsetY)
		{
			// The right is checked once here; the inner move does not pass through this class's X
			// and Y setters, so their checks and equality tests do not run.
			MC(ImGearARTAccessRights.Move);

			InnerImage.Move(offsetX, offsetY);

			// Events fire per axis only for a nonzero offset: Move(5, 0) raises only "X", and
			// Move(0, 0) raises nothing.
			if( offsetX != 0 )
				OnPropertyChanged("X");
			
			if( offsetY != 0 )
				OnPropertyChanged("Y");
		}

		public override void Rotate (ImGearPoint center, ImGearRotationValues rotationAngle)
		{	
            // Rotate and Flip forward straight to the inner image without an MC call and without
            // raising property events.
            InnerImage.Rotate(center, rotationAngle);
		}

		public override void Flip (ImGearPoint center, ImGearFlipModes flipMode)
		{
            InnerImage.Flip(center, flipMode);
		}

		public override ImGearRectangle GetRenderBounds(Display.IImGearPageDisplay pageDisplay)
		{
			return InnerImage.GetRenderBounds(pageDisplay);
		}

		internal override void Detach()
		{
            // Detach stores the inner image's mark state and Restore reloads it from the load
            // context; both forward without an MC call.
            InnerImage.StoreMarkState();
		}

        internal override void Restore(LoadContext context)
        {
            InnerImage.RestoreMarkState(context);
        }

	}
}
