/*
 * Declares three plain holders: a fill bounds with an offset, a length and a rectangle, and two
 * search states with an index, an area and a buffer.
 */
namespace BagOperations
{
	using System;
	using ImageGear.Core;
    using ImageGear.Processing.ImageClean;

	internal class FillBounds 
	{
		public int Offset;
		public int Length;
		public ImGearRectangle Bounds;
	}

	internal class PatternSearchState 
	{
		public int Index;
		public ImGearRectangle Area;
		public AT_PTRARRAY Buffer;
	}

	internal class LineSearchState 
	{
		public int Index;
		public ImGearRectangle Area;
		public AT_PTRARRAY Buffer;
	}
}
