using System;
using ImageGear.Core;

namespace ImageGear.Display {
  /// <summary>
  /// Intended for internal use only - identifies scroll bars attached to a view.
  /// </summary>
  internal enum IGDisplScroll {
	/// <summary>
	/// Horizontal is pinned to 1. sbVERT follows implicitly as 2, which matches the HORIZONTAL and
	/// VERTICAL values in ImGearScrollBarType.
	/// </summary>
	Horizontal = 1,
	/// <summary>
	/// Implicitly 2, one more than Horizontal.
	/// </summary>
	sbVERT
  };

	/// <summary>
	/// Specifies the how image data is stretched or compressed to fit the area of an Image.
	/// </summary>
  public enum ImGearFitModes {
	/// <summary>
	/// Fit the entire image to fit the display.
	/// </summary>
	FIT_TO_DEVICE,
	/// <summary>
	/// Fit the image so that the width of the entire image equals the width of the display.
	/// </summary>
	FIT_TO_WIDTH,
	/// <summary>
	/// Fit the image so that the height of the entire image equals the height of the display.
	/// </summary>
	FIT_TO_HEIGHT,
	/// <summary>
	/// Display the image at the actual size (100%) no matter how big it is or how big the display.
	/// </summary>
	ACTUAL_SIZE
  };

	/// <summary>
	/// Specifies the the display has fixed aspect ratio and the value of the ratio.
	/// </summary>
  public struct ImGearZoomComponentInfo {
	/// <summary>
	/// If true, all scaling operations that are performed on the image will maintain 
	/// the current aspect ratio.  That is, if you stretch the image horizontally it 
	/// will also stretch the image vertically so that the dimensions of the image 
	/// are multiplied by the same amount.
	/// </summary>
	public bool	 Fixed;
	/// <summary>
	/// The ratio to maintain while performing scaling operations.
	/// </summary>
	public double Value;
  };

	/// <summary>
	/// Specifies the options for displaying a background beyond and/or under the image.
	/// </summary>
  public enum ImGearBackgroundModes {
	/// <summary>
	/// No background is displayed.
	/// </summary>
	NONE, 
	/// <summary>
	/// The background is displayed only under pixels of the image, not outside the image.
	/// </summary>
	UNDER_IMAGE, 
	/// <summary>
	/// The background is displayed underneath the image and outside the image bounds.
	/// </summary>
	BEYOND_IMAGE,
	/// <summary>
	/// The default: the background is displayed both under the image and beyond it.
	/// </summary>
	PATTERN = UNDER_IMAGE | BEYOND_IMAGE
  };

	/// <summary>
	/// Specifies how color is interpolated between adjacent pixels.
	/// </summary>
  public enum ImGearColorAliasModes {
	/// <summary>
	/// Color is not interpolated between pixels during an anti-aliasing opertion.
	/// </summary>
	NONE,
	/// <summary>
	/// The colors of adjacent pixels are combined during an anti-aliasing operation.
	/// </summary>
	INTERPOLATE
  };

	/// <summary>
	/// Specifies which algorithm of anti-aliasing is used by a display to draw the image.
	/// </summary>
  public enum ImGearAliasModes {
	/// <summary>
	/// Anti-aliasing is not used by the display to draw its image.
	/// </summary>
	NONE,
	/// <summary>
	/// These three members follow NONE implicitly as 1, 2 and 3, so their order fixes their stored
	/// values.
	/// </summary>
	SCALE_TO_GRAY,
	PRESERVE_BLACK,
	PRESERVE_WHITE
  };

	/// <summary>
	/// Specifies a method for re-shaping or re-coloring a display image based upon the dimensions
	/// or bit depth.
	/// </summary>
  public enum ImGearResampleModes {
	/// <summary>
	/// No resampling take place when the image is rendered.  The actual image data is never effected
	/// by the resampling mode.
	/// </summary>
	NONE, 
	/// <summary>
	/// When resampling mode is bilinear, the 4 pixels closest to the mapped up point are used to compute 
	/// the value of the pixel at the lookup up point (if the dimensions of the source and destination 
	/// images do not match).
	/// </summary>
	BILINEAR
  };

	/// <summary>
	/// Specifies which scroll bar is modified when using the ImGearDisplay scroll bar properties.
	/// </summary>
  public enum ImGearScrollBarType {
	/// <summary>
	/// The horizontal scroll bar.
	/// </summary>
	HORIZONTAL = 1, 
	/// <summary>
	/// The vertical scroll bar.
	/// </summary>
	VERTICAL = 2
  };

