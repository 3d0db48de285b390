using System;
using ImageGear.Core;

namespace ImageGear.Processing.ImageClean
{
	/// <summary>
	/// Specifies the line type.
	/// </summary>
	public enum ImGearICUnits
	{
		/// <summary>
		/// Lines are measured in pixels.
		/// </summary>
		PIXEL = 0,
		/// <summary>
		/// Lines are measured in inches.
		/// </summary>
		INCH = 1,
		/// <summary>
		/// Lines are measured in millimeters.
		/// </summary>
		MM = 2,
	}

	/// <summary>
	/// Specifies the direction for deskewing.
	/// </summary>
	public enum ImGearICDirection
	{
		/// <summary>
		/// Numbering starts at 1, so a default (zero) value matches no named direction.
		/// </summary>
		HORIZONTAL = 1,
		VERTICAL = 2
	};

	/// <summary>
	/// Specifies document type.
	/// </summary>
	public enum ImGearICDocumentType
	{
		/// <summary>
		/// Determines if the line is left or right aligned with respect to the center of the image
		/// </summary>
		STANDARD = 1,
		/// <summary>
		/// Assumes that the line is left aligned with respect to the center of the image
		/// </summary>
		LEFT_ALIGNED = 2,  
		/// <summary>
		/// Assumes that the line is right aligned with respect to the center of the image
		/// </summary>
		RIGHT_ALIGNED = 3 
	}

	#region Used structures/classes

	// ================================================================
	// Internal pointers array declaration (used by X_BAG structure)
	// ================================================================
	[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)]
	internal struct AT_PTRARRAY
	{
		/// <summary>
		/// dwCurrentSize counts the used slots and dwMaxSize the capacity of lpData, so
		/// dwCurrentSize must not exceed dwMaxSize.
		/// </summary>
		public int dwCurrentSize;
		public int dwMaxSize;
		public Object[] lpData; // array of AT_BAGBLOCK
	}

	// ===========================================
	// Category set declaration.
	// ===========================================
	[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)]
	internal struct AT_BAG
	{
		/// <summary>
		/// dwCurrentSize counts used entries in lpData up to dwMaxSize; dwBagSize is kept
		/// separately from both.
		/// </summary>
		public int dwMaxSize;
		public int dwCurrentSize;
		public int dwBagSize;
		/// <summary>
		/// Rect and CenterX/CenterY describe the bag's extent and center and should be updated
		/// together when blocks change.
		/// </summary>
		public ImGearRectangle Rect;
		public int CenterX;
		public int CenterY;
		public AT_BAGBLOCK[] lpData; // array of AT_BAGBLOCK
	}

	// ===========================================
	// Category set declaration.
	// ===========================================
	[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)]
	internal struct AT_BAGBLOCK
	{
		/// <summary>
		/// Each block is stored as two corner points, left and right, rather than as a position and
		/// size.
		/// </summary>
		public int xLeft;
		public int yLeft;
		public int xRight;
		public int yRight;
		/// <summary>
		/// nState is a per-block status value whose meaning is set by the code that fills the bag.
		/// </summary>
		public int nState;
	}
	#endregion // Used structures/classes
}
