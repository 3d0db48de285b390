using System;
using System.Drawing;
using ImageGear.Core;
using ImageGear.Display;
using ArtRendering;

namespace ImageGear.ART
{
	/// <summary>
	/// ImGearARTImageRef encapsulates an external ART Image Markup Object. 
	/// It's often referred as a "Reference ART Image". An ImGearImage object can 
	/// reference another image or vector on a disk which is not actually part of the 
	/// Markup. Therefore, ImGearARTImageRef can be used when smaller ART file sizes are 
	/// required. The referenced image can be any file format supported by ImageGear and 
	/// is stored by its file name alone. It should not be used when browsing ARTs 
	/// across the internet because the disk file may not be able to be found.
	/// </summary>
	public class ImGearARTImageRef : ImGearARTMark
	{
		internal ImGearARTImage image;

		internal override ImGearARTSelectionType SelectionType
		{
			get
			{
				return ImGearARTSelectionType.RECTANGLE;
			}
		}

		internal override object SelectionData
		{
			get
			{
				return Bounds;
			}
		}

		/// <summary>
		/// Gets or sets the X coordinate on the source image of the mark.
		/// NOTE: If the mark is added multiple times in a single ART file, these changes 
		/// will be applied to all the instances.
		/// </summary>
		public int X
		{
			set
			{
				image.X = value;
				return;
			}
			get
			{
				return image.X;
			}
		}

		/// <summary>
		/// Gets or sets the Y coordinate on the source image of the mark.
		/// NOTE: If the mark is added multiple times in a single ART file, these changes 
		/// will be applied to all the instances.
		/// </summary>
		public int Y
		{
			get
			{
				return image.Y;
			}
			set
			{
				image.Y = value;
				return;
			}
		}

		/// <summary>
		/// Gets or sets the width on the source image of the mark.
		/// NOTE: If the mark is added multiple times in a single ART file, these changes 
		/// will be applied to all the instances.
		/// </summary>
		public int Width
		{
			set
			{
				image.Width = value;
				return;
			}
			get
			{
				return image.Width;
			}
		}

		/// <summary>
		/// Gets or sets the height on the source image of the mark.
		/// NOTE: If the mark is added multiple times in a single ART file, these changes 
		/// will be applied to all the instances.
		/// </summary>
		public int Height
		{
			get
			{
				return image.Height;
			}
			set
			{
				image.Height = value;
				return;
			}
		}

		/// <summary>
		/// Gets or sets the visible state of the markup. If this property is false, the 
		/// mark will not appear in the View, but will still be included in the collection of marks.
		/// </summary>
		public override bool Visible
		{
			set
			{
				image.Visible = value;
				return;
			}
			get
			{
				return image.Visible;
			}
		}

		/// <summary>
		/// Gets the type of the mark.
		/// </summary>
		public override ImGearARTMarkType Type
		{
			get
			{
				return ImGearARTMarkType.IMAGE_REFERENCE;
			}
		}

		/// <summary>
		/// Returns the bounding rectangle for the mark.
		/// </summary>
		public override ImGearRectangle Bounds
		{
			get
			{
				return image.Bounds;
			}
		}

		/// <summary>
		/// Gets or sets the file name for the mark.
		/// NOTE: If the mark is added multiple times in a single ART file, the file 
		/// name will be applied to all the instances.
		/// </summary>
		public string FileName
		{
			get
			{
				return image.FileName;
			}
			set
			{
				image.FileName = value;
				return;
			}
		}

		/// <summary>
		/// Gets or sets the orientation for the mark.
		/// NOTE: If the mark is added multiple times in a single ART file, the orientation 
		/// will be only applied to that instance.
		/// </summary>
		public ImGearOrientationModes Orientation
		{
			get
			{
				return image.Orientation;
			}
			set
			{
				image.Orientation = value;
				return;
			}
		}

		/// <summary>
		/// Gets or sets the fit mode for the mark.
		/// NOTE: If the mark is added multiple times in a single ART file, the fit mode 
		/// will be only applied to that instance.
		/// </summary>
		public ImGearFitModes FitMode
		{
			get
			{
				return image.FitMode;
			}
			set
			{
				image.FitMode = value;
				return;
			}
		}

		/// <summary>
		/// Gets or sets the horizontal alignment for the mark.
		/// </summary>
		public ImGearAlignmentHModes AlignmentH
		{
			get
			{
				return image.AlignmentH;
			}
			set
			{
				image.AlignmentH = value;
				return;
			}
		}

		/// <summary>
		/// Gets or sets the vertical alignment for the mark.
		/// </summary>
		public ImGearAlignmentVModes AlignmentV
		{
			get
			{
				return image.AlignmentV;
			}
			set
			{
				image.AlignmentV = value;
				return;
			}
		}

		/// <summary>
		/// Gets or sets the aspect ratio for the mark.
		/// Use the AspectRatio property to stretch (when it is non-zero) or shrink (when 
		/// it is less than 0) an image separately in the horizontal and vertical directions.
		/// When this property equals zero, the ImGearART will automatically resize the image 
		/// to preserve the original image aspect ratio.
		/// The valid range is any value greater than or equal to 0.
		/// &lt;note&gt;If the mark is added multiple times in a single ART file, the 
		/// aspect ratio will be only applied to that instance.
		/// </summary>
		public double AspectRatio
		{
			get
			{
				return image.AspectRatio;
			}
			set
			{
				image.AspectRatio = value;
				return;
			}
		}

		#region Constructors/Destructors
		internal ImGearARTImageRef(MarkRecord markData)
		{
			image = new ImGearARTImage(markData);
		}

		/// <summary>
		/// Constructs an ART Image Reference object.
		/// </summary>
		/// <param name="rect">The ImageGear rectangle in the image where the mark should 
		/// be placed.</param>
		public ImGearARTImageRef(IImGearRectangle rect)
		{
			image = new ImGearARTImage(rect);
		}

		/// <summary>
		/// Constructs an ART Image Reference object and associates an image file with the 
		/// mark.
		/// </summary>
		/// <param name="rect">The ImageGear rectangle in the image where the mark should be 
		/// placed.</param>
		/// <param name="fileName">The corresponding image file name.</param>
		public ImGearARTImageRef(IImGearRectangle rect, string fileName)
		{
			image = new ImGearARTImage(rect, fileName);
		}

		#endregion

		#region ImGearARTMark Internal Methods
		internal override void WriteRecord(MarkRecord mark)
		{
			image.WriteRecord(mark);
		}

		internal override object GetState()
		{
			return image.GetState();
		}

		internal override void DrawMark(DrawContext context, Graphics graphics)
		{
			image.DrawMark(context, graphics);
		}

		internal override ImGearARTMarkHitTest HitTestRendered(ImGearPoint logicalPoint, DrawContext context, bool imageMarks)
		{
			return image.HitTestRendered(logicalPoint, context, imageMarks);
		}

		internal override void ApplyMarkType(ImGearARTMarkType markType)
		{
			return;
		}
		#endregion

		#region ImGearARTMark Public methods

		/// <summary>
		/// Move the mark a specified number of units.
		/// </summary>
		/// <param name="offsetX">horizontal offset</param>
		/// <param name="offsetY">vertical offset</param>
		public override void Move(int offsetX, int offsetY)
		{
			image.Move(offsetX, offsetY);
			return;
		}
		#endregion

		#region Internal methods dealing with inner ImGearARTImage fields

		internal override void BeginUpdate()
		{
			image.BeginUpdate();
		}

		internal override void EndUpdate()
		{
			image.EndUpdate();
		}

		#endregion
	}
}
