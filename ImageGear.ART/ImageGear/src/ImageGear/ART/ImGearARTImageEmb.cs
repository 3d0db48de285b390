using System;
using System.Drawing;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;

using ImageGear.Core;
using ImageGear.Display;
using App.Annotations;

namespace ImageGear.ART
{
#region ImGearARTImageEmb class

	public class ImGearARTImageEmb : ImGearARTMark
    {

    #region internal

        internal ImGearARTImage Image;

        internal ImGearARTImageEmb(MarkRecord record)
        {
            Image = new ImGearARTImage(record);
        }

	#endregion internal

    #region public constructors

		/*
		'******************************************************************************
		'*
		'* DESCRIPTION:
		'*		Constructor.
		'*
		'* INPUTS:
		'*      rect - data rectangle for new mark, may be NULL
		'*		page -  page for new mark, may be NULL
		'******************************************************************************
		'*/

		public ImGearARTImageEmb(IImGearRectangle rect)
		{
			Image = new ImGearARTImage(rect);
		}

		public ImGearARTImageEmb(IImGearRectangle rect, ImGearPage page)
		{
			Image = new ImGearARTImage(rect, page);
		}

    #endregion public constructors


	#region ImGearARTMark class

 		/*
		'******************************************************************************
		'*
		'* DESCRIPTION:
		'*		Gets the ART mark selection type.
		'*
		'* RETURNS:
		'*		ART mark selection type.
		'******************************************************************************
		'*/
		public override ImGearARTSelectionType SelectionType
		{
			get
			{
				AccessCheck(ImGearARTAccessRights.View);
				return ImGearARTSelectionType.Rectangle;
			}
		}


		/*
		'******************************************************************************
		'*
		'* DESCRIPTION:
		'*		Sets the user data .
		'*
		'* INPUTS:
		'*		data - the new value of the user data.
		'*
		'******************************************************************************
		'*/
		public override object UserData
		{
			get
			{
				AccessCheck(ImGearARTAccessRights.View);
				return Image.UserData;
			}

			set
			{
				AccessCheck(ImGearARTAccessRights.Edit);
				if (Image.UserData != value)
				{
					Image.UserData = value;
					OnPropertyChanged(StringTable.ReadString(1));
				}
			}
		}


		/*
		'******************************************************************************
		'*
		'* DESCRIPTION:
		'*		Gets the X coordinate of the mark.
		'*
		'* RETURNS:
		'*		X coordinate of the mark within the ART page.
		'*
		'******************************************************************************
		'*/
		public int X
		{
			get
			{
				AccessCheck(ImGearARTAccessRights.View);
				return Image.X;
			}

			set
			{
				AccessCheck(ImGearARTAccessRights.Move);
				if (Image.X != value)
				{
					Image.X = value;
					OnPropertyChanged(StringTable.ReadString(114));
				}
			}
		}


		/*
		'******************************************************************************
		'*
		'* DESCRIPTION:
		'*		Gets the Y coordinate of the mark.
		'*
		'* RETURNS:
		'*		Y coordinate of the mark within the ART page.
		'*
		'******************************************************************************
		'*/
		public int Y
		{
			get
			{
				AccessCheck(ImGearARTAccessRights.View);
				return Image.Y;
			}

			set
			{
				AccessCheck(ImGearARTAccessRights.Move);
				if (Image.Y != value)
				{
					Image.Y = value;
					OnPropertyChanged(StringTable.ReadString(117));
				}
			}
		}


		/*
		'******************************************************************************
		'*
		'* DESCRIPTION:
		'*		Gets the width of the mark.
		'*
		'* RETURNS:
		'*		Mark width.
		'******************************************************************************
		'*/
		public int Width
		{
			get
			{
				AccessCheck(ImGearARTAccessRights.View);
				return Image.Width;
			}

			set
			{
				AccessCheck(ImGearARTAccessRights.Resize);
				if (Image.Width != value)
				{
					Image.Width = value;
					OnPropertyChanged(StringTable.ReadString(120));
				}
			}
		}


		/*
		'******************************************************************************
		'*
		'* DESCRIPTION:
		'*		Gets the height of the mark.
		'*
		'* RETURNS:
		'*		Mark height.
		'******************************************************************************
		'*/
		public int Height
		{
			get
			{
				AccessCheck(ImGearARTAccessRights.View);
				return Image.Height;
			}

			set
			{
				AccessCheck(ImGearARTAccessRights.Resize);
				if (Image.Height != value)
				{
					Image.Height = value;
					OnPropertyChanged(StringTable.ReadString(131));
				}
			}
		}