	/// <summary>
	/// Specifies the state when the scroll bars appear.
	/// </summary>
  public enum ImGearScrollBarModes {
	/// <summary>
	/// The scroll bar is toggled out when the image can not be completely displayed 
	/// and is turned off when the entire image can be displayed.
	/// </summary>
	SCROLLBAR_AUTO = 128,
	/// <summary>
	/// The scroll bar can be turned on.
	/// </summary>
	SCROLLBAR_ENABLE = 0x0001,
	/// <summary>
	/// The scroll bar can be turned off.
	/// </summary>
	SCROLLBAR_DISABLE = 0x0002
  };

  /// <summary>
  /// Holds specified scroll bar size, position and mode.
  /// </summary>
  [System.ComponentModel.TypeConverter(typeof(ImGearScrollComponentInfoConverter))]
  public struct ImGearScrollComponentInfo {
	/// <summary>
	/// The scroll range is given by Min and Max, and Page is the visible span inside that range.
	/// Pos is the current position within the range.
	/// </summary>
	public int 					Max;
	public int 					Min;
	public int 					Page;
	public int 					Pos;
	/// <summary>
	/// ImGearScrollBarModes mixes 128 with the flag values 1 and 2, so Mode can hold bitwise
	/// combinations as well as the named values.
	/// </summary>
	public ImGearScrollBarModes Mode;
  };

	/// <summary>
	/// Specifies the image data used to render and compute coordinate conversions.
	/// </summary>
  internal enum enumLayoutConstants {
	/// <summary>
	/// Indicates the image rectangle property(-ies) should be updated
	/// </summary>
	IG_DSPL_IMAGE_RECT  = 0x0001,
	/// <summary>
	/// Indicates the device rectangle property(-ies) should be updated
	/// </summary>
	IG_DSPL_DEVICE_RECT = 0x0002,
	/// <summary>
	/// Indicates the clip rectangle property(-ies) should be updated
	/// </summary>
	IG_DSPL_CLIP_RECT   = 0x0004,
	/// <summary>
	/// Indicates the fit mode property(-ies) should be updated
	/// </summary>
	IG_DSPL_FIT_MODE	= 0x0008,
	/// <summary>
	/// Indicates the alignment property(-ies) should be updated
	/// </summary>
	IG_DSPL_ALIGN_MODE  = 0x0010,
	/// <summary>
	/// Indicates the aspect ratio property(-ies) should be updated
	/// </summary>
	IG_DSPL_ASPECT_MODE = 0x0020,
	/// <summary>
	/// Indicates the aspect ratio value property(-ies) should be updated
	/// </summary>
	IG_DSPL_ASPECT_VALUE = 0x0080
  };

	/// <summary>
	/// Specifies how to convert from an image rectangle to a display rectangle 
	/// and from a display rectangle to an image rectangle.
	/// </summary>
  public enum ImGearCoordConvModes {
	/// <summary>
	/// When set to IMAGE_TO_DEVICE, converts coordinates from image space to device space.
	/// </summary>
	IMAGE_TO_DEVICE, 
	/// <summary>
	/// When set to DEVICE_TO_IMAGE, converts coordinates from device space to image space.
	/// </summary>
	DEVICE_TO_IMAGE
  };

	/// <summary>
	/// Specifies the alignment of a rectangle (for instance, an image rectangle) 
	/// within another rectangle (for instance, a display or a device rectangle).
	/// </summary>
  public enum ImGearAlignmentHModes {
	/// <summary>
	/// Aligns the left edge of the first rectangle with the left edge of the 
	/// second rectangle.
	/// </summary>
	LEFT   = 0x0000, 
	/// <summary>
	/// Aligns the center edge of the first rectangle with the center of the 
	/// second rectangle.
	/// </summary>
	CENTER = 0x0010, 
	/// <summary>
	/// Aligns the right edge of the first rectangle with the right edge of the 
	/// second rectangle.
	/// </summary>
	RIGHT  = 0x0020
  };

	/// <summary>
	/// Specifies the alignment of a rectangle (for instance, an image rectangle) 
	/// within another rectangle (for instance, a display or a device rectangle).
	/// </summary>
  public enum ImGearAlignmentVModes {
	/// <summary>
	/// Aligns the top edge of the first rectangle with the top edge of the 
	/// second rectangle.
	/// </summary>
	TOP    = 0,
	/// <summary>
	/// Aligns the center edge of the first rectangle with the center of the 
	/// second rectangle.
	/// </summary>
	CENTER = 1, 
	/// <summary>
	/// Aligns the bottom edge of the first rectangle with the bottom edge of the 
	/// second rectangle.
	/// </summary>
	BOTTOM = 2
  };


	// Non vital declarations.

