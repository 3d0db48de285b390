/*
 * Blends a fill colour into 24-bit pixel rows, weighted per pixel by a shape's opacity, so the
 * shape's inside (or, with fillInside false, its outside) takes the colour.
 */
using System;

namespace App.Imaging
{
    //
    // RowRenderer
    //
    //
	internal class RowRenderer
	{
		protected ShapeBase shape;
		protected bool fillInside;

		public virtual void DoRow(System.Array array, int rownumber, int offset, int width)
		{
		}
	}

	//
	// ShapeRowRenderer
	//
	//
	internal class ShapeRowRenderer : RowRenderer
	{
		public ShapeRowRenderer(ShapeBase shape, ImageGear.Core.ImGearPixel fillColor, bool fillInside )
		{
			this.shape = shape;
			this.fillInside = fillInside;
		}
	}

	//
	// Rgb24RowRenderer
	//
	//
	internal class Rgb24RowRenderer : ShapeRowRenderer
	{
		byte red;
		byte green;
		byte blue;

		public Rgb24RowRenderer(ShapeBase shape, ImageGear.Core.ImGearPixel fillColor, bool fillInside) : base(shape, fillColor, fillInside)
		{
			red = (byte) fillColor[0]; 
			green = (byte) fillColor[1]; 
			blue = (byte) fillColor[2]; 
		}

		/// <summary>
		/// The byte at offset + 3i + c becomes pixel*opacity + fill*(1 - opacity). Opacity is
		/// capped at 1 because table entries past the edge width exceed it. Example: byte 200, fill
		/// 0 and opacity 0.25 give 50.
		/// </summary>
		public override void DoRow(System.Array array, int rownumber, int offset, int width)
		{
			byte [] barray = (byte[]) array;

			for (int i = 0; i < width; i++)
			{
				double opacity, negOpacity;

				opacity = shape.GetOpacityValue(i, rownumber);
				if ( opacity > 1.0 )
				{
					opacity = 1.0;
				}

				if ( !fillInside )
				{
					opacity = 1.0 - opacity;
				}

				negOpacity = 1.0 - opacity;

				barray[offset + i * 3 + 0] = (byte)(barray[offset + i*3 + 0] * opacity + red * negOpacity);
				barray[offset + i * 3 + 1] = (byte)(barray[offset + i*3 + 1] * opacity + green * negOpacity);
				barray[offset + i * 3 + 2] = (byte)(barray[offset + i*3 + 2] * opacity + blue * negOpacity);
			}
		}
	}
}