		/*
		'******************************************************************************
		'*
		'* DESCRIPTION
		'*		Gets whether the mark visible or not.
		'*
		'* RETURNS
		'*		TRUE if the mark is visible, FALSE otherwise.
		'******************************************************************************
		'*/
		public override bool Visible
		{
			get
			{
				AccessCheck(ImGearARTAccessRights.View);
				return Image.Visible;
			}

			set
			{
				AccessCheck(ImGearARTAccessRights.Edit);
				if (Image.Visible != value)
				{
					Image.Visible = value;
					OnPropertyChanged(StringTable.ReadString(144));
				}
			}
		}


		/*
		'******************************************************************************
		'*
		'* DESCRIPTION:
		'*		Gets the mark type.
		'*
		'* RETURNS:
		'*		ART mark type.
		'******************************************************************************
		'*/
		public override ImGearARTMarkType Type
		{
			get
			{
				AccessCheck(ImGearARTAccessRights.View);
				return ImGearARTMarkType.IMAGE_EMBEDDED;
			}
		}


		/*
		'******************************************************************************
		'*
		'* DESCRIPTION:
		'*		Gets the bounds of the mark. Mark bound is a rectangle that can be used
		'*      directly to draw the mark.
		'*
		'* RETURNS:
		'*		Instance of ImGearRectangle class that describes the mark bounds.
		'******************************************************************************
		'*/
		public override ImGearRectangle Bounds
		{
			get
			{
				AccessCheck(ImGearARTAccessRights.View);
				return Image.Bounds;
			}
		}


		/*
		'******************************************************************************
		'*
		'* DESCRIPTION:
		'*		Gets the mark data source page.
		'*
		'* RETURNS:
		'*		Module Data Source Page
		'******************************************************************************
		'*/
		public ImGearPage Page
		{
			get
			{
				AccessCheck(ImGearARTAccessRights.View);
				return Image.Page;
			}

			set
			{
				AccessCheck(ImGearARTAccessRights.Edit);
				if (Image.Page != value)
				{
					Image.Page = value;
					OnPropertyChanged(StringTable.ReadString(1561));
				}
			}
		}


		/*
		'******************************************************************************
		'*
		'* DESCRIPTION:
		'*		Gets or Sets the mark orientation
		'*
		'* INPUTS:
		'*		orientation - image orientation.
		'*
		'******************************************************************************
		'*/
		public ImGearOrientationModes Orientation
		{
			get
			{
				AccessCheck(ImGearARTAccessRights.View);
				return Image.Orientation;
			}

			set
			{
				AccessCheck(ImGearARTAccessRights.Edit);
				if (Image.Orientation != value)
				{
					Image.Orientation = value;
					OnPropertyChanged(StringTable.ReadString(1570));
				}
			}
		}
        
		/*
		'******************************************************************************
		'*
		'* DESCRIPTION:
		'*		Gets the Fit Mode
		'*
		'* INPUTS:
		'*		fitMode - image fit mode.
		'*
		'* RETURNS:
		'*		Image fit mode.
		'******************************************************************************
		'*/
		public ImGearFitModes FitMode
		{
			get
			{
				AccessCheck(ImGearARTAccessRights.View);
				return Image.FitMode;
			}

			set
			{
				AccessCheck(ImGearARTAccessRights.Edit);
				if (Image.FitMode != value)
				{
					Image.FitMode = value;
					OnPropertyChanged(StringTable.ReadString(1593));
				}
			}
		}


		/*
		'******************************************************************************
		'*
		'* DESCRIPTION:
		'*		Gets the horizontal alignment
		'*
		'* INPUTS:
		'*		horizAlignment - image horizontal alignment.
		'*
		'* RETURNS:
		'*		Image horizontal alignment.
		'******************************************************************************
		'*/
		public ImGearAlignmentHModes AlignmentH
		{
			get
			{
				AccessCheck(ImGearARTAccessRights.View);
				return Image.AlignmentH;
			}

			set
			{
				AccessCheck(ImGearARTAccessRights.Edit);
				if (Image.AlignmentH != value)
				{
					Image.AlignmentH = value;
					OnPropertyChanged(StringTable.ReadString(1608));
				}
			}
		}


		/*
		'******************************************************************************
		'*
		'* DESCRIPTION:
		'*		Gets the vertical alignment
		'*
		'* INPUTS:
		'*		vertAlignment - image vertical alignment.
		'*
		'* RETURNS:
		'*		Image vertical alignment.
		'******************************************************************************
		'*/
		public ImGearAlignmentVModes AlignmentV
		{
			get
			{
				AccessCheck(ImGearARTAccessRights.View);
				return Image.AlignmentV;
			}

			set
			{
				AccessCheck(ImGearARTAccessRights.Edit);
				if (Image.AlignmentV != value)
				{
					Image.AlignmentV = value;
					OnPropertyChanged(StringTable.ReadString(1629));
				}
			}
		}


