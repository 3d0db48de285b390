using System.Runtime.InteropServices;
using ImageGear.Core;

namespace ImageGear.Processing
{

	/// <summary>
	/// Functional Lense parameters.
	/// </summary>
	/// <param name="fillColor">
	/// An array in the COLORREF order, where red is the first element,
	/// green is the second element, and blue is the last
	/// </param>
	/// <param name="dblRadius">
	/// The radius of the lens. Specify the radius in pixels.
	/// </param>
	/// <param name="dblDistance">
	/// The distance from the center of the lens to the font anchor
	/// point. Negative values are allowed to reverse the direction. Specify
	/// the height in pixels.
	/// </param>
	/// <param name="dblA">
	/// The width of the font. Specify the width in pixels.
	/// </param>
	/// <param name="dblB">
	/// The height of the font characters. Specify the height in pixels.
	/// </param>
	/// <param name="dblN">
	/// Determines the lens shape. 2.0 is circular. 0.0 is square. 0.5 is 
	/// vertical or horizontal.
	/// </param>
	/// <seealso cref="ImageGear.Processing.ImGearLense.AddLense(ImageGear.Core.ImGearImage,int,int,int,int)"/>
	/// <seealso cref="ImageGear.Processing.ImGearLense.RemoveLense(ImageGear.Core.ImGearImage, int, int, int, int)"/>
	[StructLayout(LayoutKind.Sequential)]
	struct AT_LENS_CIRCLE
	{
		/// <summary>
		/// A managed array inside a sequential struct is a reference, not inline data, so this
		/// layout holds three doubles only in managed code.
		/// </summary>
		public double[] rgbFill;		// in COLORREF order; So red is element 0, green is element 1, and blue is element 2.
		/// <summary>
		/// Radius and distance are in pixels; distance may be negative to reverse the direction.
		/// </summary>
		public double radius;
		public double distance;
		/// <summary>
		/// HorizontalScale and VerticalScale correspond to the documented width and height in
		/// pixels.
		/// </summary>
		public double HorizontalScale;					
		public double VerticalScale;
		/// <summary>
		/// Exponent sets the lens shape: 2.0 gives a circle, 0.0 a square, and 0.5 a vertical or
		/// horizontal shape.
		/// </summary>
		public double Exponent;				
	}

	/// <summary>
	/// Functional information for the evil eye processing function.
	/// </summary>
	/// <param name="dblRadius">
	/// The radius of the filter. Specify the radius in pixels.
	/// </param>
	/// <param name="dblDistance">
	/// The distance from the center of the lens to the font anchor
	/// point. Negative values are allowed to reverse the direction. Specify
	/// the height in pixels.
	/// </param>
	/// <param name="dblWidth">
	/// The width. Specify the width in pixels.
	/// </param>
	/// <param name="dblAlpha">
	/// The alpha value of the filter.
	/// </param>
	/// <seealso cref="ImageGear.Processing.ImGearLense.AddLense(ImageGear.Core.ImGearImage,int,int,int,int)"/>
	/// <seealso cref="ImageGear.Processing.ImGearLense.RemoveLense(ImageGear.Core.ImGearImage, int, int, int, int)"/>
	[StructLayout(LayoutKind.Sequential)]
	struct AT_LENS_RAINBOW
	{
		/// <summary>
		/// Fields follow the documented order radius, distance, width, alpha; sequential layout
		/// keeps that order in memory.
		/// </summary>
		public double radius;
		public double distance;
		public double width;	
		public double alpha;
	}

	/// <summary>
	/// Implemented in an <see cref="ImageGear.Processing.ImGearMatches"/> to specify whether to include a pixel.
	/// </summary>
	public interface IImGearPixelChecker 
	{
		/// <summary>
		/// Returns true to include the pixel in the match and false to leave it out.
		/// </summary>
		bool CheckPixel(ImGearPixel pixel);
	}

	/// <summary>
	/// Specifies predefined characteristic curves of photographic media.
	/// </summary>
	/// <seealso cref="ImageGear.Processing.ImGearColorReduction"/>
	/// <seealso cref="ImageGear.Processing.ImGearColorReduction.MonochromeFilmConvert(ImageGear.Core.ImGearImage, ImageGear.Processing.ImGearMonochromeFilmPreset)"/>
	public enum ImGearMonochromeFilmPreset
	{
		/// <summary>
		/// Specifies a preset which emulates the <B>Agfa Pan APX</B> film characteristics.
		/// </summary>
		AgfaPanAPX,           
		/// <summary>
		/// Specifies a preset which emulates the <B>Ilford Delta 100</B> film characteristics.
		/// </summary>
		IIfordDelta,          
		/// <summary>
		/// Specifies a preset which emulates the <B>Ilford FP4</B> film characteristics.
		/// </summary>
		IIfordFP4,            
		/// <summary>
		/// Specifies a preset which emulates the <B>Kodak Tri-X Pan</B> film characteristics.
		/// </summary>
		KodakTriX,            
		/// <summary>
		/// Specifies a preset which emulates the linear film characteristics.
		/// </summary>
		Linear,               
		/// <summary>
		/// Specifies a preset which emulates the <B>Silver Halide</B> film characteristics.
		/// </summary>
		SilverHalide,    
	} ;
}
