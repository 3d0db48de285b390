/*
 * Wraps a page implementation object (pageImpl) as a vector page whose base DIB is a 24-bit RGB
 * image sized to the page rectangle in whole page units at 72 dpi. A page is either created inside
 * a document, which registers it in the document's page array and bumps the document's DB counter,
 * or wrapped around an existing implementation, which takes its rotation into account. Crop and
 * rotate operations update the implementation's rectangle or rotation and then replace the base
 * DIB with one of matching size. Rasterizing takes bit depth, resolution and smoothing from
 * arguments or filter parameters and builds a raster page with the matching color space and
 * palette. The implementation then renders into a byte buffer, which is unpacked row by row when
 * the target DIB is an AP.
 */
using System;
using ImageGear.Core;
namespace ImageGear.Formats.PDF
{
/// <summary>Represents a single PDF document page.</summary>
public sealed class ImGearPDFPage : ImGearVectorPage, System.ICloneable, System.IDisposable
{
	/// <summary>
	/// Set on the base DIB by both constructors, whose width and height are rounded page-rectangle
	/// extents.
	/// </summary>
	const int DefaultResolution = 72;
	internal const int W = 65536; // 0x00010000
	global::A.PBD pageImpl;
	bool disposed;
	/// <summary>
	/// Creates a brand-new page implementation in the given document, unlike the constructor below,
	/// which only wraps an existing one.
	/// </summary>
	internal ImGearPDFPage (ImGearPDFDocument document, int pageIndex, ImGearPDFFixedRect mediaBox)
	{
		pageImpl = global::A.PBD.EE (document.CB, pageIndex, mediaBox);
		// Extents are fixed-point differences rounded to integers; Abs covers rectangles whose
		// Bottom is below Top, e.g. Top 792 and Bottom 0 give a height of 792 rather than -792.
		int width = System.Math.Abs (ImGearPDF.FixedRoundToInt (mediaBox.Right - mediaBox.Left));
		int height = System.Math.Abs (ImGearPDF.FixedRoundToInt (mediaBox.Bottom - mediaBox.Top));
		base.VB = ImGearDIB.M (width, height, new ImageGear.Core.ImGearColorSpace (ImGearColorSpaceIDs.RGB), new int[3]{ 8, 8, 8 }, false);
		base.DIB.ImageResolution.Units = ImGearResolutionUnits.INCHES;
		base.DIB.ImageResolution.XNumerator = DefaultResolution;
		base.DIB.ImageResolution.XDenominator = 1;
		base.DIB.ImageResolution.YNumerator = DefaultResolution;
		base.DIB.ImageResolution.YDenominator = 1;
		((ImGearPDFDocumentPageArray)(object)document.Pages).Q (GC.JO, this);
		document.DB++;
		((ImGearMetadataNode)base.Metadata).Format = ImGearMetadataFormats.Pdf;
		base.Metadata.Child = new ImGearMetadataTree (ImGearMetadataFormats.Pdf, 13);
	}
	/// <summary>
	/// Wraps an existing implementation without registering it in any page array or touching a
	/// document counter; Clone relies on this.
	/// </summary>
	internal ImGearPDFPage (global::A.PBD impl, ImGearMetadataFormats format)
	{
		pageImpl = impl;
		ImGearPDFFixedRect rect = pageImpl.QO;
		// Maps the stored rectangle into the rotated frame so width and height come out swapped
		// for quarter turns, e.g. L0 T792 R612 B0 under rotation B becomes L0 T612 R792 B0, a 792
		// by 612 DIB.
		rect = RotateFixedRect (rect, pageImpl.NO, System.Math.Abs (rect.Right - rect.Left), System.Math.Abs (rect.Bottom - rect.Top));
		int width = System.Math.Abs (ImGearPDF.FixedRoundToInt (rect.Right - rect.Left));
		int height = System.Math.Abs (ImGearPDF.FixedRoundToInt (rect.Bottom - rect.Top));
		base.VB = ImGearDIB.M (width, height, new ImageGear.Core.ImGearColorSpace (ImGearColorSpaceIDs.RGB), new int[3]{ 8, 8, 8 }, false);
		base.DIB.ImageResolution.Units = ImGearResolutionUnits.INCHES;
		base.DIB.ImageResolution.XNumerator = DefaultResolution;
		base.DIB.ImageResolution.XDenominator = 1;
		base.DIB.ImageResolution.YNumerator = DefaultResolution;
		base.DIB.ImageResolution.YDenominator = 1;
		((ImGearMetadataNode)base.Metadata).Format = format;
		// The format value is passed both as the tree's format and as its integer argument.
		base.Metadata.Child = new ImGearMetadataTree (format, (int)format);
	}
	internal override global::A.WO SB {
		get {
			return (global::A.WO)771;
		}
	}
	/// <summary>
	/// The setter swaps the implementation reference without disposing the previous one.
	/// </summary>
	internal global::A.PBD GC {
		get {
			return pageImpl;
		}
		set {
			pageImpl = value;
		}
	}
	/// <summary>
	/// NO holds degrees (KB adds angles to it and wraps at 360), so dividing by 90 turns 0, 90, 180
	/// and 270 into 0 to 3.
	/// </summary>
	public ImGearRotationValues Rotation {
		get {
			return (ImGearRotationValues)((int)pageImpl.NO / 90);
		}
	}
	/// <summary>
	/// The crop rectangle in whole page units; a get/set round trip drops fractional parts, because
	/// the getter rounds and the setter converts integers back to fixed-point.
	/// </summary>
	internal ImGearRectangle HC {
		get {
			ImGearPDFFixedRect rect = pageImpl.QO;
			return new ImGearRectangle (0, 0, 0, 0) {
				Left = ImGearPDF.FixedRoundToInt (rect.Left),
				Top = ImGearPDF.FixedRoundToInt (rect.Top),
				Right = ImGearPDF.FixedRoundToInt (rect.Right),
				Bottom = ImGearPDF.FixedRoundToInt (rect.Bottom)
			};
		}
		set {
			ImGearPDFFixedRect rect = new ImGearPDFFixedRect ();
			rect.Left = ImGearPDF.IntToFixed (value.Left);
			rect.Top = ImGearPDF.IntToFixed (value.Top);
			rect.Right = ImGearPDF.IntToFixed (value.Right);
			rect.Bottom = ImGearPDF.IntToFixed (value.Bottom);
			pageImpl.QO = rect;
		}
	}
	public ImageGear.Core.ImGearRectangle CropRectangle {
		get {
			return HC;
		}
	}
	/// <summary>
	/// Same rounding as HC but read-only and taken from the implementation's TO rectangle.
	/// </summary>
	internal ImGearRectangle IC {
		get {
			ImGearPDFFixedRect rect = pageImpl.TO;
			return new ImGearRectangle (0, 0, 0, 0) {
				Left = ImGearPDF.FixedRoundToInt (rect.Left),
				Top = ImGearPDF.FixedRoundToInt (rect.Top),
				Right = ImGearPDF.FixedRoundToInt (rect.Right),
				Bottom = ImGearPDF.FixedRoundToInt (rect.Bottom)
			};
		}
	}
	~ImGearPDFPage ()
	{
		Dispose (false);
	}
	public void Dispose ()
	{
		Dispose (true);
		System.GC.SuppressFinalize (this);
	}
	/// <summary>
	/// The implementation and its KO are disposed only on the explicit path; the finalizer path
	/// only drops the reference. Because disposed is set unconditionally, a second call does
	/// nothing.
	/// </summary>
	void Dispose (bool disposing)
	{
		if (!disposed) {
			if (disposing && pageImpl != null) {
				pageImpl.Dispose ();
				if (pageImpl.KO != null) {
					pageImpl.KO.Dispose ();
				}
			}
			pageImpl = null;
		}
		disposed = true;
	}
	/// <summary>
	/// A leaves the rectangle unchanged, B and D swap the axes, and C mirrors both. width and
	/// height are fixed-point extents like the rectangle's own coordinates.
	/// </summary>
	ImGearPDFFixedRect RotateFixedRect (ImGearPDFFixedRect rect, global::A.MAD rotation, int width, int height)
	{
		ImGearPDFFixedRect result = new ImGearPDFFixedRect ();
		switch (rotation) {
		case global::A.MAD.A:
			result.Top = rect.Top;
			result.Left = rect.Left;
			result.Bottom = rect.Bottom;
			result.Right = rect.Right;
			break;
		case global::A.MAD.B:
			result.Top = width - rect.Left;
			result.Left = rect.Bottom;
			result.Bottom = width - rect.Right;
			result.Right = rect.Top;
			break;
		case global::A.MAD.C:
			result.Right = width - rect.Left;
			result.Left = width - rect.Right;
			result.Top = height - rect.Bottom;
			result.Bottom = height - rect.Top;
			break;
		case global::A.MAD.D:
			result.Right = height - rect.Bottom;
			result.Bottom = rect.Left;
			result.Left = height - rect.Top;
			result.Top = rect.Right;
			break;
		}
		return result;
	}
	/// <summary>
	/// Renders into a rectangle anchored at 0,0 with the area's size, so the area's offset is not
	/// used.
	/// </summary>
	void RenderToDib (ImGearDIB dib, ImageGear.Core.IImGearRectangle area, ImGearOrientationModes orientation, ImGearPDFSmoothFlags smoothFlags)
	{
		ImGearRectangle rect = new ImGearRectangle (0, 0, area.Width, area.Height);
		ImGearArrayRef arrayRef;
		// AP DIBs do not expose one contiguous image buffer here, so a packed buffer of stride
		// times height is rendered into and unpacked afterwards. Other DIBs are rendered straight
		// into their GetImage content.
		if (dib is global::A.AP) {
			int size = GetStride (dib.Width, dib.BitDepth) * dib.Height;
			arrayRef = new ImGearArrayRef (new byte[size]);
		} else {
			arrayRef = dib.GetImage ();
		}
		pageImpl.ES (smoothFlags, (uint)dib.BitDepth, rect, orientation, (byte[])arrayRef.Content, (int)arrayRef.Content.Length);
		if (dib is global::A.AP) {
			global::A.AP rowDib = (global::A.AP)(object)dib;
			// Uses the same stride as the allocation, so row i starts at i * stride in the packed
			// buffer.
			int stride = GetStride (rowDib.Width, rowDib.BitDepth);
			byte[] buffer = new byte[stride];
			int[] row = global::A.TL.O (rowDib.Width);
			for (int i = 0; i < rowDib.Height; i++) {
				Array.Copy ((Array)(byte[])arrayRef.Content, i * stride, (Array)buffer, 0, stride);
				global::A.TL.R (buffer, 0, row, rowDib.Width);
				rowDib.F [i] = global::A.TL.P (row);
			}
		}
	}
	/// <summary>
	/// Trace for C with width 100: Left 10 and Right 20 become Right 91 and Left 81, mirroring
	/// around the far edge with a +1 offset.
	/// </summary>
	ImageGear.Core.ImGearRectangle RotateRectangle (ImageGear.Core.IImGearRectangle rect, global::A.MAD rotation, int width, int height)
	{
		ImageGear.Core.ImGearRectangle result = (ImageGear.Core.ImGearRectangle)(object)rect;
		switch (rotation) {
		case global::A.MAD.A:
			break;
		case global::A.MAD.B:
			result.Top = rect.Left;
			result.Left = height - rect.Bottom + 1;
			result.Bottom = rect.Right;
			result.Right = height - rect.Top + 1;
			break;
		case global::A.MAD.C:
			result.Right = width - rect.Left + 1;
			result.Left = width - rect.Right + 1;
			result.Top = height - rect.Bottom + 1;
			result.Bottom = height - rect.Top + 1;
			break;
		case global::A.MAD.D:
			result.Right = rect.Bottom;
			result.Bottom = width - rect.Left + 1;
			result.Left = rect.Top;
			result.Top = width - rect.Right + 1;
			break;
		}
		return result;
	}
	/// <summary>
	/// Turns a pixel-area selection on the base DIB into a new crop rectangle in page units,
	/// starting from the current crop and shrinking each side by the margin the area leaves.
	/// </summary>
	ImageGear.Core.ImGearRectangle ToCropRectangle (ImageGear.Core.IImGearRectangle area)
	{
		ImageGear.Core.ImGearRectangle crop = HC;
		global::A.MAD rotation = pageImpl.NO;
		switch (rotation) {
		case global::A.MAD.A:
			// Trace with crop L0 R612 T792 B0, a 612x792 DIB and area L10 R600 T20 B770: Left 10,
			// Right 612-11=601, Top 772, Bottom 0+21=21. Top decreases and Bottom increases
			// because page Top lies above Bottom.
			crop.Left = crop.Left + area.Left;
			crop.Right = crop.Right - (base.DIB.Width - area.Right - 1);
			crop.Top = crop.Top - area.Top;
			crop.Bottom = crop.Bottom + (base.DIB.Height - area.Bottom - 1);
			break;
		case global::A.MAD.B:
			RotateRectangle (area, global::A.MAD.D, base.DIB.Width, base.DIB.Height);
			crop.Left = crop.Left + area.Left;
			// The DIB is turned a quarter relative to the page here, so horizontal margins use the
			// DIB height and vertical margins use its width.
			crop.Right = crop.Right - (base.DIB.Height - area.Right - 1);
			crop.Top = crop.Top - area.Top + 2;
			crop.Bottom = crop.Bottom + (base.DIB.Width - area.Bottom + 1);
			break;
		case global::A.MAD.C:
			RotateRectangle (area, global::A.MAD.C, base.DIB.Width, base.DIB.Height);
			crop.Left += area.Left;
			crop.Right = crop.Right - (base.DIB.Width - area.Right + 1);
			crop.Top -= area.Top;
			crop.Bottom = crop.Bottom + (base.DIB.Height - area.Bottom + 1);
			break;
		case global::A.MAD.D:
			RotateRectangle (area, global::A.MAD.B, base.DIB.Width, base.DIB.Height);
			crop.Left += area.Left - 2;
			crop.Right = crop.Right - (base.DIB.Height - area.Right + 1);
			crop.Top -= area.Top;
			crop.Bottom = crop.Bottom + (base.DIB.Width - area.Bottom - 1);
			break;
		}
		return crop;
	}
	/// <summary>
	/// Applies a crop. The new crop is stored in unrotated page space first, then rotated only to
	/// size the replacement DIB.
	/// </summary>
	internal override void IB (global::A.SO args)
	{
		global::A.MAD rotation = pageImpl.NO;
		ImageGear.Core.ImGearRectangle rect = ToCropRectangle ((ImageGear.Core.IImGearRectangle)args.B);
		HC = rect;
		rect = RotateRectangle ((ImageGear.Core.IImGearRectangle)rect, rotation, System.Math.Abs (rect.Right - rect.Left), System.Math.Abs (rect.Top - rect.Bottom));
		ImGearDIB dib = ImGearDIB.M (System.Math.Abs (rect.Right - rect.Left), System.Math.Abs (rect.Top - rect.Bottom), base.DIB.ColorSpace, base.DIB.ChannelDepths, false);
		// Builds the replacement DIB with the old DIB's color space and channel depths, then hands
		// it to N together with the old DIB before swapping it in.
		ImGearDIB.N (dib, base.DIB);
		base.VB = dib;
	}
	/// <summary>
	/// Draws the page to a target supplied by args. The draw mode and one flag come from the PDF
	/// filter's parameters, while smoothing comes from the filter of the implementation's KO.CH
	/// format.
	/// </summary>
	internal override void JB (global::A.PO args)
	{
		bool renderFlag = (bool)ImGearFileFormats.Filters.Get (ImGearFormats.Pdf).Parameters.GetByName (global::A.YBD.B (818)).Value;
		ImGearPDFPageDrawMode drawMode = (ImGearPDFPageDrawMode)(int)ImGearFileFormats.Filters.Get (ImGearFormats.Pdf).Parameters.GetByName (global::A.YBD.B (833)).Value;
		uint renderLimit = 720u;
		// The context taken here is returned to args.O in the finally block, even if pageImpl is
		// null or rendering throws.
		IntPtr context = args.O.N ();
		IntPtr target = args.S;
		try {
			if (pageImpl != null) {
				ImageGear.Core.ImGearOrientationModes orientation = args.R;
				ImGearPDFSmoothFlags smoothFlags = (ImGearPDFSmoothFlags)(int)ImGearFileFormats.Filters.Get (pageImpl.KO.CH).Parameters.GetByName (global::A.YBD.B (724)).Value;
				// When X is set, rendering goes through KS with X and Y instead of the context,
				// and smoothing flags are not passed on that path.
				if (args.X != null) {
					pageImpl.KS (args.P, args.Q, (uint)orientation, target, args.X, args.Y, 0u, args.T, args.U, args.V, renderFlag, drawMode, renderLimit);
				} else {
					pageImpl.IS (args.P, args.Q, (uint)orientation, target, context, 0u, args.T, args.U, args.V, renderFlag, drawMode, renderLimit, smoothFlags);
				}
			}
		} catch (ImGearException ex) {
			// Only ImGearException is turned into a warning so drawing continues; any other
			// exception propagates after the context is released.
			ImGearWarning.D (ex.ErrorCode, ex.Message);
		} finally {
			args.O.O (context);
		}
	}
	/// <summary>
	/// Rows padded to 4 bytes, with depths 9 to 15 counted as 16. Example: width 10 at 24 bits
	/// gives (240+31)/32*4 = 32 bytes.
	/// </summary>
	int GetStride32 (int width, int bitDepth)
	{
		int result = 0;
		if (bitDepth > 8 && bitDepth < 16) {
			bitDepth = 16;
		}
		result = (width * bitDepth + 31) / 32 * 4;
		return result;
	}
	/// <summary>
	/// Rows padded to 8 bytes. Width 10 at 24 bits also gives 32, but width 11 gives 40 where the
	/// 4-byte rule gives 36.
	/// </summary>
	int GetStride64 (int width, int bitDepth)
	{
		int result = 0;
		if (bitDepth > 8 && bitDepth < 16) {
			bitDepth = 16;
		}
		result = (width * bitDepth + 63) / 64 * 8;
		return result;
	}
	bool Is64BitProcess ()
	{
		return IntPtr.Size == 8;
	}
	int GetStride (int width, int bitDepth)
	{
		if (Is64BitProcess ()) {
			return GetStride64 (width, bitDepth);
		}
		return GetStride32 (width, bitDepth);
	}
	/// <summary>
	/// On 64-bit processes, widens the image until both padding rules agree, so a buffer laid out
	/// either way has the same size. Example at 24 bits: 11 gives 36 vs 40, 12 gives 36 vs 40, 13
	/// gives 40 vs 40, so 13 is returned. On 32-bit the width is unchanged.
	/// </summary>
	int AlignWidth (int width, int bitDepth)
	{
		if (Is64BitProcess ()) {
			while (GetStride64 (width, bitDepth) != GetStride32 (width, bitDepth)) {
				width++;
			}
		}
		return width;
	}
	/// <summary>
	/// Renders the whole page into a new raster page. Size is the base DIB size scaled by
	/// resolution over ImGearPDF.L with integer division, then widened by AlignWidth.
	/// </summary>
	ImGearRasterPage RenderPage (int bitDepth, int resolutionX, int resolutionY)
	{
		ImGearPDFSmoothFlags smoothFlags = (ImGearPDFSmoothFlags)(int)ImGearFileFormats.Filters.Get (pageImpl.KO.CH).Parameters.GetByName (global::A.YBD.B (724)).Value;
		ImGearRGBQuad[] palette = null;
		int[] channelDepths = null;
		ImGearColorSpaceIDs colorSpace = ImGearColorSpaceIDs.RGB;
		switch (bitDepth) {
		// 1-bit output gets a two-entry palette of black and white, since i*255 gives 0 and 255.
		case 1:
			channelDepths = new int[1]{ 1 };
			colorSpace = ImGearColorSpaceIDs.BlackIsZero;
			palette = new ImGearRGBQuad[2];
			for (int i = 0; i < palette.Length; i++) {
				palette[i].Red = (byte)(i * 255);
				palette[i].Green = (byte)(i * 255);
				palette[i].Blue = (byte)(i * 255);
			}
			break;
		case 8:
			channelDepths = new int[1]{ 8 };
			colorSpace = ImGearColorSpaceIDs.BlackIsZero;
			palette = new ImGearRGBQuad[256];
			// 8-bit output gets a 256-step gray ramp with each entry equal to its index.
			for (int j = 0; j < palette.Length; j++) {
				palette[j].Red = (byte)j;
				palette[j].Green = (byte)j;
				palette[j].Blue = (byte)j;
			}
			break;
		case 24:
			channelDepths = new int[3]{ 8, 8, 8 };
			colorSpace = ImGearColorSpaceIDs.RGB;
			break;
		case 32:
			channelDepths = new int[4]{ 8, 8, 8, 8 };
			colorSpace = ImGearColorSpaceIDs.CMYK;
			break;
		default:
			// Any depth other than 1, 8, 24 or 32 is reported as an invalid bit depth.
			ImGearException.ThrowError (ImGearErrorCodes.InvalidBitdepth);
			break;
		}
		int width = base.DIB.Width * resolutionX / ImGearPDF.L;
		int height = base.DIB.Height * resolutionY / ImGearPDF.L;
		width = AlignWidth (width, bitDepth);
		ImGearRasterPage rasterPage = new ImGearRasterPage (width, height, new ImageGear.Core.ImGearColorSpace (colorSpace), channelDepths, true);
		((ImGearPage)rasterPage).DIB.Palette = palette;
		((ImGearPage)rasterPage).DIB.ImageResolution = new ImGearResolution (resolutionX, 1, resolutionY, 1, ImGearResolutionUnits.INCHES);
		// Renders over the full raster size, including any columns AlignWidth added.
		ImGearRectangle area = new ImGearRectangle (((ImGearPage)rasterPage).DIB.Width, ((ImGearPage)rasterPage).DIB.Height);
		RenderToDib (((ImGearPage)rasterPage).DIB, (ImageGear.Core.IImGearRectangle)area, ImGearOrientationModes.TopLeft, smoothFlags);
		((ImGearPage)rasterPage).Metadata.Child = base.Metadata.Child.Clone ();
		return rasterPage;
	}
	/// <summary>
	/// Uses bit depth and resolutions from the parameters of the filter for the implementation's
	/// KO.CH format.
	/// </summary>
	public override ImGearRasterPage Rasterize ()
	{
		int bitDepth = (int)ImGearFileFormats.Filters.Get (pageImpl.KO.CH).Parameters.GetByName (global::A.YBD.B (689)).Value;
		int resolutionX = (int)ImGearFileFormats.Filters.Get (pageImpl.KO.CH).Parameters.GetByName (global::A.YBD.B (623)).Value;
		int resolutionY = (int)ImGearFileFormats.Filters.Get (pageImpl.KO.CH).Parameters.GetByName (global::A.YBD.B (646)).Value;
		return RenderPage (bitDepth, resolutionX, resolutionY);
	}
	public override ImGearRasterPage Rasterize (int bitDepth, int resolutionX, int resolutionY)
	{
		return RenderPage (bitDepth, resolutionX, resolutionY);
	}
	/// <summary>
	/// Renders a chosen region at fractional resolutions. The region starts at location and spans
	/// size, and scaling is resolution over ImGearPDF.L.
	/// </summary>
	public ImGearRasterPage Rasterize (ImGearDoublePoint location, ImageGear.Core.ImGearSize size, int bitDepth, double resolutionX, double resolutionY)
	{
		// Size and resolution must both be positive; otherwise InvalidParameter is reported before
		// anything is allocated.
		if (size.cX <= 0 || size.cY <= 0) {
			ImGearException.ThrowError (ImGearErrorCodes.InvalidParameter, global::A.YBD.B (850));
		}
		if (resolutionX <= 0.0 || resolutionY <= 0.0) {
			ImGearException.ThrowError (ImGearErrorCodes.InvalidParameter, global::A.YBD.B (905));
		}
		ImGearRGBQuad[] palette = null;
		int[] channelDepths = null;
		ImGearColorSpaceIDs colorSpace = ImGearColorSpaceIDs.RGB;
		switch (bitDepth) {
		case 1:
			channelDepths = new int[1]{ 1 };
			colorSpace = ImGearColorSpaceIDs.BlackIsZero;
			palette = new ImGearRGBQuad[2];
			for (int i = 0; i < palette.Length; i++) {
				palette[i].Red = (byte)(i * 255);
				palette[i].Green = (byte)(i * 255);
				palette[i].Blue = (byte)(i * 255);
			}
			break;
		case 8:
			channelDepths = new int[1]{ 8 };
			colorSpace = ImGearColorSpaceIDs.BlackIsZero;
			palette = new ImGearRGBQuad[256];
			for (int j = 0; j < palette.Length; j++) {
				palette[j].Red = (byte)j;
				palette[j].Green = (byte)j;
				palette[j].Blue = (byte)j;
			}
			break;
		case 24:
			channelDepths = new int[3]{ 8, 8, 8 };
			colorSpace = ImGearColorSpaceIDs.RGB;
			break;
		case 32:
			channelDepths = new int[4]{ 8, 8, 8, 8 };
			colorSpace = ImGearColorSpaceIDs.CMYK;
			break;
		default:
			ImGearException.ThrowError (ImGearErrorCodes.InvalidBitdepth);
			break;
		}
		double scaleX = resolutionX / ImGearPDF.L;
		double scaleY = resolutionY / ImGearPDF.L;
		ImGearDoubleRectangle rectangle = default(ImGearDoubleRectangle);
		rectangle.Left = location.X;
		rectangle.Right = location.X + (double)size.cX;
		rectangle.Top = location.Y;
		rectangle.Bottom = location.Y + (double)size.cY;
		int width = size.cX;
		int height = size.cY;
		// Only the bitmap is widened; the rendered rectangle keeps the requested size.
		width = AlignWidth (width, bitDepth);
		ImGearRasterPage rasterPage = new ImGearRasterPage (width, height, new ImageGear.Core.ImGearColorSpace (colorSpace), channelDepths, true);
		rasterPage.DIB.Palette = palette;
		int denominatorX = GetDenominator (resolutionX);
		int denominatorY = GetDenominator (resolutionY);
		// Stores fractional resolutions as exact ratios, e.g. 150.5 gets denominator 10 and
		// numerator 1505.
		rasterPage.DIB.ImageResolution = new ImGearResolution ((int)(resolutionX * (double)denominatorX), denominatorX, (int)(resolutionY * (double)denominatorY), denominatorY, ImGearResolutionUnits.INCHES);
		RenderArea (rasterPage.DIB, rectangle, scaleX, scaleY);
		rasterPage.Metadata.Child = base.Metadata.Child.Clone ();
		return rasterPage;
	}
	/// <summary>
	/// Multiplies the value by 10 until its fractional part drops below 0.0001, trying at most 20
	/// times. Example: 96 returns 1 and 72.25 returns 100. A value that never settles within 20
	/// steps ends in an InvalidBounds error.
	/// </summary>
	int GetDenominator (double value)
	{
		double denominator = 1.0;
		int maxSteps = 20;
		double tolerance = 0.0001;
		int i;
		for (i = 0; i < maxSteps; i++) {
			if (value * denominator - System.Math.Floor (value * denominator) < tolerance) {
				break;
			}
			denominator *= 10.0;
		}
		if (i >= maxSteps) {
			ImGearException.ThrowError (ImGearErrorCodes.InvalidBounds, global::A.YBD.B (962), (int)ImGearFormats.Pdf, (int)value);
		}
		return (int)denominator;
	}
	/// <summary>
	/// Same two buffer paths as RenderToDib, but renders a region given in doubles with separate X
	/// and Y scales through GS.
	/// </summary>
	void RenderArea (ImGearDIB dib, ImageGear.Core.ImGearDoubleRectangle area, double scaleX, double scaleY)
	{
		ImGearPDFSmoothFlags smoothFlags = (ImGearPDFSmoothFlags)(int)ImGearFileFormats.Filters.Get (pageImpl.KO.CH).Parameters.GetByName (global::A.YBD.B (724)).Value;
		ImGearArrayRef arrayRef;
		if (dib is global::A.AP) {
			int size = GetStride (dib.Width, dib.BitDepth) * dib.Height;
			arrayRef = new ImGearArrayRef (new byte[size]);
		} else {
			arrayRef = dib.GetImage ();
		}
		pageImpl.GS (smoothFlags, (uint)dib.BitDepth, area, (byte[])arrayRef.Content, (int)arrayRef.Content.Length, scaleX, scaleY);
		if (dib is global::A.AP) {
			global::A.AP rowDib = (global::A.AP)(object)dib;
			int stride = GetStride (rowDib.Width, rowDib.BitDepth);
			byte[] buffer = new byte[stride];
			int[] row = global::A.TL.O (rowDib.Width);
			for (int i = 0; i < rowDib.Height; i++) {
				Array.Copy ((Array)(byte[])arrayRef.Content, i * stride, (Array)buffer, 0, stride);
				global::A.TL.R (buffer, 0, row, rowDib.Width);
				rowDib.F [i] = global::A.TL.P (row);
			}
		}
	}
	/// <summary>
	/// Same as Rasterize() but reads bit depth and resolutions from a different set of filter
	/// parameter names.
	/// </summary>
	internal override ImGearRasterPage MB ()
	{
		int bitDepth = (int)ImGearFileFormats.Filters.Get (pageImpl.KO.CH).Parameters.GetByName (global::A.YBD.B (1130)).Value;
		int resolutionX = (int)ImGearFileFormats.Filters.Get (pageImpl.KO.CH).Parameters.GetByName (global::A.YBD.B (1151)).Value;
		int resolutionY = (int)ImGearFileFormats.Filters.Get (pageImpl.KO.CH).Parameters.GetByName (global::A.YBD.B (1184)).Value;
		return RenderPage (bitDepth, resolutionX, resolutionY);
	}
	internal override ImGearRasterPage LB (int bitDepth, double resolutionX, double resolutionY)
	{
		// The scaled resolutions are rounded to the nearest integer by adding 0.5 before
		// truncating, which holds for non-negative products.
		return RenderPage (bitDepth, (int)(resolutionX * ImGearPDF.L + 0.5), (int)(resolutionY * ImGearPDF.L + 0.5));
	}
	/// <summary>
	/// Adds the angle to the stored rotation and wraps once, e.g. 270 + 180 = 450 becomes 90. A
	/// single subtraction suffices only while both values stay below 360.
	/// </summary>
	internal override void KB (global::A.UO rotation)
	{
		int angle = (int)rotation.C;
		int total = (int)pageImpl.NO;
		total += angle;
		if (total >= 360) {
			total -= 360;
		}
		pageImpl.NO = (global::A.MAD)total;
		// Only quarter turns change the page's proportions, so only then is the DIB rebuilt with
		// width and height swapped and QS called.
		if (angle == 90 || angle == 270) {
			ImGearDIB dib = ImGearDIB.M (base.DIB.Height, base.DIB.Width, base.DIB.ColorSpace, base.DIB.ChannelDepths, false);
			ImGearDIB.N (dib, base.DIB);
			base.VB = dib;
			pageImpl.QS ();
		}
	}
	internal override object PB ()
	{
		return GC.CP ();
	}
	internal override void QB (object first, object second)
	{
		GC.DP (first, second);
	}
	public ImGearPDEContent GetContent ()
	{
		return GC.SS ();
	}
	public bool SetContent ()
	{
		return GC.US ();
	}
	public void ReleaseContent ()
	{
		GC.WS ();
	}
	object System.ICloneable.Clone ()
	{
		return Clone ();
	}
	public ImGearPDFBasDict GetDictionary ()
	{
		return GC.YS ();
	}
	/// <summary>
	/// Copies the page into a temporary DBD document using this page's KO and JO, wraps that
	/// document's page 0 with the same metadata format, then disposes the temporary document.
	/// </summary>
	public override ImGearPage Clone ()
	{
		global::A.DBD document = global::A.DBD.EE ();
		document.TJ (-1, GC.KO, GC.JO, 1, 0);
		ImGearPDFPage result = new ImGearPDFPage (document.DJ (0), ((ImGearMetadataNode)base.Metadata).Format);
		document.Dispose ();
		return result;
	}
	public void ResetDisplayCache ()
	{
		GC.CT ();
	}
}
}