	/// <summary>
	/// Provides API for scrolling that is independent of a Windows handle. 
	/// </summary>
  public interface IImGearScrollableView {
	/// <summary>
	/// The info is passed by ref so the implementer fills the caller's struct in place.
	/// </summary>
	void GetScrollParams(ImGearScrollBarType scrollBarType, ref ImGearScrollInfo scrollInfo);
	/// <summary>
	/// The redraw argument lets callers batch several updates and repaint only once.
	/// </summary>
	void SetScrollParams(ImGearScrollBarType scrollBarType, ImGearScrollInfo scrollInfo, bool redraw);
	bool IsScrollBarVisible(ImGearScrollBarType scrollBarType);
	void ShowScrollBar(ImGearScrollBarType scrollBarType, bool state);
	void EnableScrollBar(ImGearScrollBarType scrollBarType, bool state);
	bool IsScrollBarEnabled(ImGearScrollBarType scrollBarType);
	ImGearSize  GetScrollBarDimensions(ImGearScrollBarType scrollBarType);
	ImGearRectangle ClientRectangle
	{ get; }
  };

	/// <summary>
	/// Represents an object that is part of the display group, which are the interfaces that control 
	/// how an image is sized, positioned and rendered.
	/// </summary>
  public interface IImGearDisplayObject {
	/// <summary>
	/// Resets the object to its defaults. CopyFrom then takes values from another display object.
	/// </summary>
	void InitToDefault();
	void CopyFrom(IImGearDisplayObject value);
  };

	/// <summary>
	/// Represents an object that control how the image is placed in the display.
	/// </summary>
  public interface IImGearLayout : IImGearDisplayObject {
	/// <summary>
	/// The image, device and clip rectangles are get-only, so callers change them through the
	/// rectangle objects that are returned.
	/// </summary>
	IImGearRectangle ImageRect
	{ get; }

	IImGearRectangle DeviceRect
	{ get; }

	IImGearRectangle ClipRect
	{ get; }

	ImGearFitModes FitMode
	{ get; set; }

	IImGearAspectRatio AspectRatio
	{ get; }

	/// <summary>
	/// When true, the layout takes the image resolution into account when placing the image.
	/// </summary>
	bool UseImageResolution
	{ get; set; }

	IImGearAlignment Alignment
	{ get; }
  };

	/// <summary>
	/// Represents an object that holds the methods for how the display converts the pixels
	/// from display space to image space.
	/// </summary>
  public interface IImGearResample : IImGearDisplayObject {
	ImGearResampleModes Method
	{ get; set; }
  };

	/// <summary>
	/// Represents an object that holds the anti-aliasing method and threshold used by the display.
	/// </summary>
  public interface IImGearAntiAlias : IImGearDisplayObject {
	ImGearAliasModes Method
	{ get; set; }

	/// <summary>
	/// The threshold is a plain Int32. The interface places no range on it.
	/// </summary>
	Int32 Threshold
	{ get; set; }
  };

  /// <summary>
  /// Represents an object that holds the method for how the color of the display changes
  /// after anti-aliasing.
  /// </summary>
  public interface IImGearColorAntiAlias : IImGearDisplayObject {
	ImGearColorAliasModes Method
	{ get; set; }
  };

	/// <summary>
	/// Represents an object that holds the aspect ratio properties of the image display off-screen
	/// device context.
	/// </summary>
  public interface IImGearAspectRatio : IImGearDisplayObject {
	/// <summary>
	/// Mirrors the Fixed and Value fields of ImGearZoomComponentInfo.
	/// </summary>
	bool Fixed
	{ get; set; }

	double Value
	{ get; set; }
  };

	/// <summary>
	/// Represents an object that controls the alignment of the image in the 
	/// display off-screen device context and the display treatment of the 
	/// background area around the image.
	/// </summary>
  public interface IImGearAlignment : IImGearDisplayObject {
	ImGearAlignmentHModes Horizontal
	{ get; set; }

	ImGearAlignmentVModes Vertical
	{ get; set; }
  };

  /// <summary>
  /// Unlike its neighbours, this interface does not extend IImGearDisplayObject, so it has no
  /// InitToDefault or CopyFrom.
  /// </summary>
  public interface IImGearContrastSettings {
	Double Contrast
	{ get; set; }

	Double Brightness
	{ get; set; }

	Double Gamma
	{ get; set; }
  };

  /// <summary>
  /// Represents an object that holds the color and mode of the background area around an
  /// image that the image does not cover.
  /// </summary>
  public interface IImGearBackground : IImGearDisplayObject {
	ImGearBackgroundModes Mode
	{ get; set; }
	/// <summary>
	/// Get-only, so the background color is changed through the returned quad rather than by
	/// assigning a new one.
	/// </summary>
	Core.IImGearRGBQuad Color
	{ get; }
  };
}