		/*
		'******************************************************************************
		'*
		'* DESCRIPTION:
		'*		Gets the aspect ratio
		'*
		'* INPUTS:
		'*		aspectRatio - image aspect ratio.
		'*
		'* RETURNS:
		'*		Image aspect ratio.
		'******************************************************************************
		'*/
		public double AspectRatio
		{
			get
			{
				AccessCheck(ImGearARTAccessRights.View);
				return Image.AspectRatio;
			}

			set
			{
				AccessCheck(ImGearARTAccessRights.Edit);
				if (Image.AspectRatio != value)
				{
					Image.AspectRatio = value;
					OnPropertyChanged(StringTable.ReadString(1650));
				}
			}
		}


		internal override void Attach(MarkRecord record)
		{
			Image.WriteState(record);
		}


		internal override object SaveState()
		{
			return Image.GetXmlObject();
		}


		/*
		'******************************************************************************
		'*
		'* DESCRIPTION:
		'*      Paints a mark on a bitmap.
		'*
		'* INPUTS:
		'*      pntData - paint data.
		'*	    gr - graphics object to paint onto.
		'*
		'******************************************************************************
		'*/
		internal override void Draw(RenderContext pntData, Graphics gr)
		{
			Image.RenderMark(pntData, gr);
		}


		/*
		'******************************************************************************
		'*
		'* DESCRIPTION:
		'*      Does a hit test by the explicit point describing the image embedded.
		'*
		'* INPUTS:
		'*      pt - point to do hit test
		'*	    tstData - hit test data
		'*
		'* RETURNS:
		'*      ART hit test result.
		'*
		'******************************************************************************
		'*/
		internal override ImGearARTMarkHitTest HitTest(ImGearPoint pt, RenderContext tstData, bool extendRect)
		{
			return Image.HitTest(pt, tstData, extendRect);
		}


		/*
		'******************************************************************************
		'*
		'* DESCRIPTION:
		'*		Set mark type given new type.
		'*
		'* INPUTS:
		'*		sourceType - new source type.
		'******************************************************************************
		'*/
		internal override void SetMarkType(ImGearARTMarkType sourceType)
		{
			// do nothing
        }


		/*
		'******************************************************************************
		'*
		'* DESCRIPTION:
		'*		Moves mark by given offset
		'*
		'* INPUTS:
		'*		offsetX - X values of moving offset
		'*		offsetY - Y values of moving offset
		'******************************************************************************
		'*/
		public override void Move(int offsetX, int offsetY)
		{
			AccessCheck(ImGearARTAccessRights.Move);
			Image.Move(offsetX, offsetY);
			if (offsetX != 0)
			{
				OnPropertyChanged(StringTable.ReadString(114));
			}
			if (offsetY != 0)
			{
				OnPropertyChanged(StringTable.ReadString(117));
			}
		}


		/*
		'******************************************************************************
		'*
		'* DESCRIPTION:
		'*		Rotates mark on given angle around given center.
		'*
		'* INPUTS:
		'*		center - point of rotation.
		'*		rotationAngle - angle of rotation.
		'******************************************************************************
		'*/
		public override void Rotate(ImGearPoint center, ImGearRotationValues rotationAngle)
		{
			Image.Rotate(center, rotationAngle);
		}


		/*
		'******************************************************************************
		'*
		'* DESCRIPTION:
		'*      Flips mark with the given center point and the flip mode.
		'*
		'* INPUTS:
		'*      center - center point of flipping.
		'*      flipMode - flip mode.
		'******************************************************************************
		'*/
		public override void Flip(ImGearPoint center, ImGearFlipModes flipMode)
		{
			Image.Flip(center, flipMode);
		}

		/*
		'******************************************************************************
		'*
		'* DESCRIPTION:
		'*		Gets bounds in the given page view coordinates.
		'*
		'* INPUTS:
		'*      pageDisplay - page image display 
		'*
		'* RETURNS:
		'*      Mark bounds in the given page display.
		'******************************************************************************
		'*/
		public override ImGearRectangle GetRenderBounds(IImGearPageDisplay pageDisplay)
		{
			return Image.GetRenderBounds(pageDisplay);
		}

		internal override void Invalidate()
		{
            Image.StoreMarkState();
		}

		internal override void Export(LoadContext context)
		{
			Image.RestoreMarkState(context);
		}
	#endregion ImGearARTMark class
    }
#endregion ImGearARTImageEmb class
}
