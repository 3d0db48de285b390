/*
 * Turns a page and its layout settings (zoom, fit, alignment, rotation, background, scroll
 * position) into pixels on a view or print surface, and keeps scroll bars and coordinate
 * conversions consistent with that same layout. Layout work starts with ComputeDisplayParams
 * copying layoutParams into working parameters. RectFromPage then rotates them into image
 * orientation, lets ComputeZoomFactorsAndRects place and scale the image, rotates the results
 * back, and reconciles the scroll state and bar visibility. Drawing consumes that result: vector
 * pages render themselves, raster pages are converted band by band into bitmaps that are rotated
 * and drawn, and annotation pages are drawn over the area recorded in actualRect. State shared
 * between calls is layoutParams, internalScrollInfo, the contrast values and LUTs, and actualRect;
 * bar changes are reported to the view through events rather than set on it directly.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.ComponentModel;
using ImageGear.Core;
using ImageGear.Processing;

namespace ImageGear.Display
{
	/// <summary>
	/// <para>The ImGearPageDisplay object encapsulates the information required for displaying an <see cref = "ImGearPage"/> object.</para>
	/// <para>It takes the <see cref = "ImGearPage"/> object and such parameters as scroll, zoom, background for it so that the image can be used in a
	/// user interface product and displayed on a computer screen.</para>
	/// </summary>
	[TypeConverter(typeof(ImGearPageDisplayConverter))]
	public class ImGearPageDisplay : IImGearPageDisplay, ICloneable, INotifyPropertyChanged
	{
		/// <summary>
		/// Prefix for names made by GetRandomServerName. IsMultipage treats any display whose name
		/// starts with it as multipage, and that enables the temporary-store path for 32-bit DIBs
		/// during drawing.
		/// </summary>
		const string ManyPagesImageName = "artImage";
		/// <summary>
		/// Upper limit UpdateZoomFrom applies to each zoom factor, so a request of 20000 is stored
		/// as 10000.
		/// </summary>
		const int maximalZoom = 10000;
		/// <summary>
		/// Band budget in bytes that Print passes to DrawInternal, 4194304. DrawImageAndAnnotation
		/// turns it into a number of rows per band from the pixel bit length and the visible width.
		/// </summary>
		const int maxRect = 1024 * 1024 * 4;	// maximal draw rectangle

		// scroll bar visibility flags
		private const long SB_HORZ = 1;
		/// <summary>
		/// Bits of the visibility masks built by SetScrollInfo and HandleUpdate and read by
		/// GetViewRect; both bits together (3) mean both bars are shown.
		/// </summary>
		private const long SB_VERT = 2;

		/// <summary>
		/// Set by the internal constructor and by CopyFrom; IsMultipage reads it through Name.
		/// </summary>
		internal string name;

		// display parameters:
		double contrast = 1;
		/// <summary>
		/// Brightness is added after the contrast scaling in UpdateLUTSet. With contrast 1,
		/// brightness 0 and gamma 1 every table entry comes out equal to its source entry.
		/// </summary>
		double brightness = 0;
		/// <summary>
		/// A negative gamma makes UpdateLUTSet throw; a fractional gamma also forces negative
		/// intermediate values to 0 before the power is taken.
		/// </summary>
		double gamma = 1;

		#region page type utilities:
		// LUT
		private ImGearRGBLUT internalLUT;
		/// <summary>
		/// When false, DrawImageAndAnnotation draws the license watermark over the visible image
		/// area after the page has been drawn.
		/// </summary>
		internal bool dicomFlag;
		#endregion

		#region page-type dependent stuff:
		// multichannel LUT
		internal ImGearMultichannelLUT colorLUT;
		// DICOM parameters
		internal IImGearDICOMDisplaySettings dicomDisplaySettings;
		#endregion

		// source page
		internal ImGearPage internalPage;
		// annotation page for the imaging area
		internal ImGearAnnotationPage internalARTPage;
		// temporary annotation page for drawing annotations
		internal ImGearAnnotationPage artPageInternal;

		// banded bitmap conversion state
		internal BitmapConverter.DrawState drawState = BitmapConverter.CreateState();

		/// <summary>
		/// Maps the current anti-alias and resample settings to the interpolation options and
		/// resize method used for band conversion and for the band size calculation.
		/// </summary>
		internal ImGearPageDisplay.InterpolationSettings interpolation = new ImGearPageDisplay.InterpolationSettings();

		/// <summary>
		/// Stored layout settings. ComputeDisplayParams copies them into the working parameters of
		/// each computation, so those copies can be rotated and adjusted in place without changing
		/// what is stored here.
		/// </summary>
		internal ImGearDisplayParams layoutParams;

		/// <summary>
		/// Scroll state in view orientation with Max excluding the page size. Each layout pass
		/// starts from it; RectFromPage, SetScrollParams, UpdateScrollFrom and ScrollTo store new
		/// values into it.
		/// </summary>
		internal ImGearScrollInfo internalScrollInfo;
		/// <summary>
		/// Built from the page's DIB in Init when a page is given and again in the Page setter; it
		/// is passed to bitmap conversion for each band.
		/// </summary>
		internal ImGearDisplayChannels internalDisplayChannels;

		// Current graphics unit.
		internal GraphicsUnit graphicsUnit = GraphicsUnit.Display;

		/// <summary>
		/// Holds the vector page while DrawInternal substitutes its raster rendition for printing;
		/// DrawInternal puts it back and clears this field right after drawing.
		/// </summary>
		internal ImGearPage originalPage;

		// actual displaying rectangle
		internal ImGearRectangle actualRect = new ImGearRectangle();

		/// <summary>
		/// <para>Creates a page display without a page.</para>
		/// </summary>
		public ImGearPageDisplay()
		{
			Init();
		}

		/// <summary>
		/// <para>Creates a page display for the given page.</para>
		/// </summary>
		/// <param name="page">The page to display.</param>
		public ImGearPageDisplay(ImGearPage page)
		{
			internalPage = page;
			Init();
		}

		internal ImGearPageDisplay(ImGearPage page, string name)
		{
			internalPage = page;
			// A name made by GetRandomServerName lets IsMultipage recognise this display.
			this.name = name;
			Init();
		}

		/// <summary>
		/// <para>Creates a page display for the given page and annotation page.</para>
		/// </summary>
		/// <param name="page">The page to display.</param>
		/// <param name="artPage">The annotation page associated with the display.</param>
		public ImGearPageDisplay(ImGearPage page, ImGearAnnotationPage artPage)
		{
			internalPage = page;
			internalARTPage = artPage;
			Init();
		}

		internal static string GetRandomServerName()
		{
			return GetRandomServerName(ManyPagesImageName);
		}

		internal static string GetRandomServerName(string name)
		{
			Guid vGuid = Guid.NewGuid();
			// The "N" format writes the GUID as 32 hex digits with no separators, so every name is
			// unique yet still begins with the given prefix.
			return name + vGuid.ToString("N");
		}

		internal bool IsMultipage()
		{
			// Ordinal prefix test over the first ManyPagesImageName.Length characters of Name; it
			// returns true only when those characters match exactly, case included.
			if (string.CompareOrdinal(Name, 0, ManyPagesImageName, 0, ManyPagesImageName.Length) == 0)
			{
				return true;
			}
			return false;
		}

		#region IImGearPageDisplay members
		/// <summary>
		/// <para>Gets or sets the page display DICOM parameters.</para>
		/// </summary>
		/// <returns>
		/// <para>Returns an <see cref = "IImGearDICOMDisplaySettings"/> object
		/// containing the contrast and other DICOM display parameters applying to displaying DICOM images in UI.</para>
		/// </returns>
		public IImGearDICOMDisplaySettings DICOMDisplaySettings
		{
			get
			{
				return dicomDisplaySettings;
			}
			set
			{
				// The operands are of an interface type, so this is a reference test: assigning
				// the same settings object again raises no event, while an equal but distinct
				// object does.
				if (dicomDisplaySettings != value)
				{
					dicomDisplaySettings = value;
					OnPropertyChanged("DICOMDisplaySettings");
				}
			}
		}


		/// <summary>
		/// <para>Gets or sets the set of lookup tables used while drawing.</para>
		/// </summary>
		/// <returns>
		/// <para>Returns an <see cref = "ImGearMultichannelLUT"/> object representing the set of lookup tables used while drawing.</para>
		/// </returns>
		/// <remarks>
		/// <para>Only <see cref = "ImGearRGBLUT"/> values are accepted by the setter.</para>
		/// </remarks>
		public ImGearMultichannelLUT LUT
		{
			get
			{
				return colorLUT;
			}
			set
			{
				// Anything that is not an ImGearRGBLUT, including null, is ignored without an
				// error, so this setter can never clear the LUT.
				if (value is ImGearRGBLUT)
				{
					if (colorLUT != value)
					{
						colorLUT = value;
						OnPropertyChanged("LUT");
					}
				}
			}
		}

		/// <summary>
		/// <para>Gets or sets the contrast applied to the current image.</para>
		/// </summary>
		public virtual double Contrast
		{
			get
			{
				return contrast;
			}
			set
			{
				// An unchanged value neither rebuilds the tables nor raises PropertyChanged.
				if (value != contrast)
				{
					contrast = value;
					// The tables are rebuilt before the event is raised, so PropertyChanged
					// handlers already see the adjusted LUT.
					ApplyContrastSettings();
					OnPropertyChanged("Contrast");
				}
			}
		}

		/// <summary>
		/// <para>Gets or sets the brightness of the image.</para>
		/// </summary>
		public virtual double Brightness
		{
			get
			{
				return brightness;
			}
			set
			{
				if (value != brightness)
				{
					brightness = value;
					ApplyContrastSettings();
					OnPropertyChanged("Brightness");
				}
			}
		}

		/// <summary>
		/// <para>Gets or sets the value of Gamma correction.</para>
		/// </summary>
		/// <returns>
		/// <para>Returns a real value responsible for gamma correction.</para>
		/// </returns>
		public virtual double Gamma
		{
			get
			{
				return gamma;
			}
			set
			{
				if (value != gamma)
				{
					gamma = value;
					// For a negative gamma the field is stored first and UpdateLUTSet then throws,
					// so no PropertyChanged is raised for it.
					ApplyContrastSettings();
					OnPropertyChanged("Gamma");
				}
			}
		}
		#endregion


		/// <summary>
		/// Recomputes the display tables from the identity table internalLUT with the stored
		/// contrast, brightness and gamma. Because the source is always an identity ramp, repeated
		/// calls do not compound earlier adjustments.
		/// </summary>
		private void ApplyContrastSettings()
		{
			// Rebuilds when there is no source table yet, no display LUT, or their channel counts
			// differ. Afterwards both are three-channel RGB tables, the source staying an identity
			// ramp and the display table receiving the adjusted values.
			if (internalLUT == null || LUT == null ||
				LUT.ChannelCount != internalLUT.ChannelCount)
			{
				internalLUT = new ImGearRGBLUT();
				internalLUT.RedLUT = new ImGearFullLUT(8, false, 8, false);
				internalLUT.GreenLUT = new ImGearFullLUT(8, false, 8, false);
				internalLUT.BlueLUT = new ImGearFullLUT(8, false, 8, false);

				ImGearRGBLUT defaultLUT = new ImGearRGBLUT();
				defaultLUT.RedLUT = new ImGearFullLUT(8, false, 8, false);
				defaultLUT.GreenLUT = new ImGearFullLUT(8, false, 8, false);
				defaultLUT.BlueLUT = new ImGearFullLUT(8, false, 8, false);

				for (int setIndex = 0; setIndex < 256; setIndex++)
				{
					// Identity ramp: entry 100 maps to 100 in every channel of both tables.
					internalLUT.RedLUT[setIndex] = internalLUT.GreenLUT[setIndex] = internalLUT.BlueLUT[setIndex] = setIndex;
					defaultLUT.RedLUT[setIndex] = defaultLUT.GreenLUT[setIndex] = defaultLUT.BlueLUT[setIndex] = setIndex;
				}
				// Assigning through the property replaces any LUT the caller had set and raises
				// PropertyChanged("LUT"); UpdateLUTSet then writes the adjusted values into this
				// new display table.
				LUT = defaultLUT;
			}

			// A fresh settings object carries the three stored values to UpdateLUTSet, which reads
			// internalLUT and writes into the colorLUT field.
			ImGearContrastSettings contrastSettings = new ImGearContrastSettings();
			contrastSettings.Brightness = brightness;
			contrastSettings.Contrast = contrast;
			contrastSettings.Gamma = gamma;

			UpdateLUTSet(contrastSettings, internalLUT);
		}

		/// <summary>
		/// <para>Updates the LUT used while drawing.</para>
		/// </summary>
		/// <param name = "colorLUT">
		/// <para>An ImGearMultichannelLUT object that contains information about the channels that should be modified.</para>
		/// </param>
		/// <param name = "contrastSettings">
		/// <para>An IImGearContrastSettings object that represents the contrast settings that should be applied to the current multichannel LUT.</para>
		/// </param>
		/// <remarks>
		/// <para>This method creates the new display lookup table from the given color, contrast, and brightness adjustments.</para>
		/// <para>An exception is thrown in the following cases:</para>
		/// <list type = "bullet">
		/// <item>
		/// <description>There is no current LUT.</description>
		/// </item>
		/// <item>
		/// <description>The input colorLUT has a different number of channels than the current one.</description>
		/// </item>
		/// <item>
		/// <description>Gamma is less than 0.</description>
		/// </item>
		/// </list>
		/// </remarks>
		public void UpdateLUT(ImGearMultichannelLUT colorLUT, IImGearContrastSettings contrastSettings)
		{
			// The existing display table is required because both the channel copy and the
			// contrast step write into it.
			if (this.colorLUT == null)
			{
				ImGearException.ThrowError(ImGearErrorCodes.INVALID_LOOK_UP_TABLE,
					"There isn't source color map to apply contrast");
			}

			if (colorLUT != null)
			{
				// Channels are copied by index, so a table with a different channel count is
				// rejected before anything is copied.
				if (this.colorLUT.ChannelCount != colorLUT.ChannelCount)
				{
					ImGearException.ThrowError(
						ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE,
						"Color map of source image and color map to update have different channel count");
				}

				for (int i = 0; i < this.colorLUT.ChannelCount; i++)
				{
					// Entries are copied into the existing channel objects rather than replacing
					// them, so objects that already reference colorLUT see the new values.
					this.colorLUT[i].CopyFrom(colorLUT[i]);
				}
			}

			if (contrastSettings != null)
			{
				// Here the display table itself is the source, so contrast is applied on top of
				// the supplied colors. When colorLUT is null the current, possibly already
				// adjusted, tables are both read and written, unlike the property setters that
				// start from an identity ramp.
				UpdateLUTSet(contrastSettings, this.colorLUT);
				// The fields are synchronised after the tables are rebuilt and are set directly,
				// not through the properties, so ApplyContrastSettings does not run again; each
				// value that actually changed raises its own PropertyChanged.
				if (this.contrast != contrastSettings.Contrast)
				{
					this.contrast = contrastSettings.Contrast;
					OnPropertyChanged("Contrast");
				}
				if (this.brightness != contrastSettings.Brightness)
				{
					this.brightness = contrastSettings.Brightness;
					OnPropertyChanged("Brightness");
				}
				if (this.gamma != contrastSettings.Gamma)
				{
					this.gamma = contrastSettings.Gamma;
					OnPropertyChanged("Gamma");
				}
			}

			// LUTUpdated is raised on every call, even when both arguments are null and nothing
			// changed.
			OnLUTUpdated(EventArgs.Empty);
		}

		/// <summary>
		///	Computes the display LUT from the given source tables by applying brightness, contrast and gamma.
		/// </summary>
		private void UpdateLUTSet(IImGearContrastSettings contrastSettings, ImGearMultichannelLUT srcLUTs)
		{
			// The check comes before any table is touched, so a negative gamma leaves every
			// channel as it was.
			if (contrastSettings.Gamma < 0)
			{
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE,
					"Gamma factor can't be less than 0");
			}
			// Only the magnitude of contrast scales the values; its sign decides below whether the
			// table is written in reverse.
			double applyedContrast = contrastSettings.Contrast;
			if (applyedContrast < 0)
			{
				applyedContrast = -contrastSettings.Contrast;
			}
			// Channels that are not full tables with 8-bit input and 8-bit output are skipped
			// without an error.
			for (int i = 0; i < srcLUTs.ChannelCount; i++)
			{
				if (srcLUTs[i] is ImGearFullLUT && srcLUTs[i].InputDepth == 8 && srcLUTs[i].OutputDepth == 8)
				{
					ImGearFullLUT srcLUT = (ImGearFullLUT) srcLUTs[i];
					byte[] lut = new byte[256];
					for (int j = 0; j < 256; j++)
					{
						// Example: contrast 1.5, brightness -20, source entry 100 gives 1.5 * 100
						// - 20 = 130, which gamma 1 keeps at 130.
						double ipp_value = applyedContrast * srcLUT[j] + contrastSettings.Brightness;
						// Math.Pow of a negative base with a fractional exponent returns NaN, so
						// that case is set to 0. With an integral gamma such as 2 the power of a
						// negative base is defined and the clamp below handles the result.
						if (ipp_value < 0 && contrastSettings.Gamma - (int) (contrastSettings.Gamma) > 0)
						{
							ipp_value = 0;
						}
						else
						{
							// Gamma works on values normalised to 0..1: entry 64 with gamma 0.5
							// gives 255 * sqrt(64 / 255), about 127.7.
							ipp_value = 255 * Math.Pow(ipp_value / 255, contrastSettings.Gamma);
						}
						// Clamp to the byte range; the byte cast below then truncates, so 127.7
						// becomes 127.
						ipp_value = ipp_value < 0 ? 0 : ipp_value > 255 ? 255 : ipp_value;
						// A contrast of 0 or below writes the table back to front, so the value
						// computed for entry j lands at 255 - j and the image is inverted. With
						// contrast 0 every entry depends only on brightness and gamma.
						if (contrastSettings.Contrast > 0)
						{
							lut[j] = (byte) ipp_value;
						}
						else
						{
							lut[255 - j] = (byte) ipp_value;
						}
					}

					// The destination is the colorLUT field at the same index, not srcLUTs. Values
					// are first collected in the local buffer, so when the source and destination
					// are the same table, reading and writing do not mix old and new entries.
					ImGearFullLUT dstImGearLUT = (ImGearFullLUT) colorLUT[i];
					for (int j = 0; j < 256; j++)
					{
						dstImGearLUT[j] = lut[j];
					}
				}
			}
		}

		/// <summary>
		/// <para>Gets name of ImGearPageDisplay when it's converted from ImGearPage.</para>
		/// </summary>
		internal string Name
		{
			get
			{
				return name;
			}
		}

		/// <summary>
		/// <para>Gets a live collection of all the channels visible within the page.</para>
		/// </summary>
		public ImGearDisplayChannels Channels
		{
			get
			{
				return internalDisplayChannels;
			}
		}

		internal void Init()
		{
			// The license check runs first in every constructor path, before any layout or scroll
			// state is set up.
			ImGearLicense.Check(ImGearTrialFeaturesLicense.ImGearCoreImagingComponent, "ImGearPageDisplay::Init");

			// Layout and scroll state are reset in place here rather than by field initialisers.
			layoutParams.Init();
			internalScrollInfo.InitToDefault();
			// Without a page Channels stays null until the Page setter supplies one.
			if (internalPage != null)
			{
				internalDisplayChannels = new ImGearDisplayChannels(internalPage.DIB);
			}
		}

		/// <summary>
		/// Places the whole source image inside the imaging area, in image orientation: desiredRect
		/// gets the scaled, aligned and scroll-shifted image bounds and newHorzZoom/newVertZoom the
		/// resulting scale. A non-empty viewableRect is clipped to the image and validRect receives
		/// that overlap relative to the image's top-left corner. Returns false without writing any
		/// output when either rectangle is empty. Callers pass ZoomFactorX.Fixed and
		/// ZoomFactorY.Fixed as fitByWidth and fitByHeight.
		/// </summary>
		private bool ComputeZoomFactorsAndRects(ImGearPage page, bool isFlipVertical,
			IImGearRectangle invalidRectangle, IImGearRectangle imagingRect,
			ref ImGearRectangle viewableRect, ImGearFitModes ruleFitMode,
			ImGearAlignmentHModes rulehAlignmentMode, ImGearAlignmentVModes rulevAlignmentMode,
			bool fitMode, double fitScale, bool fitByWidth, bool fitByHeight,
			double horizontalZoom, double verticalZoom,
			ImGearScrollInfo scrollInfo, ref ImGearRectangle desiredRect,
			ref ImGearRectangle validRect, ref double newHorzZoom, ref double newVertZoom)
		{
			long desiredRectWidth, desiredRectHeight, desiredRectStartX, desiredRectStartY;
			double fixedHorzZoom = horizontalZoom, fixedVertZoom = verticalZoom;

			// Source aspect ratio, for example 800 x 600 gives 1.333; the fit modes derive one
			// side of the image from the other through it.
			double aspectRatio = (double) invalidRectangle.Width / invalidRectangle.Height;

			desiredRectStartX = imagingRect.Left;
			desiredRectStartY = imagingRect.Top;
			desiredRectWidth = imagingRect.Width;
			desiredRectHeight = imagingRect.Height;

			// Corrects the aspect ratio for non-square pixels with the Y/X resolution ratio of
			// internalPage. Example: 300 units across and 150 down gives 0.5, so an 800 x 600
			// image is treated as ratio 0.667.
			if (isFlipVertical)
			{
				int xRes = internalPage.DIB.ImageResolution.XNumerator;
				int xDen = internalPage.DIB.ImageResolution.XDenominator;
				int yRes = internalPage.DIB.ImageResolution.YNumerator;
				int yDen = internalPage.DIB.ImageResolution.YDenominator;

				if (xRes > 0 && yRes > 0)
				{
					double aspectRes = ((double) yRes / yDen) / ((double) xRes / xDen);
					if (aspectRes < 0)
					{
						aspectRes = -aspectRes;
					}
					aspectRatio *= aspectRes;
				}
			}

			// Checked after the aspect ratio is computed; an empty rectangle returns false before
			// any output is written.
			if (invalidRectangle.IsEmpty() || imagingRect.IsEmpty())
			{
				return false;
			}

			// Fit branch, taken when fitting is on or the rule asks for actual size; otherwise the
			// branch below scales each axis that has a fixed zoom.
			if (fitMode == true || ruleFitMode == ImGearFitModes.ACTUAL_SIZE)
			{
				// With fitting on and a fixed horizontal zoom, any rule other than actual size
				// becomes fit to width.
				if (fitMode == true && ruleFitMode != ImGearFitModes.ACTUAL_SIZE)
				{
					if (fitByWidth)
					{
						ruleFitMode = ImGearFitModes.FIT_TO_WIDTH;
					}
				}

				// Fit to device chooses the limiting side. Example: image ratio 1.333 with
				// fitScale 1 in a 1000 x 500 area (ratio 2): 1.333 is less than 2, so the height
				// limits and fit to height is used.
				if (ruleFitMode == ImGearFitModes.FIT_TO_DEVICE)
				{
					if (aspectRatio * fitScale < (double) imagingRect.Width / imagingRect.Height)
					{
						ruleFitMode = ImGearFitModes.FIT_TO_HEIGHT;
					}
					else
					{
						ruleFitMode = ImGearFitModes.FIT_TO_WIDTH;
					}
				}

				switch (ruleFitMode)
				{
					case ImGearFitModes.FIT_TO_WIDTH:
						if (fitByWidth)
						{
							// A fixed horizontal zoom overrides the area width: zoom 2 on an
							// 800-pixel source gives 1600, rounded by adding 0.5 before
							// truncation.
							desiredRectWidth = (long) (fixedHorzZoom * invalidRectangle.Width + 0.5);
						}
						else
						{
							desiredRectWidth = imagingRect.Width;
						}
						// Height follows from width through the aspect ratio: 1600 / 1.333 gives
						// 1200.
						desiredRectHeight = (long) ((desiredRectWidth) / (aspectRatio * fitScale) + 0.5);
						break;
					case ImGearFitModes.FIT_TO_HEIGHT:
						desiredRectHeight = imagingRect.Height;
						// Example: area 500 high, ratio 1.333 and fitScale 1 give a width of 667.
						desiredRectWidth = (long) (desiredRectHeight * aspectRatio * fitScale + 0.5);
						break;
					// Actual size keeps the source dimensions, except that an axis with a fixed
					// zoom is scaled by it.
					case ImGearFitModes.ACTUAL_SIZE:
						if (fitByWidth)
						{
							desiredRectWidth = (long) (fixedHorzZoom * invalidRectangle.Width + 0.5);
						}
						else
						{
							desiredRectWidth = invalidRectangle.Width;
						}
						if (fitByHeight)
						{
							desiredRectHeight = (long) (fixedVertZoom * invalidRectangle.Height + 0.5);
						}
						else
						{
							desiredRectHeight = invalidRectangle.Height;
						}
						break;
				}

				// Alignment offsets use the leftover space, which is negative when the image is
				// larger than the area: centering a 1600-wide image in 1000 pixels shifts it left
				// by 300.
				switch (rulehAlignmentMode)
				{
					case ImGearAlignmentHModes.CENTER:
						desiredRectStartX += (imagingRect.Width - desiredRectWidth) / 2;
						break;
					case ImGearAlignmentHModes.RIGHT:
						desiredRectStartX += imagingRect.Width - desiredRectWidth;
						break;
					default:
						//otherwize left
						break;
				}
				switch (rulevAlignmentMode)
				{
					case ImGearAlignmentVModes.TOP:
						break;
					case ImGearAlignmentVModes.CENTER:
						desiredRectStartY += (imagingRect.Height - desiredRectHeight) / 2;
						break;
					case ImGearAlignmentVModes.BOTTOM:
						desiredRectStartY += imagingRect.Height - desiredRectHeight;
						break;
					default:
						break;
				}
			}
			else
			{
				// Without fitting, each axis with a fixed zoom is scaled and aligned on its own;
				// an axis without one keeps the imaging rectangle's size and position from the
				// initial assignment.
				if (fitByWidth)
				{
					desiredRectWidth = (long) (fixedHorzZoom * invalidRectangle.Width + 0.5);
					switch (rulehAlignmentMode)
					{
						case ImGearAlignmentHModes.LEFT:
							break;
						case ImGearAlignmentHModes.CENTER:
							desiredRectStartX += (imagingRect.Width - desiredRectWidth) / 2;
							break;
						case ImGearAlignmentHModes.RIGHT:
							desiredRectStartX += imagingRect.Width - desiredRectWidth;
							break;
						default:
							break;
					}
				}
				if (fitByHeight)
				{
					desiredRectHeight = (long) (fixedVertZoom * invalidRectangle.Height + 0.5);
					switch (rulevAlignmentMode)
					{
						case ImGearAlignmentVModes.TOP:
							break;
						case ImGearAlignmentVModes.CENTER:
							desiredRectStartY += (imagingRect.Height - desiredRectHeight) / 2;
							break;
						case ImGearAlignmentVModes.BOTTOM:
							desiredRectStartY += imagingRect.Height - desiredRectHeight;
							break;
						default:
							break;
					}
				}
			}

			// The image moves opposite to the scroll position: a position of 200 moves the image's
			// left edge 200 pixels to the left.
			desiredRectStartX -= scrollInfo.Horizontal.Pos;
			desiredRectStartY -= scrollInfo.Vertical.Pos;
			desiredRect.Left = (int) desiredRectStartX;
			desiredRect.Top = (int) desiredRectStartY;
			// Right and Bottom are inclusive: a 1600-wide image starting at -300 ends at 1299.
			desiredRect.Right = desiredRect.Left + (int) desiredRectWidth - 1;
			desiredRect.Bottom = desiredRect.Top + (int) desiredRectHeight - 1;

			// The effective zoom after rounding, for example 1600 / 800 = 2.0; callers receive
			// these values rather than the requested factors.
			newHorzZoom = (double) desiredRectWidth / invalidRectangle.Width;
			newVertZoom = (double) desiredRectHeight / invalidRectangle.Height;

			// An empty viewableRect means the caller wants only the image rectangle and zooms;
			// otherwise it becomes its overlap with the image and validRect holds that overlap
			// relative to the image's corner.
			if (!(viewableRect.IsEmpty()))
			{
				viewableRect.Intersect(desiredRect);
				validRect.Left = viewableRect.Left - desiredRect.Left;
				validRect.Top = viewableRect.Top - desiredRect.Top;
				validRect.Right = validRect.Left + viewableRect.Width - 1;
				validRect.Bottom = validRect.Top + viewableRect.Height - 1;
			}
			return true;
		}

		// Updates the scroll bars of the view and reports whether their visibility has changed.
		private void SetScrollInfo(ImGearPage page, IImGearScrollableView pageView, ImGearAbstractUIWrapper objWrapper,
			ImGearScrollBarModes modeH, ImGearScrollBarModes modeV, ref ImGearScrollInfo scrollInfo, ref bool visibilityChanged)
		{
			// Bar parameters as the view reports them, converted by GetScrollBarParams to the
			// internal convention in which Max excludes the page size.
			ImGearScrollInfo barInfo = new ImGearScrollInfo();
			barInfo.InitToDefault();
			bool horzVisible = pageView.IsScrollBarVisible(ImGearScrollBarType.HORIZONTAL);
			bool vertVisible = pageView.IsScrollBarVisible(ImGearScrollBarType.VERTICAL);
			bool horzEnabled = true;
			bool vertEnabled = true;
			bool redraw;
			// Mask of the bars visible now; visibleNew starts equal to it and each axis then sets
			// or clears its own bit.
			long visibleOld = 0;
			if (horzVisible)
			{
				visibleOld |= SB_HORZ;
			}
			if (vertVisible)
			{
				visibleOld |= SB_VERT;
			}
			long visibleNew = visibleOld;
			// A non-zero range means the image overflows the view on this axis, so the bar is
			// shown unless the mode disables it. The bar is pushed to the view only when its
			// position or range differs, which avoids needless ScrollChanged events.
			if (scrollInfo.Horizontal.Max - scrollInfo.Horizontal.Min != 0)
			{
				if ((modeH & ImGearScrollBarModes.SCROLLBAR_DISABLE) == 0)
				{
					visibleNew |= SB_HORZ;
					GetScrollBarParams(pageView, ScrollBarId.Horizontal, ref barInfo);
					// The view's bar is zero-based: an internal Min of -150, Pos -50 and Max 300
					// become bar position 100 and maximum 450.
					if (barInfo.Horizontal.Pos != scrollInfo.Horizontal.Pos - scrollInfo.Horizontal.Min ||
						barInfo.Horizontal.Max != scrollInfo.Horizontal.Max - scrollInfo.Horizontal.Min)
					{
						barInfo.Horizontal.Min = 0;
						barInfo.Horizontal.Pos = scrollInfo.Horizontal.Pos - scrollInfo.Horizontal.Min;
						barInfo.Horizontal.Max = scrollInfo.Horizontal.Max - scrollInfo.Horizontal.Min;
						barInfo.Horizontal.Page = scrollInfo.Horizontal.Page;
						redraw = (visibleOld | SB_HORZ) == 0;
						SetScrollBarParams(pageView, ScrollBarId.Horizontal, barInfo, redraw);
					}
				}
			}
			else
			{
				// With no range, SCROLLBAR_ENABLE keeps the bar shown, SCROLLBAR_DISABLE leaves
				// its visibility as it is, and otherwise it is hidden; in every case the bar is
				// disabled.
				if ((modeH & ImGearScrollBarModes.SCROLLBAR_ENABLE) != 0)
				{
					visibleNew |= SB_HORZ;
				}
				else if ((modeH & ImGearScrollBarModes.SCROLLBAR_DISABLE) == 0)
				{
					visibleNew &= ~SB_HORZ;
				}
				horzEnabled = false;
			}
			if (scrollInfo.Vertical.Max - scrollInfo.Vertical.Min != 0)
			{
				if ((modeV & ImGearScrollBarModes.SCROLLBAR_DISABLE) == 0)
				{
					visibleNew |= SB_VERT;
					GetScrollBarParams(pageView, ScrollBarId.Vertical, ref barInfo);
					if (barInfo.Vertical.Pos != scrollInfo.Vertical.Pos - scrollInfo.Vertical.Min ||
						barInfo.Vertical.Max != scrollInfo.Vertical.Max - scrollInfo.Vertical.Min)
					{
						barInfo.Vertical.Min = 0;
						barInfo.Vertical.Pos = scrollInfo.Vertical.Pos - scrollInfo.Vertical.Min;
						barInfo.Vertical.Max = scrollInfo.Vertical.Max - scrollInfo.Vertical.Min;
						barInfo.Vertical.Page = scrollInfo.Vertical.Page;
						redraw = (visibleOld | SB_VERT) == 0;
						SetScrollBarParams(pageView, ScrollBarId.Vertical, barInfo, redraw);
					}
				}
			}
			else
			{
				if ((modeV & ImGearScrollBarModes.SCROLLBAR_ENABLE) != 0)
				{
					visibleNew |= SB_VERT;
				}
				else if ((modeV & ImGearScrollBarModes.SCROLLBAR_DISABLE) == 0)
				{
					visibleNew &= ~SB_VERT;
				}
				vertEnabled = false;
			}
			if ((visibleOld & SB_HORZ) != 0 && (visibleNew & SB_HORZ) == 0 ||
				(visibleOld & SB_VERT) != 0 && (visibleNew & SB_VERT) == 0)
			{
				// a scroll bar is about to disappear: check that the image still fits without it
				ImGearDisplayParams displayParams = new ImGearDisplayParams();
				// The layout is recomputed as if visibleNew were already in effect, so the view
				// rectangle gains the space a removed bar frees. If the image still overflows an
				// axis, its bar bit is set again; this block only ever adds bits.
				displayParams.Init();
				// Working copies, so the trial layout leaves the caller's scroll state unchanged.
				ImGearScrollInfo newScrollInfo = scrollInfo;
				ImGearScrollInfo rotatedScrollInfo = scrollInfo;
				ImGearRectangle imageRect = new ImGearRectangle();
				ImGearRectangle destRect = new ImGearRectangle();
				double actualZoomX, actualZoomY;
				actualZoomX = actualZoomY = 0;
				ImGearRectangle validRect = new ImGearRectangle();
				ImGearRectangle viewableRect = new ImGearRectangle();
				viewableRect.Empty();
				// Passing true with visibleNew makes GetViewRect shrink or grow the view rectangle
				// by the sizes of the bars the mask adds or removes.
				bool rc = ComputeDisplayParams(page, pageView, null, objWrapper, ref displayParams, true, visibleNew);
				destRect = new ImGearRectangle(displayParams.DestRect);
				RotateDisplayParams(ref displayParams, destRect, null, ref rotatedScrollInfo);
				ComputeZoomFactorsAndRects(page, displayParams.IsFlipVertical,
					displayParams.ValidSrcRect, displayParams.DestRect, ref viewableRect,
					displayParams.FitMode, displayParams.AlignmentModeX, displayParams.AlignmentModeY,
					displayParams.FitScale.Fixed, displayParams.FitScale.Value,
					displayParams.ZoomFactorX.Fixed, displayParams.ZoomFactorY.Fixed,
					displayParams.ZoomFactorX.Value, displayParams.ZoomFactorY.Value,
					rotatedScrollInfo, ref imageRect, ref validRect, ref actualZoomX, ref actualZoomY);
				// The trial image rectangle is rotated back to view orientation before
				// ComputeScrollParams compares it with the view.
				RotateRectToView(displayParams.RotationMode.Value, destRect, ref imageRect);
				rc = ComputeScrollParams(displayParams.ValidDestRect, imageRect, ref newScrollInfo);
				if (newScrollInfo.Horizontal.Max - newScrollInfo.Horizontal.Min != 0 &&
					(modeH & ImGearScrollBarModes.SCROLLBAR_DISABLE) == 0)
				{
					visibleNew |= SB_HORZ;
				}
				if (newScrollInfo.Vertical.Max - newScrollInfo.Vertical.Min != 0 &&
					(modeV & ImGearScrollBarModes.SCROLLBAR_DISABLE) == 0)
				{
					visibleNew |= SB_VERT;
				}
			}
			// Only bars whose visibility bit changed are reported; SetScrollBarVisible raises
			// ScrollChanged only when the view's current state differs.
			if ((visibleOld & SB_HORZ) != (visibleNew & SB_HORZ))
			{
				SetScrollBarVisible(pageView, ScrollBarId.Horizontal, (visibleNew & SB_HORZ) != 0);
			}
			if ((visibleOld & SB_VERT) != (visibleNew & SB_VERT))
			{
				SetScrollBarVisible(pageView, ScrollBarId.Vertical, (visibleNew & SB_VERT) != 0);
			}
			// Enabled state is sent for both axes on every call; SetScrollBarEnabled skips any
			// axis whose state already matches.
			SetScrollBarEnabled(pageView, ScrollBarId.Horizontal, horzEnabled);
			SetScrollBarEnabled(pageView, ScrollBarId.Vertical, vertEnabled);
			// Tells RectFromPage to lay out again, because a bar appearing or vanishing changes
			// the client area.
			visibilityChanged = visibleOld != visibleNew;
		}

		// Computes the drawing rectangles, repeating the layout while scroll bar visibility changes.
		internal void RectFromPage(ImGearPage page, IImGearScrollableView pageView, ImGearAbstractUIWrapper objWrapper,
			ref ImGearDisplayParams displayParams,
			ref ImGearRectangle desiredRect,
			ref ImGearRectangle viewDesiredRect,
			ref ImGearRectangle wrapperRect,
			ref ImGearRectangle visibleRect,
			ref ImGearRectangle imageVisibleRect)
		{
			// Outputs: desiredRect is the image rectangle in image orientation and viewDesiredRect
			// the same in view orientation; wrapperRect is the wrapper bounds clipped to
			// ValidDestRect; visibleRect is the visible part of the image in view orientation and
			// imageVisibleRect that part in image orientation.
			ImGearScrollInfo scrollInfo = new ImGearScrollInfo();
			scrollInfo.InitToDefault();
			ImGearScrollInfo rotatedScrollInfo = new ImGearScrollInfo();
			rotatedScrollInfo.InitToDefault();
			ImGearRectangle clipRect = new ImGearRectangle();
			ImGearRectangle visible = new ImGearRectangle();
			ImGearRectangle destRect = new ImGearRectangle();
			ImGearRectangle imageRect = new ImGearRectangle();
			ImGearRectangle viewImageRect = new ImGearRectangle();
			ImGearRectangle validRect = new ImGearRectangle();
			bool repeat = true;
			double zoomX, zoomY;
			zoomX = zoomY = 0;
			// At most four passes. Each lays out, corrects the scroll state and updates the bars,
			// and the loop repeats only when bar visibility changed, which bounds any
			// back-and-forth between showing and hiding bars.
			for (int pass = 0; pass < 4 && repeat; pass++)
			{
				// Every pass starts from the stored scroll state, which an earlier pass may have
				// corrected.
				scrollInfo = internalScrollInfo;
				rotatedScrollInfo = scrollInfo;
				// GetWrapperRect yields the wrapper bounds, or an empty rectangle without a
				// wrapper, and the result is clipped to ValidDestRect to give the visible drawing
				// area.
				GetWrapperRect(displayParams, pageView, objWrapper, ref clipRect);
				bool isPresent = clipRect.Intersect(displayParams.ValidDestRect);
				visible = clipRect;
				destRect.CopyFrom(displayParams.DestRect);
				IImGearRectangle rotatedVisible = new ImGearRectangle();
				rotatedVisible.CopyFrom(visible);
				// Rotates DestRect, the visible area and the scroll offsets into image
				// orientation, and for quarter turns swaps fit mode, zoom factors and alignment,
				// so ComputeZoomFactorsAndRects always works unrotated.
				RotateDisplayParams(ref displayParams, destRect, rotatedVisible, ref rotatedScrollInfo);
				visible.CopyFrom(rotatedVisible);
				ComputeZoomFactorsAndRects(page, displayParams.IsFlipVertical,
					displayParams.ValidSrcRect, displayParams.DestRect, ref visible,
					displayParams.FitMode, displayParams.AlignmentModeX, displayParams.AlignmentModeY,
					displayParams.FitScale.Fixed, displayParams.FitScale.Value,
					displayParams.ZoomFactorX.Fixed, displayParams.ZoomFactorY.Fixed,
					displayParams.ZoomFactorX.Value, displayParams.ZoomFactorY.Value,
					rotatedScrollInfo, ref imageRect, ref validRect, ref zoomX, ref zoomY);
				imageVisibleRect = visible;
				viewImageRect = imageRect;
				// Results are rotated back within destRect, the unrotated copy taken before the
				// forward rotation, so both directions use the same bounds.
				RotateRectToView(displayParams.RotationMode.Value, destRect, ref visible);
				RotateRectToView(displayParams.RotationMode.Value, destRect, ref viewImageRect);
				if (pageView != null)
				{
					// When the range or a clamped position changed, the layout is redone with the
					// corrected offsets so the drawn image matches the bars, and the corrected
					// state is stored in internalScrollInfo.
					if (ComputeScrollParams(displayParams.ValidDestRect, viewImageRect, ref scrollInfo))
					{
						// re-layout with the corrected scroll position
						rotatedScrollInfo = scrollInfo;
						RotateScrollInfo(displayParams.RotationMode.Value, ref rotatedScrollInfo);
						// Starts again from the unrotated clip rectangle, because visible has
						// already been rotated and clipped.
						visible = clipRect;
						RotateRectToImage(displayParams.RotationMode.Value, destRect, ref visible);
						ComputeZoomFactorsAndRects(page, displayParams.IsFlipVertical,
							displayParams.ValidSrcRect, displayParams.DestRect, ref visible,
							displayParams.FitMode, displayParams.AlignmentModeX, displayParams.AlignmentModeY,
							displayParams.FitScale.Fixed, displayParams.FitScale.Value,
							displayParams.ZoomFactorX.Fixed, displayParams.ZoomFactorY.Fixed,
							displayParams.ZoomFactorX.Value, displayParams.ZoomFactorY.Value,
							rotatedScrollInfo, ref imageRect, ref validRect, ref zoomX, ref zoomY);
						viewImageRect = imageRect;
						imageVisibleRect = visible;
						RotateRectToView(displayParams.RotationMode.Value, destRect, ref visible);
						RotateRectToView(displayParams.RotationMode.Value, destRect, ref viewImageRect);
						ComputeScrollParams(displayParams.ValidDestRect, viewImageRect, ref scrollInfo);
						internalScrollInfo = scrollInfo;
					}
					// repeat becomes whether bar visibility changed.
					SetScrollInfo(page, pageView, objWrapper, displayParams.ScrollBarHMode, displayParams.ScrollBarVMode,
						ref scrollInfo, ref repeat);
					if (repeat)
					{
						// Rebuilds displayParams from layoutParams because this pass rotated it in
						// place; the next pass would otherwise rotate an already rotated copy. The
						// view rectangle is also measured again from the view.
						ComputeDisplayParams(page, pageView, null, objWrapper, ref displayParams, false, 0);
					}
				}
				else
				{
					// Without a view there are no bars to reconcile, so a single pass runs and the
					// stored scroll state stays as it was.
					repeat = false;
				}
			}
			// Only DestRect is restored to view orientation; fit mode, zoom factors and alignment
			// in displayParams stay in their rotated form for the caller.
			displayParams.DestRect.CopyFrom(destRect);
			desiredRect = imageRect;
			viewDesiredRect = viewImageRect;
			wrapperRect = clipRect;
			visibleRect = visible;
		}

		// Converts the display parameters into the coordinate system of the rotated image.
		private void RotateDisplayParams(ref ImGearDisplayParams displayParams, ImGearRectangle bounds,
			IImGearRectangle rect, ref ImGearScrollInfo scrollInfo)
		{
			double zoom;
			ImGearRectangle rotated = new ImGearRectangle();
			// DestRect is rotated within bounds, which callers pass as an unrotated copy of
			// DestRect, so a quarter turn swaps width and height about its center.
			rotated.CopyFrom(displayParams.DestRect);
			RotateRectToImage(displayParams.RotationMode.Value, bounds, ref rotated);
			displayParams.DestRect.CopyFrom(rotated);
			// rect is optional; when given it is rotated in place within the same bounds.
			if (rect != null)
			{
				rotated.CopyFrom(rect);
				RotateRectToImage(displayParams.RotationMode.Value, bounds, ref rotated);
				rect.CopyFrom(rotated);
			}
			RotateScrollInfo(displayParams.RotationMode.Value, ref scrollInfo);
			bool fixedX, fixedY;
			int alignment;
			// Quarter turns exchange the axes, so width fit becomes height fit and the horizontal
			// and vertical zoom values and fixed flags trade places. Half turns and mirrors keep
			// the axes.
			switch (displayParams.RotationMode.Value)
			{
				case ImGearOrientationModes.LEFT_TOP:
				case ImGearOrientationModes.RIGHT_TOP:
				case ImGearOrientationModes.RIGHT_BOTTOM:
				case ImGearOrientationModes.LEFT_BOTTOM:
					if (displayParams.FitMode == ImGearFitModes.FIT_TO_WIDTH)
					{
						displayParams.FitMode = ImGearFitModes.FIT_TO_HEIGHT;
					}
					else if (displayParams.FitMode == ImGearFitModes.FIT_TO_HEIGHT)
					{
						displayParams.FitMode = ImGearFitModes.FIT_TO_WIDTH;
					}
					fixedX = displayParams.ZoomFactorX.Fixed;
					fixedY = displayParams.ZoomFactorY.Fixed;
					displayParams.ZoomFactorX.Fixed = fixedY;
					displayParams.ZoomFactorY.Fixed = fixedX;
					zoom = displayParams.ZoomFactorX.Value;
					displayParams.ZoomFactorX.Value = displayParams.ZoomFactorY.Value;
					displayParams.ZoomFactorY.Value = zoom;
					break;
			}
			// horizontal alignment is kept in the high nibble, vertical in the low one
			alignment = (int) displayParams.Layout.Alignment.Horizontal | (int) displayParams.Layout.Alignment.Vertical;
			switch (displayParams.RotationMode.Value)
			{
				case ImGearOrientationModes.LEFT_TOP:
					// Transposition swaps the nibbles: 0x12 becomes 0x21.
					alignment = (alignment >> 4) | ((alignment << 4) & 0xF0);
					break;
				case ImGearOrientationModes.RIGHT_TOP:
					// Swap plus a mirror of the old horizontal value, which becomes vertical: 0x02
					// gives 0x20 in the high nibble and 2 - 0 = 2 in the low one, so 0x22.
					alignment = ((alignment & 0x0F) << 4) | (2 - (alignment >> 4));
					break;
				case ImGearOrientationModes.TOP_RIGHT:
					// Horizontal mirror only: 0x00 becomes 0x20 and the vertical nibble is kept.
					alignment = (0x20 - (alignment & 0xF0)) | (alignment & 0x0F);
					break;
				case ImGearOrientationModes.BOTTOM_RIGHT:
					// Both axes mirrored: 0x00 becomes 0x22.
					alignment = (0x20 - (alignment & 0xF0)) | (2 - (alignment & 0x0F));
					break;
				case ImGearOrientationModes.RIGHT_BOTTOM:
					alignment = ((2 - (alignment & 0x0F)) << 4) | (2 - (alignment >> 4));
					break;
				case ImGearOrientationModes.LEFT_BOTTOM:
					alignment = ((2 - (alignment & 0x0F)) << 4) | (alignment >> 4);
					break;
				case ImGearOrientationModes.BOTTOM_LEFT:
					alignment = (alignment & 0xF0) | (2 - (alignment & 0x0F));
					break;
				case ImGearOrientationModes.TOP_LEFT:
					break;
			}
			// The combined value is split back into the two alignment enums.
			displayParams.Layout.Alignment.Horizontal = (ImGearAlignmentHModes) (alignment & 0xF0);
			displayParams.Layout.Alignment.Vertical = (ImGearAlignmentVModes) (alignment & 0x0F);
		}

		// Rotates a rectangle from image orientation back to the view inside the given bounds.
		private void RotateRectToView(ImGearOrientationModes orientation, ImGearRectangle bounds, ref ImGearRectangle rect)
		{
			int centerX, centerY, newX, newY;
			int boundsLeft = bounds.Left;
			int boundsTop = bounds.Top;
			int boundsWidth = bounds.Width;
			int boundsHeight = bounds.Height;
			int left = rect.Left;
			int top = rect.Top;
			int width = rect.Width;
			int height = rect.Height;
			// Quarter turns rotate the chosen corner about the bounds center and swap width and
			// height; mirrors reflect across the bounds. LEFT_TOP example: bounds 0..99 x 0..49
			// (center 50, 25), rect left 10, top 5 gives left 50 + (5 - 25) = 30 and top 25 + (10
			// - 50) = -15.
			switch (orientation)
			{
				case ImGearOrientationModes.LEFT_TOP:
					centerX = boundsLeft + boundsWidth / 2;
					centerY = boundsTop + boundsHeight / 2;
					newX = centerX + (top - centerY);
					newY = centerY + (left - centerX);
					left = newX;
					top = newY;
					newX = width;
					width = height;
					height = newX;
					break;
				case ImGearOrientationModes.RIGHT_TOP:
					centerX = boundsLeft + boundsWidth / 2;
					centerY = boundsTop + boundsHeight / 2;
					// For this orientation the bottom edge is the reference, so after the turn the
					// rectangle starts at its new top-left corner.
					top = top + height - 1;
					newX = centerX + (centerY - top);
					newY = centerY + (left - centerX);
					left = newX;
					top = newY;
					newX = width;
					width = height;
					height = newX;
					break;
				case ImGearOrientationModes.TOP_RIGHT:
					left = left + width - 1;
					// Reflection x' = 2 * left + width - x is applied to the right edge. Example:
					// bounds left 0 width 100, rect 10..29: the right edge 29 maps to 71, the new
					// left.
					left = 2 * boundsLeft + boundsWidth - left;
					break;
				case ImGearOrientationModes.BOTTOM_RIGHT:
					left = left + width - 1;
					left = 2 * boundsLeft + boundsWidth - left;
					top = top + height - 1;
					top = 2 * boundsTop + boundsHeight - top;
					break;
				case ImGearOrientationModes.RIGHT_BOTTOM:
					centerX = boundsLeft + boundsWidth / 2;
					centerY = boundsTop + boundsHeight / 2;
					left = left + width - 1;
					top = top + height - 1;
					newX = centerX + (centerY - top);
					newY = centerY + (centerX - left);
					left = newX;
					top = newY;
					newX = width;
					width = height;
					height = newX;
					break;
				case ImGearOrientationModes.LEFT_BOTTOM:
					centerX = boundsLeft + boundsWidth / 2;
					centerY = boundsTop + boundsHeight / 2;
					left = left + width - 1;
					newX = centerX + (top - centerY);
					newY = centerY + (centerX - left);
					left = newX;
					top = newY;
					newX = width;
					width = height;
					height = newX;
					break;
				case ImGearOrientationModes.BOTTOM_LEFT:
					top = top + height - 1;
					top = 2 * boundsTop + boundsHeight - top;
					break;
				case ImGearOrientationModes.TOP_LEFT:
					break;
			}
			// Right and Bottom are rebuilt from the kept width and height, so the rectangle's size
			// never changes, only its position and orientation.
			rect.Left = left;
			rect.Right = rect.Left + width - 1;
			rect.Top = top;
			rect.Bottom = rect.Top + height - 1;
		}

		// Rotates a rectangle from the view into image orientation inside the given bounds.
		private void RotateRectToImage(ImGearOrientationModes orientation, ImGearRectangle bounds, ref ImGearRectangle rect)
		{
			int centerX, centerY, newX, newY;
			int boundsLeft = bounds.Left;
			int boundsTop = bounds.Top;
			int boundsWidth = bounds.Width;
			int boundsHeight = bounds.Height;
			int left = rect.Left;
			int top = rect.Top;
			int width = rect.Width;
			int height = rect.Height;
			// Inverse of RotateRectToView. Each case picks the edge that ends up at the new
			// top-left after the reverse turn: RIGHT_TOP uses the right edge here where
			// RotateRectToView uses the bottom edge. Mirrors and the transposing cases are their
			// own inverse and match that method.
			switch (orientation)
			{
				case ImGearOrientationModes.LEFT_TOP:
					centerX = boundsLeft + boundsWidth / 2;
					centerY = boundsTop + boundsHeight / 2;
					newX = centerX + (top - centerY);
					newY = centerY + (left - centerX);
					left = newX;
					top = newY;
					newX = width;
					width = height;
					height = newX;
					break;
				case ImGearOrientationModes.RIGHT_TOP:
					centerX = boundsLeft + boundsWidth / 2;
					centerY = boundsTop + boundsHeight / 2;
					left = left + width - 1;
					newX = centerX + (top - centerY);
					newY = centerY + (centerX - left);
					left = newX;
					top = newY;
					newX = width;
					width = height;
					height = newX;
					break;
				case ImGearOrientationModes.TOP_RIGHT:
					left = left + width - 1;
					left = 2 * boundsLeft + boundsWidth - left;
					break;
				case ImGearOrientationModes.BOTTOM_RIGHT:
					left = left + width - 1;
					left = 2 * boundsLeft + boundsWidth - left;
					top = top + height - 1;
					top = 2 * boundsTop + boundsHeight - top;
					break;
				case ImGearOrientationModes.RIGHT_BOTTOM:
					centerX = boundsLeft + boundsWidth / 2;
					centerY = boundsTop + boundsHeight / 2;
					left = left + width - 1;
					top = top + height - 1;
					newX = centerX + (centerY - top);
					newY = centerY + (centerX - left);
					left = newX;
					top = newY;
					newX = width;
					width = height;
					height = newX;
					break;
				case ImGearOrientationModes.LEFT_BOTTOM:
					centerX = boundsLeft + boundsWidth / 2;
					centerY = boundsTop + boundsHeight / 2;
					top = top + height - 1;
					newX = centerX + (centerY - top);
					newY = centerY + (left - centerX);
					left = newX;
					top = newY;
					newX = width;
					width = height;
					height = newX;
					break;
				case ImGearOrientationModes.BOTTOM_LEFT:
					top = top + height - 1;
					top = 2 * boundsTop + boundsHeight - top;
					break;
				case ImGearOrientationModes.TOP_LEFT:
					break;
			}
			rect.Left = left;
			rect.Right = rect.Left + width - 1;
			rect.Top = top;
			rect.Bottom = rect.Top + height - 1;
		}

		/// <summary>
		/// Maps a point from image orientation to view orientation within bounds, the point form of
		/// RotateRectToView; the center uses integer division. RIGHT_TOP example: bounds 0,0 100 x
		/// 50 (center 50, 25), point (10, 5) gives x = 50 + (25 - 5) = 70 and y = 25 + (10 - 50) =
		/// -15.
		/// </summary>
		internal static ImGearPoint ConvertOrientationForward(ImGearOrientationModes orientation, IImGearPoint point,
			ImGearRectangle bounds)
		{
			int centerX, centerY, newX, newY;
			int left = bounds.Left;
			int top = bounds.Top;
			int width = bounds.Width;
			int height = bounds.Height;
			int x = point.X;
			int y = point.Y;
			switch (orientation)
			{
				case ImGearOrientationModes.LEFT_TOP:
					centerX = left + width / 2;
					centerY = top + height / 2;
					newX = centerX + (y - centerY);
					newY = centerY + (x - centerX);
					x = newX;
					y = newY;
					break;
				case ImGearOrientationModes.RIGHT_TOP:
					centerX = left + width / 2;
					centerY = top + height / 2;
					newX = centerX + (centerY - y);
					newY = centerY + (x - centerX);
					x = newX;
					y = newY;
					break;
				case ImGearOrientationModes.TOP_RIGHT:
					x = 2 * left + width - x;
					break;
				case ImGearOrientationModes.BOTTOM_RIGHT:
					x = 2 * left + width - x;
					y = 2 * top + height - y;
					break;
				case ImGearOrientationModes.RIGHT_BOTTOM:
					centerX = left + width / 2;
					centerY = top + height / 2;
					newX = centerX + (centerY - y);
					newY = centerY + (centerX - x);
					x = newX;
					y = newY;
					break;
				case ImGearOrientationModes.LEFT_BOTTOM:
					centerX = left + width / 2;
					centerY = top + height / 2;
					newX = centerX + (y - centerY);
					newY = centerY + (centerX - x);
					x = newX;
					y = newY;
					break;
				case ImGearOrientationModes.BOTTOM_LEFT:
					y = 2 * top + height - y;
					break;
				case ImGearOrientationModes.TOP_LEFT:
					break;
			}
			return new ImGearPoint(x, y);
		}

		/// <summary>
		/// Inverse of ConvertOrientationForward. For RIGHT_TOP the forward result (70, -15) returns
		/// to (50 + (-15 - 25), 25 + (50 - 70)) = (10, 5).
		/// </summary>
		internal static ImGearPoint ConvertOrientationBackward(ImGearOrientationModes orientation, IImGearPoint point,
			ImGearRectangle bounds)
		{
			int centerX, centerY, newX, newY;
			int left = bounds.Left;
			int top = bounds.Top;
			int width = bounds.Width;
			int height = bounds.Height;
			int x = point.X;
			int y = point.Y;
			switch (orientation)
			{
				case ImGearOrientationModes.LEFT_TOP:
					centerX = left + width / 2;
					centerY = top + height / 2;
					newX = centerX + (y - centerY);
					newY = centerY + (x - centerX);
					x = newX;
					y = newY;
					break;
				case ImGearOrientationModes.RIGHT_TOP:
					centerX = left + width / 2;
					centerY = top + height / 2;
					newX = centerX + (y - centerY);
					newY = centerY + (centerX - x);
					x = newX;
					y = newY;
					break;
				case ImGearOrientationModes.TOP_RIGHT:
					x = 2 * left + width - x;
					break;
				case ImGearOrientationModes.BOTTOM_RIGHT:
					x = 2 * left + width - x;
					y = 2 * top + height - y;
					break;
				case ImGearOrientationModes.RIGHT_BOTTOM:
					centerX = left + width / 2;
					centerY = top + height / 2;
					newX = centerX + (centerY - y);
					newY = centerY + (centerX - x);
					x = newX;
					y = newY;
					break;
				case ImGearOrientationModes.LEFT_BOTTOM:
					centerX = left + width / 2;
					centerY = top + height / 2;
					newX = centerX + (centerY - y);
					newY = centerY + (x - centerX);
					x = newX;
					y = newY;
					break;
				case ImGearOrientationModes.BOTTOM_LEFT:
					y = 2 * top + height - y;
					break;
				case ImGearOrientationModes.TOP_LEFT:
					break;
			}
			return new ImGearPoint(x, y);
		}

		// Converts scroll positions into the coordinate system of the rotated image.
		private void RotateScrollInfo(ImGearOrientationModes orientation, ref ImGearScrollInfo scrollInfo)
		{
			int pos;
			// Only positions change; Min, Max and Page stay on their axes. Quarter turns swap the
			// two positions and mirrored axes negate theirs, because ComputeZoomFactorsAndRects
			// subtracts the position from the image origin and a mirrored axis must move the image
			// the other way.
			switch (orientation)
			{
				case ImGearOrientationModes.LEFT_TOP:
					pos = scrollInfo.Horizontal.Pos;
					scrollInfo.Horizontal.Pos = scrollInfo.Vertical.Pos;
					scrollInfo.Vertical.Pos = pos;
					break;
				case ImGearOrientationModes.RIGHT_TOP:
					pos = scrollInfo.Horizontal.Pos;
					scrollInfo.Horizontal.Pos = scrollInfo.Vertical.Pos;
					scrollInfo.Vertical.Pos = -pos;
					break;
				case ImGearOrientationModes.TOP_RIGHT:
					scrollInfo.Horizontal.Pos = -scrollInfo.Horizontal.Pos;
					break;
				case ImGearOrientationModes.BOTTOM_RIGHT:
					scrollInfo.Horizontal.Pos = -scrollInfo.Horizontal.Pos;
					scrollInfo.Vertical.Pos = -scrollInfo.Vertical.Pos;
					break;
				case ImGearOrientationModes.RIGHT_BOTTOM:
					pos = scrollInfo.Horizontal.Pos;
					scrollInfo.Horizontal.Pos = -scrollInfo.Vertical.Pos;
					scrollInfo.Vertical.Pos = -pos;
					break;
				case ImGearOrientationModes.LEFT_BOTTOM:
					pos = scrollInfo.Horizontal.Pos;
					scrollInfo.Horizontal.Pos = -scrollInfo.Vertical.Pos;
					scrollInfo.Vertical.Pos = pos;
					break;
				case ImGearOrientationModes.BOTTOM_LEFT:
					scrollInfo.Vertical.Pos = -scrollInfo.Vertical.Pos;
					break;
				default:
					break;
			}
		}

		// Computes the scroll range for the image rectangle inside the view and reports whether anything changed.
		private bool ComputeScrollParams(IImGearRectangle viewRect, ImGearRectangle imageRect, ref ImGearScrollInfo scrollInfo)
		{
			long minX, posX, maxX, minY, posY, maxY;
			// Snapshot used only for the final change test.
			ImGearScrollInfo oldScrollInfo = scrollInfo;
			// minX is how far the image's unscrolled left edge lies left of the view, negated, or
			// 0 when it starts inside; maxX is how far its right edge overhangs the view. Example:
			// view 0..999, unscrolled image left -300 width 1600 gives minX -300 and maxX 300.
			minX = viewRect.Left - (imageRect.Left + scrollInfo.Horizontal.Pos);
			if (minX < 0)
			{
				minX = 0;
			}
			minX = -minX;
			maxX = imageRect.Left + imageRect.Width + scrollInfo.Horizontal.Pos - (viewRect.Left + viewRect.Width);
			if (maxX < 0)
			{
				maxX = 0;
			}
			posX = scrollInfo.Horizontal.Pos;
			// The rescale applies only when a range already existed and its bounds changed.
			// Example: old range -300..300, position 0, width 1000 gives ratio (0 + 500 + 300) /
			// 1600 = 0.5; a new range -800..800 gives position -800 + 2600 * 0.5 - 500 = 0.
			if (scrollInfo.Horizontal.Max - scrollInfo.Horizontal.Min != 0)
			{
				if (scrollInfo.Horizontal.Max != maxX || scrollInfo.Horizontal.Min != minX)
				{
					// keep the view center at the same relative position
					double ratio = (double) (scrollInfo.Horizontal.Pos + viewRect.Width / 2 - scrollInfo.Horizontal.Min) /
						(double) (scrollInfo.Horizontal.Max - scrollInfo.Horizontal.Min + viewRect.Width);
					posX = (long) (minX + (maxX - minX + viewRect.Width) * ratio - viewRect.Width / 2d + 0.5);
				}
			}
			scrollInfo.Horizontal.Min = (int) minX;
			// The position is clamped into the new range, so a view larger than the image (range
			// 0..0) gets position 0.
			scrollInfo.Horizontal.Pos = (int) Math.Min(Math.Max(posX, minX), maxX);
			scrollInfo.Horizontal.Max = (int) maxX;
			// Page is the visible extent; Max excludes it here, and SetScrollBarParams adds Page -
			// 1 back when reporting to the view.
			scrollInfo.Horizontal.Page = viewRect.Width;
			minY = -Math.Max(viewRect.Top - (imageRect.Top + scrollInfo.Vertical.Pos), 0);
			maxY = Math.Max(imageRect.Top + imageRect.Height + scrollInfo.Vertical.Pos - (viewRect.Top + viewRect.Height), 0);
			posY = scrollInfo.Vertical.Pos;
			if (scrollInfo.Vertical.Max - scrollInfo.Vertical.Min != 0)
			{
				if (scrollInfo.Vertical.Max != maxY || scrollInfo.Vertical.Min != minY)
				{
					double ratio = (double) (scrollInfo.Vertical.Pos + viewRect.Height / 2d - scrollInfo.Vertical.Min) /
						(scrollInfo.Vertical.Max - scrollInfo.Vertical.Min + viewRect.Height);
					posY = (long) (minY + (maxY - minY + viewRect.Height) * ratio - viewRect.Height / 2d + 0.5);
				}
			}
			scrollInfo.Vertical.Min = (int) minY;
			scrollInfo.Vertical.Pos = (int) Math.Min(Math.Max(posY, minY), maxY);
			scrollInfo.Vertical.Max = (int) maxY;
			scrollInfo.Vertical.Page = viewRect.Height;
			// True when any field differs, which makes RectFromPage redo the layout with the
			// corrected state.
			return scrollInfo.Horizontal.Max != oldScrollInfo.Horizontal.Max ||
				scrollInfo.Horizontal.Min != oldScrollInfo.Horizontal.Min ||
				scrollInfo.Horizontal.Page != oldScrollInfo.Horizontal.Page ||
				scrollInfo.Horizontal.Pos != oldScrollInfo.Horizontal.Pos ||
				scrollInfo.Vertical.Max != oldScrollInfo.Vertical.Max ||
				scrollInfo.Vertical.Min != oldScrollInfo.Vertical.Min ||
				scrollInfo.Vertical.Page != oldScrollInfo.Vertical.Page ||
				scrollInfo.Vertical.Pos != oldScrollInfo.Vertical.Pos;
		}

		/// <summary>
		/// Computes the scroll state the current layout implies, starting from internalScrollInfo,
		/// without storing it or touching the view. The caller's displayParams is rotated in place
		/// by this call.
		/// </summary>
		private void GetScrollParams(ImGearPage page, ref ImGearDisplayParams displayParams, ref ImGearScrollInfo scrollInfo)
		{
			ImGearRectangle imageRect = new ImGearRectangle();
			ImGearRectangle destRect = new ImGearRectangle();
			ImGearScrollInfo rotatedScrollInfo = new ImGearScrollInfo();
			rotatedScrollInfo.InitToDefault();
			ImGearRectangle validRect = new ImGearRectangle();
			ImGearRectangle viewableRect = new ImGearRectangle();
			viewableRect.Empty();
			double zoomX, zoomY;
			zoomX = zoomY = 1;
			scrollInfo = internalScrollInfo;
			rotatedScrollInfo = scrollInfo;
			destRect.CopyFrom(displayParams.DestRect);
			RotateDisplayParams(ref displayParams, destRect, null, ref rotatedScrollInfo);
			ComputeZoomFactorsAndRects(page, displayParams.IsFlipVertical,
				displayParams.ValidSrcRect, displayParams.DestRect, ref viewableRect,
				displayParams.FitMode, displayParams.AlignmentModeX, displayParams.AlignmentModeY,
				displayParams.FitScale.Fixed, displayParams.FitScale.Value,
				displayParams.ZoomFactorX.Fixed, displayParams.ZoomFactorY.Fixed,
				displayParams.ZoomFactorX.Value, displayParams.ZoomFactorY.Value,
				rotatedScrollInfo, ref imageRect, ref validRect, ref zoomX, ref zoomY);
			RotateRectToView(displayParams.RotationMode.Value, destRect, ref imageRect);
			bool changed = ComputeScrollParams(displayParams.ValidDestRect, imageRect, ref scrollInfo);
		}

		/// <summary>
		/// Builds working parameters from layoutParams: folds in the page orientation, defaults the
		/// source rectangle to the whole page and clips it to the page, and takes the destination
		/// area from an explicit rectangle, a stored DestRect, or the view or wrapper size. Every
		/// path returns true.
		/// </summary>
		internal bool ComputeDisplayParams(ImGearPage page, IImGearScrollableView pageView, IImGearRectangle rect,
			ImGearAbstractUIWrapper objWrapper, ref ImGearDisplayParams displayParams, bool adjustForScrollBars,
			long scrollBarFlags)
		{
			ImGearRectangle pageRect = new ImGearRectangle();
			displayParams.CopyFrom(ref layoutParams);
			// After this, later code sees one combined rotation of layout and page orientation.
			displayParams.RotationMode.Value = ImGearOrientation.Combine(displayParams.RotationMode, page.Orientation).Value;
			if (displayParams.ValidSrcRect.IsEmpty())
			{
				// An empty source rectangle means the whole page, for example 0,0..799,599 for an
				// 800 x 600 DIB.
				displayParams.ValidSrcRect.Left = 0;
				displayParams.ValidSrcRect.Top = 0;
				displayParams.ValidSrcRect.Right = displayParams.ValidSrcRect.Left + page.DIB.Width - 1;
				displayParams.ValidSrcRect.Bottom = displayParams.ValidSrcRect.Top + page.DIB.Height - 1;
			}
			pageRect.Left = 0;
			pageRect.Top = 0;
			pageRect.Right = pageRect.Left + page.DIB.Width - 1;
			pageRect.Bottom = pageRect.Top + page.DIB.Height - 1;
			// Clips any user-set source rectangle to the page bounds.
			bool isPresent = displayParams.ValidSrcRect.Intersect(pageRect);
			// An explicit rect is used only when there is no view. Without a view, a stored
			// DestRect becomes the area when no ValidDestRect is set; otherwise GetViewRect
			// measures the view or the wrapper.
			if (pageView != null || rect == null)
			{
				if (displayParams.ValidDestRect.IsEmpty() && pageView == null && !displayParams.DestRect.IsEmpty())
				{
					pageRect.CopyFrom(displayParams.DestRect);
				}
				else
				{
					GetViewRect(pageView, objWrapper, adjustForScrollBars, scrollBarFlags, ref pageRect);
				}
			}
			else
			{
				pageRect.Left = rect.Left;
				pageRect.Top = rect.Top;
				pageRect.Right = rect.Right;
				pageRect.Bottom = rect.Bottom;
			}
			// ValidDestRect defaults to that area and DestRect to ValidDestRect, so stored values
			// take precedence over the measured ones.
			if (displayParams.ValidDestRect.IsEmpty())
			{
				displayParams.ValidDestRect.CopyFrom(pageRect);
			}
			if (displayParams.DestRect.IsEmpty())
			{
				displayParams.DestRect.CopyFrom(displayParams.ValidDestRect);
			}
			return true;
		}

		/// <summary>
		/// True for the four orientations that swap width and height; false for the others and for
		/// any unknown value.
		/// </summary>
		internal static bool IsDrawOrientationVertical(ImGearOrientationModes orientation)
		{
			switch (orientation)
			{
				case ImGearOrientationModes.TOP_LEFT:
					return false;
				case ImGearOrientationModes.TOP_RIGHT:
					return false;
				case ImGearOrientationModes.BOTTOM_RIGHT:
					return false;
				case ImGearOrientationModes.BOTTOM_LEFT:
					return false;
				case ImGearOrientationModes.LEFT_TOP:
					return true;
				case ImGearOrientationModes.RIGHT_TOP:
					return true;
				case ImGearOrientationModes.RIGHT_BOTTOM:
					return true;
				case ImGearOrientationModes.LEFT_BOTTOM:
					return true;
				default:
					return false;
			}
		}

		/// <summary>
		/// Maps an orientation to the GDI+ RotateFlip operation applied to each converted band;
		/// unlisted values keep no rotation or flip.
		/// </summary>
		internal static RotateFlipType ConvertOrientationToRotateFlipType(ImGearOrientationModes orientation)
		{
			RotateFlipType flipType = RotateFlipType.RotateNoneFlipNone;
			switch (orientation)
			{
				case ImGearOrientationModes.TOP_LEFT:
					flipType = RotateFlipType.RotateNoneFlipNone;
					break;
				case ImGearOrientationModes.TOP_RIGHT:
					flipType = RotateFlipType.RotateNoneFlipX;
					break;
				case ImGearOrientationModes.BOTTOM_RIGHT:
					flipType = RotateFlipType.Rotate180FlipNone;
					break;
				case ImGearOrientationModes.BOTTOM_LEFT:
					flipType = RotateFlipType.Rotate180FlipX;
					break;
				case ImGearOrientationModes.LEFT_TOP:
					flipType = RotateFlipType.Rotate90FlipX;
					break;
				case ImGearOrientationModes.RIGHT_TOP:
					flipType = RotateFlipType.Rotate90FlipNone;
					break;
				case ImGearOrientationModes.RIGHT_BOTTOM:
					flipType = RotateFlipType.Rotate270FlipX;
					break;
				case ImGearOrientationModes.LEFT_BOTTOM:
					flipType = RotateFlipType.Rotate270FlipNone;
					break;
			}
			return flipType;
		}

		#region tuning utilities:
		/// <summary>
		/// Formats left, top, width and height, for tracing layout values.
		/// </summary>
		private string RectangleToString(IImGearRectangle rect)
		{
			return String.Format("L={0}, T={1}, W={2}, H={3}", rect.Left, rect.Top, rect.Width, rect.Height);
		}
		#endregion

		// draws background
		internal void DrawBackground(ImGearAbstractUIWrapper objWrapper, IImGearRGBQuad rgbQuad, IImGearRectangle rectangle)
		{
			// Fills the whole rectangle with an opaque color; Color.FromArgb with three components
			// sets alpha to 255.
			Color color = Color.FromArgb(rgbQuad.Red, rgbQuad.Green, rgbQuad.Blue);
			ImGearRectangle rect = new ImGearRectangle();
			rect.CopyFrom(rectangle);
			ExFillRect(objWrapper, rect, color);
		}

		// draws background
		internal void DrawBackground(ImGearAbstractUIWrapper objWrapper, ImGearDisplayParams displayParams, IImGearRGBQuad rgbQuad,
			IImGearRectangle currentRectangle, IImGearRectangle desiredRectangle)
		{
			// Paints the parts of currentRectangle outside desiredRectangle: full-height strips
			// left and right, and top and bottom strips only as wide as the image, so corners are
			// painted once. Example: current 0..999 x 0..499, image 100..899 x 50..449 gives a
			// left strip 0..99 and a top strip 100..899 x 0..49.
			Color color = Color.FromArgb(rgbQuad.Red, rgbQuad.Green, rgbQuad.Blue);
			ImGearRectangle rect = new ImGearRectangle();
			if (currentRectangle.Left < desiredRectangle.Left)
			{
				rect.Top = currentRectangle.Top;
				rect.Left = currentRectangle.Left;
				rect.Right = rect.Left - 1 + desiredRectangle.Left - currentRectangle.Left;
				rect.Bottom = rect.Top - 1 + currentRectangle.Height;
				ExFillRect(objWrapper, rect, color);
			}
			if (currentRectangle.Top < desiredRectangle.Top)
			{
				rect.Top = currentRectangle.Top;
				rect.Left = desiredRectangle.Left;
				rect.Right = rect.Left - 1 + desiredRectangle.Width;
				rect.Bottom = rect.Top - 1 + desiredRectangle.Top - currentRectangle.Top;
				ExFillRect(objWrapper, rect, color);
			}
			if (currentRectangle.Left + currentRectangle.Width > desiredRectangle.Left + desiredRectangle.Width)
			{
				rect.Top = currentRectangle.Top;
				rect.Left = desiredRectangle.Left + desiredRectangle.Width;
				rect.Right = rect.Left - 1 + currentRectangle.Left + currentRectangle.Width
					- (desiredRectangle.Left + desiredRectangle.Width);
				rect.Bottom = rect.Top - 1 + currentRectangle.Height;
				long res = ExFillRect(objWrapper, rect, color);
			}
			if (currentRectangle.Top + currentRectangle.Height > desiredRectangle.Top + desiredRectangle.Height)
			{
				rect.Left = desiredRectangle.Left;
				rect.Right = rect.Left - 1 + desiredRectangle.Width;
				rect.Top = desiredRectangle.Top + desiredRectangle.Height;
				rect.Bottom = rect.Top - 1 + currentRectangle.Top + currentRectangle.Height
					- (desiredRectangle.Top + desiredRectangle.Height);
				long res = ExFillRect(objWrapper, rect, color);
			}
		}

		/// <summary>
		/// Applies a bar value: recomputes the scroll state for the current layout, converts the
		/// value to a clamped internal position, reports moved axes and stores the result.
		/// </summary>
		private void SetScrollParams(ImGearPage page, IImGearScrollableView pageView, ImGearScrollBarType scrollBarType,
			int scrollValue, ref ImGearDisplayParams displayParams, ref ImGearScrollInfo newScrollInfo)
		{
			ImGearScrollInfo scrollInfo = new ImGearScrollInfo();
			scrollInfo.InitToDefault();
			GetScrollParams(page, ref displayParams, ref scrollInfo);
			ComputeScrollPosition(pageView, scrollInfo, scrollBarType, scrollValue, ref newScrollInfo);
			UpdateScrollPosition(pageView, ref scrollInfo, ref displayParams, ref newScrollInfo);
			// This overwrites the values UpdateScrollPosition copied into internalScrollInfo, so
			// the stored state ends up in the internal convention.
			internalScrollInfo = newScrollInfo;
		}

		/// <summary>
		/// Announces each bar that is currently visible, so listeners learn the state even when no
		/// layout was computed; hidden bars are not reported.
		/// </summary>
		internal void NotifyScrollBarsVisible(IImGearScrollableView pageView)
		{
			if (pageView != null)
			{
				if (pageView.IsScrollBarVisible(ImGearScrollBarType.HORIZONTAL))
				{
					OnScrollChanged(new ImGearScrollChangedEventArgs(ImGearScrollChangeType.ScrollBarVisibleChanged,
						ImGearScrollBarType.HORIZONTAL, internalScrollInfo, true, true, false));
				}
				if (pageView.IsScrollBarVisible(ImGearScrollBarType.VERTICAL))
				{
					OnScrollChanged(new ImGearScrollChangedEventArgs(ImGearScrollChangeType.ScrollBarVisibleChanged,
						ImGearScrollBarType.VERTICAL, internalScrollInfo, true, true, false));
				}
			}
		}

		/// <summary>
		/// Returns the wrapper bounds as they are, or an empty rectangle without a wrapper;
		/// displayParams and pageView do not affect the result.
		/// </summary>
		private void GetWrapperRect(ImGearDisplayParams displayParams, IImGearScrollableView pageView,
			ImGearAbstractUIWrapper objWrapper, ref ImGearRectangle rect)
		{
			if (objWrapper == null)
			{
				rect.Empty();
				return;
			}
			ImGearRectangle bounds = objWrapper.Bounds;
			rect.Left = bounds.Left;
			rect.Top = bounds.Top;
			rect.Right = bounds.Right;
			rect.Bottom = bounds.Bottom;
		}

		/// <summary>
		/// Converts internal state to the view's bar convention and announces it through
		/// PageScrolled and ScrollChanged. With a range, Max grows by Page - 1: internal Max 450
		/// with Page 1000 gives 1449, so the highest reachable position stays 450.
		/// </summary>
		private void SetScrollBarParams(IImGearScrollableView pageView, ScrollBarId scrollBar, ImGearScrollInfo scrollInfo,
			bool redraw)
		{
			ImGearScrollInfo barInfo = new ImGearScrollInfo();
			barInfo.InitToDefault();
			switch (scrollBar)
			{
				case ScrollBarId.Horizontal:
					barInfo.Horizontal.Pos = scrollInfo.Horizontal.Pos;
					barInfo.Horizontal.Min = scrollInfo.Horizontal.Min;
					barInfo.Horizontal.Max = scrollInfo.Horizontal.Max;
					// With no range Page is sent as 0.
					barInfo.Horizontal.Page = 0;
					if (scrollInfo.Horizontal.Max - scrollInfo.Horizontal.Min > 0)
					{
						barInfo.Horizontal.Max += scrollInfo.Horizontal.Page - 1;
						barInfo.Horizontal.Page = scrollInfo.Horizontal.Page;
					}
					OnPageScrolled(EventArgs.Empty);
					OnScrollChanged(new ImGearScrollChangedEventArgs(ImGearScrollChangeType.PageScrolled,
						ImGearScrollBarType.HORIZONTAL, barInfo, redraw,
						pageView.IsScrollBarEnabled(ImGearScrollBarType.HORIZONTAL),
						pageView.IsScrollBarVisible(ImGearScrollBarType.HORIZONTAL)));
					break;
				case ScrollBarId.Vertical:
					barInfo.Vertical.Pos = scrollInfo.Vertical.Pos;
					barInfo.Vertical.Min = scrollInfo.Vertical.Min;
					barInfo.Vertical.Max = scrollInfo.Vertical.Max;
					barInfo.Vertical.Page = 0;
					if (scrollInfo.Vertical.Max - scrollInfo.Vertical.Min > 0)
					{
						barInfo.Vertical.Max += scrollInfo.Vertical.Page - 1;
						barInfo.Vertical.Page = scrollInfo.Vertical.Page;
					}
					OnPageScrolled(EventArgs.Empty);
					OnScrollChanged(new ImGearScrollChangedEventArgs(ImGearScrollChangeType.PageScrolled,
						ImGearScrollBarType.VERTICAL, barInfo, redraw,
						pageView.IsScrollBarEnabled(ImGearScrollBarType.VERTICAL),
						pageView.IsScrollBarVisible(ImGearScrollBarType.VERTICAL)));
					break;
			}
		}

		/// <summary>
		/// Reads one bar from the view and undoes the Page - 1 adjustment so Max is again the
		/// largest position; only the requested axis of scrollInfo is written.
		/// </summary>
		private void GetScrollBarParams(IImGearScrollableView pageView, ScrollBarId scrollBar, ref ImGearScrollInfo scrollInfo)
		{
			ImGearScrollInfo barInfo = new ImGearScrollInfo();
			barInfo.InitToDefault();
			switch (scrollBar)
			{
				case ScrollBarId.Horizontal:
					pageView.GetScrollParams(ImGearScrollBarType.HORIZONTAL, ref barInfo);
					scrollInfo.Horizontal.Pos = barInfo.Horizontal.Pos;
					scrollInfo.Horizontal.Min = barInfo.Horizontal.Min;
					scrollInfo.Horizontal.Max = barInfo.Horizontal.Max;
					scrollInfo.Horizontal.Page = barInfo.Horizontal.Page;
					if (scrollInfo.Horizontal.Page > 0)
					{
						scrollInfo.Horizontal.Max -= scrollInfo.Horizontal.Page - 1;
					}
					break;
				case ScrollBarId.Vertical:
					pageView.GetScrollParams(ImGearScrollBarType.VERTICAL, ref barInfo);
					scrollInfo.Vertical.Pos = barInfo.Vertical.Pos;
					scrollInfo.Vertical.Min = barInfo.Vertical.Min;
					scrollInfo.Vertical.Max = barInfo.Vertical.Max;
					scrollInfo.Vertical.Page = barInfo.Vertical.Page;
					if (scrollInfo.Vertical.Page > 0)
					{
						scrollInfo.Vertical.Max -= scrollInfo.Vertical.Page - 1;
					}
					break;
			}
		}

		/// <summary>
		/// Measures the drawing area: the view's client rectangle, or the wrapper size at origin
		/// 0,0; with neither, rect stays as passed in.
		/// </summary>
		private void GetViewRect(IImGearScrollableView pageView, ImGearAbstractUIWrapper objWrapper, bool adjustForScrollBars,
			long scrollBarFlags, ref ImGearRectangle rect)
		{
			if (pageView != null)
			{
				rect = pageView.ClientRectangle;
			}
			else if (objWrapper != null)
			{
				rect.Left = 0;
				rect.Top = 0;
				ImGearRectangle bounds = objWrapper.Bounds;
				rect.Right = rect.Left + bounds.Width - 1;
				rect.Bottom = rect.Top + bounds.Height - 1;
			}
			if (adjustForScrollBars)
			{
				// account for scroll bars that are going to be shown or hidden
				bool horzVisible = pageView.IsScrollBarVisible(ImGearScrollBarType.HORIZONTAL);
				bool vertVisible = pageView.IsScrollBarVisible(ImGearScrollBarType.VERTICAL);
				ImGearSize horzSize = pageView.GetScrollBarDimensions(ImGearScrollBarType.HORIZONTAL);
				ImGearSize vertSize = pageView.GetScrollBarDimensions(ImGearScrollBarType.VERTICAL);
				int horzHeight = horzSize.cY;
				int vertWidth = vertSize.cX;
				// Each bar the mask adds takes its thickness from the area and each bar it removes
				// gives it back; a hidden 17-pixel horizontal bar requested by the mask moves
				// Bottom up by 17.
				if (!horzVisible && (scrollBarFlags & SB_HORZ) != 0)
				{
					rect.Bottom -= horzHeight;
				}
				else if (horzVisible && (scrollBarFlags & SB_HORZ) == 0)
				{
					rect.Bottom += horzHeight;
				}
				if (!vertVisible && (scrollBarFlags & SB_VERT) != 0)
				{
					rect.Right -= vertWidth;
				}
				else if (vertVisible && (scrollBarFlags & SB_VERT) == 0)
				{
					rect.Right += vertWidth;
				}
			}
		}

		/// <summary>
		/// Raises ScrollChanged only when the view's enabled state differs from the requested one;
		/// the event carries internalScrollInfo and the requested state.
		/// </summary>
		private void SetScrollBarEnabled(IImGearScrollableView pageView, ScrollBarId scrollBar, bool enabled)
		{
			switch (scrollBar)
			{
				case ScrollBarId.Horizontal:
					if (pageView.IsScrollBarEnabled(ImGearScrollBarType.HORIZONTAL) != enabled)
					{
						OnScrollChanged(new ImGearScrollChangedEventArgs(ImGearScrollChangeType.ScrollBarEnabledChanged,
							ImGearScrollBarType.HORIZONTAL, internalScrollInfo, enabled, enabled,
							pageView.IsScrollBarVisible(ImGearScrollBarType.HORIZONTAL)));
					}
					break;
				case ScrollBarId.Vertical:
					if (pageView.IsScrollBarEnabled(ImGearScrollBarType.VERTICAL) != enabled)
					{
						OnScrollChanged(new ImGearScrollChangedEventArgs(ImGearScrollChangeType.ScrollBarEnabledChanged,
							ImGearScrollBarType.VERTICAL, internalScrollInfo, enabled, enabled,
							pageView.IsScrollBarVisible(ImGearScrollBarType.VERTICAL)));
					}
					break;
			}
		}

		/// <summary>
		/// Raises ScrollChanged only when the view's visibility differs; the event carries
		/// internalScrollInfo, the view's enabled state and the requested visibility.
		/// </summary>
		private void SetScrollBarVisible(IImGearScrollableView pageView, ScrollBarId scrollBar, bool visible)
		{
			switch (scrollBar)
			{
				case ScrollBarId.Horizontal:
					if (pageView.IsScrollBarVisible(ImGearScrollBarType.HORIZONTAL) != visible)
					{
						OnScrollChanged(new ImGearScrollChangedEventArgs(ImGearScrollChangeType.ScrollBarVisibleChanged,
							ImGearScrollBarType.HORIZONTAL, internalScrollInfo, true,
							pageView.IsScrollBarEnabled(ImGearScrollBarType.HORIZONTAL), visible));
					}
					break;
				case ScrollBarId.Vertical:
					if (pageView.IsScrollBarVisible(ImGearScrollBarType.VERTICAL) != visible)
					{
						OnScrollChanged(new ImGearScrollChangedEventArgs(ImGearScrollChangeType.ScrollBarVisibleChanged,
							ImGearScrollBarType.VERTICAL, internalScrollInfo, true,
							pageView.IsScrollBarEnabled(ImGearScrollBarType.VERTICAL), visible));
					}
					break;
			}
		}

		/// <summary>
		/// For each axis whose position moved and whose mode is not exactly SCROLLBAR_DISABLE,
		/// reads the view's bar, sets its position to the new zero-based position, copies the bar
		/// into internalScrollInfo and raises PageScrolled and ScrollChanged.
		/// </summary>
		private void UpdateScrollPosition(IImGearScrollableView pageView, ref ImGearScrollInfo oldScrollInfo,
			ref ImGearDisplayParams displayParams, ref ImGearScrollInfo newScrollInfo)
		{
			ImGearScrollInfo barInfo = new ImGearScrollInfo();
			barInfo.InitToDefault();
			if (oldScrollInfo.Horizontal.Pos - newScrollInfo.Horizontal.Pos != 0)
			{
				if (displayParams.ScrollBarHMode != ImGearScrollBarModes.SCROLLBAR_DISABLE)
				{
					pageView.GetScrollParams(ImGearScrollBarType.HORIZONTAL, ref barInfo);
					barInfo.Horizontal.Pos = newScrollInfo.Horizontal.Pos - newScrollInfo.Horizontal.Min;
					internalScrollInfo.Horizontal.Max = barInfo.Horizontal.Max;
					internalScrollInfo.Horizontal.Min = barInfo.Horizontal.Min;
					internalScrollInfo.Horizontal.Mode = barInfo.Horizontal.Mode;
					internalScrollInfo.Horizontal.Page = barInfo.Horizontal.Page;
					internalScrollInfo.Horizontal.Pos = barInfo.Horizontal.Pos;
					OnPageScrolled(EventArgs.Empty);
					OnScrollChanged(new ImGearScrollChangedEventArgs(ImGearScrollChangeType.PageScrolled,
						ImGearScrollBarType.HORIZONTAL, barInfo, true,
						pageView.IsScrollBarEnabled(ImGearScrollBarType.HORIZONTAL),
						pageView.IsScrollBarVisible(ImGearScrollBarType.HORIZONTAL)));
				}
			}
			if (oldScrollInfo.Vertical.Pos - newScrollInfo.Vertical.Pos != 0 &&
				displayParams.ScrollBarVMode != ImGearScrollBarModes.SCROLLBAR_DISABLE)
			{
				pageView.GetScrollParams(ImGearScrollBarType.VERTICAL, ref barInfo);
				barInfo.Vertical.Pos = newScrollInfo.Vertical.Pos - newScrollInfo.Vertical.Min;
				internalScrollInfo.Vertical.Max = barInfo.Vertical.Max;
				internalScrollInfo.Vertical.Min = barInfo.Vertical.Min;
				internalScrollInfo.Vertical.Mode = barInfo.Vertical.Mode;
				internalScrollInfo.Vertical.Page = barInfo.Vertical.Page;
				internalScrollInfo.Vertical.Pos = barInfo.Vertical.Pos;
				OnPageScrolled(EventArgs.Empty);
				OnScrollChanged(new ImGearScrollChangedEventArgs(ImGearScrollChangeType.PageScrolled,
					ImGearScrollBarType.VERTICAL, barInfo, true,
					pageView.IsScrollBarEnabled(ImGearScrollBarType.VERTICAL),
					pageView.IsScrollBarVisible(ImGearScrollBarType.VERTICAL)));
			}
		}

		/// <summary>
		/// Converts a zero-based bar value to an internal position by adding Min and clamping: with
		/// Min -300 and Max 300, value 700 gives 300 and value 100 gives -200. Other bar types
		/// leave newScrollInfo equal to scrollInfo.
		/// </summary>
		private void ComputeScrollPosition(IImGearScrollableView pageView, ImGearScrollInfo scrollInfo,
			ImGearScrollBarType scrollBarType, int scrollValue, ref ImGearScrollInfo newScrollInfo)
		{
			ImGearScrollInfo barInfo = new ImGearScrollInfo();
			barInfo.InitToDefault();
			newScrollInfo = scrollInfo;
			int min, max, pos;
			switch (scrollBarType)
			{
				case ImGearScrollBarType.HORIZONTAL:
					min = scrollInfo.Horizontal.Min;
					max = scrollInfo.Horizontal.Max;
					pageView.GetScrollParams(ImGearScrollBarType.HORIZONTAL, ref barInfo);
					break;
				case ImGearScrollBarType.VERTICAL:
					min = scrollInfo.Vertical.Min;
					max = scrollInfo.Vertical.Max;
					pageView.GetScrollParams(ImGearScrollBarType.VERTICAL, ref barInfo);
					break;
				default:
					min = max = 0;
					break;
			}
			pos = Math.Min(max, scrollValue + min);
			pos = Math.Max(min, pos);
			switch (scrollBarType)
			{
				case ImGearScrollBarType.HORIZONTAL:
					newScrollInfo.Horizontal.Pos = pos;
					break;
				case ImGearScrollBarType.VERTICAL:
					newScrollInfo.Vertical.Pos = pos;
					break;
			}
		}

		/// <summary>
		/// Always returns 0.
		/// </summary>
		private long ExFillRect(ImGearAbstractUIWrapper objWrapper, IImGearRectangle rect, Color color)
		{
			objWrapper.FillRectangle(color, rect.Left, rect.Top, rect.Width, rect.Height);
			return 0;
		}

		#region drawing utilities:
		/// <summary>
		/// Composes one band of banded drawing: the converted band goes into the reusable back
		/// bitmap, both annotation pages draw over it for this band's rectangle, and the result is
		/// copied to the target with BitBlt.
		/// </summary>
		private void DrawExtraPages(IImGearScrollableView pageView, ImGearGraphicsUIWrapper objWrapper,
			Bitmap backBitmap, Graphics backGraphics, ImGearGraphicsUIWrapper backObjWrapper,
			Bitmap previewBitmap, int drawWidth, int drawHeight, int bandHeight,
			int destRectX, int destRectY, bool backgroundDrawing)
		{
			// Drawn at 0,0 because the back bitmap holds just this band; destRectX and destRectY
			// place it on the target afterwards.
			backGraphics.DrawImage(previewBitmap, 0, 0);
			ImGearAnnotationPage internalPaging = internalARTPage;
			ImGearAnnotationPage pageDisplayPaging = artPageInternal;
			if (internalPaging != null)
			{
				ImGearRectangle currentBand = new ImGearRectangle(destRectX, destRectY, drawWidth, drawHeight);
				internalPaging.DrawObjects(pageView, this, backObjWrapper, objWrapper,
					destRectX, destRectY,
					backgroundDrawing,
					null, bandHeight,
					currentBand);
			}

			if (pageDisplayPaging != null)
			{
				ImGearRectangle currentBand = new ImGearRectangle(destRectX, destRectY, drawWidth, drawHeight);
				pageDisplayPaging.DrawObjects(pageView, this, backObjWrapper, objWrapper,
					destRectX, destRectY,
					backgroundDrawing,
					null, bandHeight,
					currentBand);
			}

			Graphics destGraphics = objWrapper.GetGraphics();
			IntPtr dstContextLocal = destGraphics.GetHdc();
			IntPtr srcContextNative = backGraphics.GetHdc();
			// GetHbitmap creates a new GDI bitmap from backBitmap's current pixels, annotations
			// included; it is deleted once the copy is done.
			IntPtr bmp = backBitmap.GetHbitmap();

			// Selecting it into the back graphics' device context makes it the BitBlt source; the
			// previous object is selected back before DeleteObject, since a GDI bitmap should not
			// be deleted while selected.
			IntPtr oldSrcContextLocal = NativeMethods.SelectObject(srcContextNative, bmp);

			bool res = NativeMethods.BitBlt(dstContextLocal,
				destRectX, destRectY, drawWidth, drawHeight, srcContextNative,
				0, 0, NativeMethods.SRCCOPY);

			NativeMethods.SelectObject(srcContextNative, oldSrcContextLocal);
			bool res2 = NativeMethods.DeleteObject(bmp);

			// Both device contexts are released, so the two Graphics objects can be used again.
			destGraphics.ReleaseHdc(dstContextLocal);
			backGraphics.ReleaseHdc(srcContextNative);
		}
		#endregion

		/// <summary>
		/// <para>Writes display information to the specified device.</para>
		/// </summary>
		/// <param name="pageView">
		/// <para>The ImGearPageView object that displays the current page.</para>
		/// </param>
		/// <param name="graphics">
		/// <para>The GDI+ graphics object that receives output from the display call. The coordinate space (0, 0) of the view origin is at the upper left
		/// corner of the graphics object.</para>
		/// </param>
		public void Draw(IImGearScrollableView pageView, Graphics graphics)
		{
			DrawEx(pageView, graphics, false);
		}

		/// <summary>
		/// <para>Writes display information to the specified device.</para>
		/// </summary>
		/// <param name="pageView">
		/// <para>The ImGearPageView object that displays the current page.</para>
		/// </param>
		/// <param name="graphics">
		/// <para>The GDI+ graphics object that receives output from the display call.</para>
		/// </param>
		/// <param name="doPrint">
		/// <para>True to render in print mode.</para>
		/// </param>
		public void DrawEx(IImGearScrollableView pageView, Graphics graphics, bool doPrint)
		{
			// A band height of -1 draws each page as a single band; doUpdate true lets the layout
			// update the scroll state and bars of pageView.
			DrawInternal(pageView, graphics, doPrint, true, -1);
		}

		/// <summary>
		/// <para>Renders the display during the printing process.</para>
		/// </summary>
		/// <param name = "graphics">
		/// <para>The GDI+ graphics object that receives output from the display call. The coordinate space (0, 0) of the view origin is at the upper left
		/// corner of the graphics object.</para>
		/// </param>
		/// <remarks>
		/// <para>This method is used during the rendering of an ImGearPageView object to the print device. Before returning the method, the display
		/// data structure is returned to its original state.</para>
		/// </remarks>
		public void Print(Graphics graphics)
		{
			// With no view the layout uses DestRect or the graphics bounds and no bars are
			// touched; maxRect caps the bytes per raster band.
			DrawInternal(null, graphics, true, true, maxRect);
		}

		/// <summary>
		/// Drawing works in pixels; the previous unit is saved in graphicsUnit and put back by
		/// ResetGraphicsUnit, so the two calls must be paired.
		/// </summary>
		private void SetGraphicsUnit(IImGearScrollableView pageView, ImGearAbstractUIWrapper objWrapper, bool isPreview)
		{
			this.graphicsUnit = objWrapper.PageUnit;
			objWrapper.PageUnit = GraphicsUnit.Pixel;
		}

		private void ResetGraphicsUnit(IImGearScrollableView pageView, ImGearAbstractUIWrapper objWrapper, bool isPreview)
		{
			objWrapper.PageUnit = graphicsUnit;
		}

		/// <summary>
		/// Only raster pages carry a color profile; any other page gives null.
		/// </summary>
		private ImGearColorProfile GetColorProfile()
		{
			if (!(internalPage is ImGearRasterPage))
			{
				return null;
			}
			return ((ImGearRasterPage) internalPage).ColorProfile;
		}

		/// <summary>
		/// Moves previewRect one band back along the direction bands advance on screen for this
		/// orientation and returns the per-band step, so the first step in the band loop lands on
		/// the first band. TOP_LEFT example: 100 lines, top 200 becomes top 100, bottom 199, step
		/// (0, 100).
		/// </summary>
		private void AdjustExtraPreviewRect(int previewHeight, ImGearOrientationModes orientationMode,
			ref ImGearRectangle previewRect, ref int addX, ref int addY)
		{
			if (orientationMode == ImGearOrientationModes.TOP_LEFT ||
				orientationMode == ImGearOrientationModes.TOP_RIGHT)
			{
				addX = 0;
				addY = previewHeight;
				previewRect.Top = previewRect.Top - previewHeight;
				previewRect.Bottom = previewRect.Top + previewHeight - 1;
			}
			else if (orientationMode == ImGearOrientationModes.BOTTOM_RIGHT ||
				orientationMode == ImGearOrientationModes.BOTTOM_LEFT)
			{
				addX = 0;
				addY = -previewHeight;
				previewRect.Bottom = previewRect.Bottom + previewHeight;
				previewRect.Top = previewRect.Bottom - previewHeight + 1;
			}
			else if (orientationMode == ImGearOrientationModes.LEFT_TOP ||
				orientationMode == ImGearOrientationModes.LEFT_BOTTOM)
			{
				addX = previewHeight;
				addY = 0;
				previewRect.Left = previewRect.Left - previewHeight;
				previewRect.Right = previewRect.Left + previewHeight - 1;
			}
			else
			{
				addX = -previewHeight;
				addY = 0;
				previewRect.Right = previewRect.Right + previewHeight;
				previewRect.Left = previewRect.Right - previewHeight + 1;
			}
		}


		// Draw the image and stuff related.
		private void DrawImageAndAnnotation(IImGearScrollableView pageView,
			ImGearAbstractUIWrapper objWrapper, bool isPrint, bool doUpdate, int bandHeight)
		{
			ImGearDisplayParams display = new ImGearDisplayParams();
			display.Init();
			ImGearRectangle invalidRect = new ImGearRectangle();
			ImGearRectangle validRect = new ImGearRectangle();
			ImGearRectangle validDestRect = new ImGearRectangle();
			ImGearRectangle desiredRect = new ImGearRectangle();
			ImGearRectangle totalDesiredRect = new ImGearRectangle();

			// we are checking for temporary cases
			bool isZeroPage = false;
			// Only raster pages are tested for an empty DIB; any other page takes the drawing
			// path.
			if (internalPage is ImGearRasterPage)
			{
				isZeroPage = internalPage.DIB.IsEmpty();
			}
			if (internalPage != null && isZeroPage == false)
			{
				// compute drawing parameters
				ComputeDisplayParams(internalPage, pageView, null, objWrapper, ref display, false, 0);
				// An empty destination area draws nothing at all, not even the background.
				if (display.ValidDestRect.IsEmpty() == false)
				{
					// With doUpdate false the view is withheld, so the layout runs once without
					// changing scroll state or bars. The locals receive: invalidRect the image
					// rectangle in image orientation, validRect that rectangle in view
					// orientation, validDestRect the clipped wrapper area, desiredRect the visible
					// part in view orientation and totalDesiredRect the visible part in image
					// orientation.
					RectFromPage(internalPage, doUpdate ? pageView : null, objWrapper,
						ref display, ref invalidRect,
						ref validRect,
						ref validDestRect,
						ref desiredRect,
						ref totalDesiredRect);
					// Copy of the visible area taken before the band loop reuses desiredRect; the
					// watermark is drawn into it.
					ImGearRectangle localValidRect = new ImGearRectangle(desiredRect);

					if (!invalidRect.IsEmpty())
					{
						// BEYOND_IMAGE paints the wrapper area around the visible image and
						// UNDER_IMAGE paints beneath it, which shows through transparent pixels.
						if ((layoutParams.Background.Mode & ImGearBackgroundModes.BEYOND_IMAGE) != 0)
						{
							if (internalPage.IsImageArea())
							{
								DrawBackground(objWrapper, display, display.Background.Color, validDestRect, desiredRect);
							}
						}
						if ((layoutParams.Background.Mode & ImGearBackgroundModes.UNDER_IMAGE) != 0)
						{
							if (internalPage.IsImageArea())
							{
								DrawBackground(objWrapper, display.Background.Color, desiredRect);
							}
						}
						// Combined rotation, used for vector drawing and to choose the band
						// stepping direction.
						ImGearOrientationModes image_orientation = ImGearOrientation.Combine(layoutParams.RotationMode,
							internalPage.Orientation).Value;

						// The exact base-type test matches only direct subclasses of
						// ImGearVectorPage; those pages render themselves through AcceptDraw.
						if (internalPage.GetType().BaseType == typeof(ImGearVectorPage))
						{
							IGVectorDraw drawInfo = new IGVectorDraw(new IGGraphics(objWrapper.GetGraphics(), pageView), validRect, image_orientation);
							// With a live view and doUpdate the drawing window is the client area
							// plus one pixel with the layout background; otherwise it is DestRect
							// on white.
							if (pageView != null && doUpdate != false)
							{
								drawInfo.WindowRect.Left = 0;
								drawInfo.WindowRect.Top = 0;
								drawInfo.WindowRect.Right = pageView.ClientRectangle.Right + 1;
								drawInfo.WindowRect.Bottom = pageView.ClientRectangle.Bottom + 1;
								drawInfo.BkRed = display.Background.Color.Red;
								drawInfo.BkGreen = display.Background.Color.Green;
								drawInfo.BkBlue = display.Background.Color.Blue;
								drawInfo.IsBkGnd = (display.Background.Mode == ImGearBackgroundModes.NONE) ? false : true;
								if (pageView is Control)
								{
									Control control = (Control) pageView;
									drawInfo.HWND = control.Handle;
								}

								// When the horizontal bar is visible, the window's Top is moved up
								// by that bar's height.
								if (pageView.IsScrollBarVisible(ImGearScrollBarType.HORIZONTAL))
								{
									if (doUpdate)
									{
										drawInfo.WindowRect.Top -= pageView.GetScrollBarDimensions(ImGearScrollBarType.HORIZONTAL).cY;
									}
								}

							}
							else
							{
								drawInfo.WindowRect.Left = display.DestRect.Left;
								drawInfo.WindowRect.Top = display.DestRect.Top;
								drawInfo.WindowRect.Right = display.DestRect.Right;
								drawInfo.WindowRect.Bottom = display.DestRect.Bottom;
								drawInfo.BkRed = 255;
								drawInfo.BkGreen = 255;
								drawInfo.BkBlue = 255;
							}

							ImGearVectorPage vPage = (ImGearVectorPage) internalPage;
							vPage.AcceptDraw(drawInfo);
						}
						else
						{
							// Raster path: the visible image is converted band by band, each band
							// covering bandLines rows in image orientation.
							ImGearRectangle sourceRect = new ImGearRectangle(display.ValidSrcRect);
							// Recorded for DrawInternal, which draws the annotation pages over
							// this area after the image.
							actualRect = desiredRect;
							ImGearRectangle bandDestRect = new ImGearRectangle(desiredRect);
							ImGearRectangle bandSrcRect = new ImGearRectangle(totalDesiredRect);
							// The loop ends once a band reaches this last visible row.
							int invalidBottom = bandSrcRect.Bottom;
							int bandLines;
							// split the whole image on bands
							if (bandHeight <= 0)
							{
								// No band limit: one band covers the whole visible height.
								bandLines = totalDesiredRect.Height;
							}
							else
							{
								// the band height is given in bytes: convert it to lines
								if (totalDesiredRect.Width <= 0)
								{
									// A zero-width visible area would make the division below
									// fail, so nothing is drawn.
									return;
								}
								// Bits per converted pixel for this color space, channel depths
								// and interpolation.
								int pixelBitLength = TmpStore.GetBitLength(internalPage.DIB.ColorSpace,
									internalPage.DIB.ChannelDepths,
									interpolation.GetInterpolationOptions(internalPage.DIB, display.AntiAliasing, display.ColorAntiAliasing),
									interpolation.GetResizeMethod(display.Resampling));

								// Example: 4194304 bytes, 32-bit pixels, 1024 wide gives 4194304 *
								// 8 / 32 / 1024 = 1024 lines per band.
								bandLines = bandHeight * 8 / pixelBitLength / totalDesiredRect.Width;
								if (bandLines < 1)
								{
									bandLines = 1;	// suppose image is too narrow
								}
								// Keeps the band within 1..visible height.
								if (bandLines > totalDesiredRect.Height)
								{
									bandLines = totalDesiredRect.Height;
								}
							}
							int addX = 0;
							int addY = 0;

							// Both band rectangles start one band before the visible area, because
							// each loop pass advances them before drawing.
							bandSrcRect.Top -= bandLines;
							bandSrcRect.Bottom = bandSrcRect.Top + bandLines - 1;
							AdjustExtraPreviewRect(bandLines, image_orientation, ref bandDestRect, ref addX, ref addY);

							Bitmap backBitmap = null;
							Graphics backGraphics = null;
							ImGearGraphicsUIWrapper backObjWrapper = null;

							// The band area's source rectangle is the visible image part relative
							// to the image rectangle's top-left, clipped to the image.
							ImGearRectangle localRect = new ImGearRectangle(invalidRect);
							drawState.Band = new BitmapConverter.BandInfo();
							drawState.Band.Area.SourceRect = new ImGearRectangle(totalDesiredRect);
							drawState.Band.Area.SourceRect.Offset(-localRect.Left, -localRect.Top);
							localRect.Offset(-localRect.Left, -localRect.Top);
							bool isPresent = drawState.Band.Area.SourceRect.Intersect(localRect);
							// Rows per band; Area.Offset advances by bandLines after each band.
							drawState.Band.Area.Height = bandLines;
							while (bandSrcRect.Bottom < invalidBottom)
							{
								// Advance to the next band, for example from rows -1024..-1 to
								// 0..1023 when the visible area starts at row 0.
								bandSrcRect.Offset(0, bandLines);
								// Example: last row 2499 and band 2048..3071: the height drops by
								// 572 to 452 rows.
								if (bandSrcRect.Bottom > invalidBottom)
								{
									// cut the last band
									drawState.Band.Area.Height -= bandSrcRect.Bottom - invalidBottom;
								}
								// The on-screen rectangle moves by the step AdjustExtraPreviewRect
								// chose for this orientation.
								bandDestRect.Offset(addX, addY);
								desiredRect.CopyFrom(bandDestRect);
								totalDesiredRect.CopyFrom(bandSrcRect);

								// The converter is re-initialised for each band with that band's
								// image-orientation rectangle and the wrapper's rotate and flip
								// modes.
								drawState.Init(internalPage.DIB,
									sourceRect,
									invalidRect,
									totalDesiredRect,
									interpolation.GetInterpolationOptions(internalPage.DIB, display.AntiAliasing, display.ColorAntiAliasing),
									interpolation.GetResizeMethod(display.Resampling),
									(int) objWrapper.RotateMode,
									(int) objWrapper.FlipMode);


								// DICOM settings, when present, override the raster page's display
								// LUT.
								ImGearLUT itsLUT = null;
								if (internalPage is ImGearRasterPage)
								{
									itsLUT = ((ImGearRasterPage) internalPage).DisplayLUT;
								}
								if (dicomDisplaySettings != null)
								{
									itsLUT = dicomDisplaySettings.DisplaySummaryLUT;
								}


								Bitmap backBmp = null;
								// For multipage names and 32-bit DIBs a temporary store is tried
								// first; GetTmpImage turns only TmpStoreJPEG stores into a bitmap,
								// and a null result falls through to normal conversion.
								if (IsMultipage())
								{
									if (internalPage.DIB.BitDepth == 32)
									{
										TmpStore tstore = BitmapConverter.GetTmpStore(drawState,
											itsLUT, colorLUT, internalDisplayChannels);
										if (tstore != null)
										{
											ImGearGraphicsUIWrapper graphicsWrapper = objWrapper as ImGearGraphicsUIWrapper;
											backBmp = GetTmpImage(tstore, graphicsWrapper != null ? graphicsWrapper.GetGraphics() : null);
										}
									}
								}
								// Normal conversion applies the LUTs, display channels, background
								// color and color profile; a null bitmap returns at once, before
								// the watermark.
								if (backBmp == null)
								{
									backBmp = BitmapConverter.GetBitmap(drawState,
										itsLUT, colorLUT,
										display.Background.Color, internalDisplayChannels,
										GetColorProfile());
									if (backBmp == null)
									{
										return;
									}
								}
								// bmp keeps the reference so the finally block disposes the band
								// bitmap even when rotation or drawing throws.
								Bitmap bmp = backBmp;
								try
								{
									RotateFlipType flipType = RotateFlipType.RotateNoneFlipNone;
									flipType = ConvertOrientationToRotateFlipType(display.RotationMode.Value);
									// Each band is converted in image orientation and turned to
									// view orientation here.
									backBmp.RotateFlip(flipType);

									// transparency:
									IImGearRGBQuad transColor = null;
									if (internalPage.Transparency != null)
									{
										transColor = internalPage.Transparency.DisplayColor;
									}
									if (transColor != null)
									{
										ImGearRGBQuad quad = new ImGearRGBQuad(transColor);
										Color color = Color.FromArgb(quad.Red, quad.Green, quad.Blue);
										float horzResolution = backBmp.HorizontalResolution;
										float vertResolution = backBmp.VerticalResolution;
										// The resolution is read before MakeTransparent and
										// written back if it differs afterwards, so the drawn size
										// of the band stays the same.
										backBmp.MakeTransparent(color);
										if (horzResolution != backBmp.HorizontalResolution ||
											vertResolution != backBmp.VerticalResolution)
										{
											backBmp.SetResolution(horzResolution, vertResolution);
										}
									}

									// The cast expects a graphics wrapper, which DrawInternal
									// supplies.
									ImGearGraphicsUIWrapper localWrapper = objWrapper as ImGearGraphicsUIWrapper;
									Graphics localGraphics = localWrapper.GetGraphics();
									// Unbanded drawing clips to the band's screen rectangle, draws
									// the bitmap at the visible area's corner and restores the
									// previous clip.
									if (bandHeight <= 0)
									{
										Region oldRegion = localGraphics.Clip;

										localGraphics.Clip = new Region(
											new Rectangle(bandDestRect.Left, bandDestRect.Top, bandDestRect.Width, bandDestRect.Height));
										objWrapper.DrawImage(backBmp,
											desiredRect.Left, desiredRect.Top);
										localGraphics.Clip = oldRegion;
									}
									else
									{
										// Banded drawing goes through an off-screen bitmap reused
										// across bands and recreated only when the height or pixel
										// format changes, as for a shorter last band.
										int drawWidth = backBmp.Width;
										int drawHeight = backBmp.Height;
										if (backBitmap == null ||
											backBitmap.Height != drawHeight ||
											backBitmap.PixelFormat != backBmp.PixelFormat)
										{
											if (backBitmap != null)
											{
												backBitmap.Dispose();
												backGraphics.Dispose();
											}
											// Created for the target graphics and wrapped, so
											// annotations can draw into it with the target's page
											// unit.
											backBitmap = new Bitmap(drawWidth, drawHeight, localGraphics);
											backGraphics = Graphics.FromImage(backBitmap);
											backObjWrapper = new ImGearGraphicsUIWrapper(backGraphics, pageView);
											backObjWrapper.Image = backBitmap;
											backObjWrapper.PageUnit = localWrapper.PageUnit;
										}
										DrawExtraPages(pageView, localWrapper, backBitmap, backGraphics,
											backObjWrapper,
											backBmp, drawWidth, drawHeight, bandHeight,
											desiredRect.Left, desiredRect.Top, isPrint);
									}
									// Advances the converter's row offset for the next band.
									drawState.Band.Area.Offset += bandLines;
								}
								finally
								{
									if (bmp != null)
									{
										((IDisposable) bmp).Dispose();
									}
								}
							}
							// The shared back bitmap lives through all bands and is released once
							// the loop ends.
							if (backBitmap != null)
							{
								backBitmap.Dispose();
								backGraphics.Dispose();
							}
						}
						// The watermark is drawn over the visible area in the display rotation
						// unless dicomFlag is set.
						if (!dicomFlag)
						{
							ImGearLicense.Draw(false);
							object res = ImGearLicense.DrawWatermark(objWrapper, localValidRect,
								display.RotationMode.Value);
						}
					}
				}
			}
			else
			{
				// With no page or an empty raster page, only the background is painted. This path
				// uses pageView.ClientRectangle, or the wrapper bounds when there is no view.
				NotifyScrollBarsVisible(pageView);
				// Background settings come straight from layoutParams since no layout was
				// computed.
				display.Background.CopyFrom(layoutParams.Background);
				DrawBackground(objWrapper, display.Background.Color,
					pageView != null ? pageView.ClientRectangle : objWrapper.Bounds);
			}
		}

		/// <summary>
		/// With a view and raster or annotation content, everything is drawn into a client-sized
		/// off-screen bitmap that is copied to graphics at the end, so the target receives one
		/// finished image; otherwise drawing goes straight to graphics.
		/// </summary>
		internal void DrawInternal(IImGearScrollableView pageView, Graphics graphics, bool isPrint, bool doUpdate,
			int bandHeight)
		{
			ImGearGraphicsUIWrapper objWrapper;
			Bitmap mergingBitmap = null;
			Graphics mergingGraphics = null;

			if (((internalPage != null && internalPage.HasRasterPages()) ||
				internalARTPage != null || artPageInternal != null) && pageView != null)
			{
				ImGearRectangle clientRect = pageView.ClientRectangle;

				mergingBitmap = new Bitmap(clientRect.Width, pageView.ClientRectangle.Height);
				mergingGraphics = Graphics.FromImage(mergingBitmap);
				// The off-screen graphics inherit the target's clip, so drawing skips regions the
				// target would discard.
				mergingGraphics.Clip = graphics.Clip;
				objWrapper = new ImGearGraphicsUIWrapper(mergingGraphics, pageView);
				objWrapper.Image = mergingBitmap;
			}
			else
			{
				objWrapper = new ImGearGraphicsUIWrapper(graphics, pageView);
			}

			// Pixel units for the whole draw, restored by ResetGraphicsUnit near the end.
			SetGraphicsUnit(pageView, objWrapper, isPrint);

			// render annotations to vector annotation page
			if (isPrint && pageView == null && internalPage is ImGearVectorPage)
			{
				// Printing a vector page without a view draws its raster rendition by temporarily
				// replacing internalPage; the vector page is put back right after
				// DrawImageAndAnnotation.
				ImGearRasterPage rasterPage = ((ImGearVectorPage) internalPage).GetRasterPage();

				if (rasterPage != null)
				{
					this.originalPage = this.internalPage;
					this.internalPage = rasterPage;
				}
			}


			DrawImageAndAnnotation(pageView, objWrapper, isPrint, doUpdate, bandHeight);

			// restore the page if it has been rasterized above
			if (this.originalPage != null)
			{
				this.internalPage = this.originalPage;
				this.originalPage = null;
			}

			// Annotation pages are drawn after the image at actualRect, the visible area the last
			// raster draw recorded; a vector page leaves actualRect at its earlier value.
			ImGearAnnotationPage internalPage_local = internalARTPage;
			ImGearAnnotationPage pageDisplayPage_local = artPageInternal;
			if (internalPage_local != null)
			{
				internalPage_local.Draw(pageView, this, objWrapper,
					actualRect.Left, actualRect.Top,
					actualRect.Width, actualRect.Height,
					isPrint, null, bandHeight);
			}
			if (pageDisplayPage_local != null)
			{
				pageDisplayPage_local.Draw(pageView, this, objWrapper,
					actualRect.Left, actualRect.Top,
					actualRect.Width, actualRect.Height,
					isPrint, null, bandHeight);
			}

			ResetGraphicsUnit(pageView, objWrapper, isPrint);

			// Copies the finished frame to the target and releases the off-screen graphics and
			// bitmap.
			if (mergingBitmap != null)
			{
				graphics.DrawImage(mergingBitmap, 0, 0);
				mergingGraphics.Dispose();
				mergingBitmap.Dispose();
			}
		}

		/// <summary>
		/// <para>Affects the zoom factors applied to a page.</para>
		/// </summary>
		/// <param name = "zoomInfo">
		/// <para>An ImGearZoomInfo object that contains new zoom values.</para>
		/// </param>
		/// <remarks>
		/// <para>Zoom values are limited to 10000; values that are not positive are ignored.</para>
		/// </remarks>
		public void UpdateZoomFrom(ImGearZoomInfo zoomInfo)
		{
			// The fixed flags are copied even when a value is ignored. Nothing is recomputed here;
			// the new factors take effect in the next layout.
			this.layoutParams.ZoomFactorX.Fixed = zoomInfo.Horizontal.Fixed;
			this.layoutParams.ZoomFactorY.Fixed = zoomInfo.Vertical.Fixed;
			if (zoomInfo.Horizontal.Value > 0)
			{
				this.layoutParams.ZoomFactorX.Value = Math.Min(maximalZoom, zoomInfo.Horizontal.Value);
			}
			if (zoomInfo.Vertical.Value > 0)
			{
				this.layoutParams.ZoomFactorY.Value = Math.Min(maximalZoom, zoomInfo.Vertical.Value);
			}

			// PageZoomed is raised on every call, even when nothing changed.
			OnPageZoomed(EventArgs.Empty);
		}

		/// <summary>
		/// Returns the current zoom parameters.
		/// </summary>
		/// <param name="pageView">An <see cref="IImGearScrollableView"/> object.</param>
		/// <returns>An <see cref="ImGearZoomInfo"/> object.</returns>
		public ImGearZoomInfo GetZoomInfo(IImGearScrollableView pageView)
		{
			double horzZoom = 1;
			double vertZoom = 1;

			// Without a page or view the stored factors are returned; otherwise the effective zoom
			// from a full layout, which under fit modes differs from the stored value, such as
			// 1.25 for an 800-pixel image fitted to 1000 pixels.
			if (internalPage == null || pageView == null)
			{
				horzZoom = this.layoutParams.ZoomFactorX.Value;
				vertZoom = this.layoutParams.ZoomFactorY.Value;
			}
			else
			{
				GetActualZooms(internalPage, pageView,
					ref horzZoom, ref vertZoom);
			}

			ImGearZoomInfo zoomInfo = new ImGearZoomInfo(horzZoom, vertZoom,
				this.layoutParams.ZoomFactorX.Fixed,
				this.layoutParams.ZoomFactorY.Fixed);
			return zoomInfo;
		}

		/// <summary>
		/// Sets zoom factor so the portion defined by the given rectangle will fill the whole page view.
		/// </summary>
		/// <param name="pageView">An <see cref="IImGearScrollableView"/> object.</param>
		/// <param name="rect">An <see cref="ImGearRectangle"/> object that defines a rectangular region
		/// of the displayed image.</param>
		public void ZoomToRectangle(IImGearScrollableView pageView, ImGearRectangle rect)
		{
			// The corners go to image coordinates under the current layout, fit scaling is
			// switched on, the corners are mapped back to view coordinates under that layout, and
			// GetActualZooms computes and applies the zoom and scroll.
			ImGearPoint[] corners = new ImGearPoint[2];
			corners[0].X = rect.Left;
			corners[0].Y = rect.Top;
			corners[1].X = rect.Right;
			corners[1].Y = rect.Bottom;
			ConvertToImage(pageView, null, corners);

			// With GetRule.All and true this sets FitScale.Fixed in the stored layout.
			SetActualZoom(internalPage, GetRule.All, null, null, null, ImGearFitModes.FIT_TO_DEVICE,
				ImGearAlignmentHModes.LEFT, ImGearAlignmentVModes.TOP, true, 0);

			ConvertFromImage(pageView, null, corners);
			ImGearRectangle imgRect = new ImGearRectangle();
			imgRect.Left = corners[0].X;
			imgRect.Top = corners[0].Y;
			imgRect.Right = corners[1].X;
			imgRect.Bottom = corners[1].Y;
			double horzZoom = 0;
			double vertZoom = 0;
			GetActualZooms(pageView, imgRect, ref horzZoom, ref vertZoom);

			// A second PageZoomed, after the one UpdateZoomFrom raised inside GetActualZooms.
			OnPageZoomed(EventArgs.Empty);
		}

		/// <summary>
		/// Works on a copy of the layout and writes it back only when FitScale.Fixed changes under
		/// GetRule.All.
		/// </summary>
		private void SetActualZoom(ImGearPage page, GetRule rShowFlag, IImGearRectangle invalidRectangle,
			IImGearRectangle imagingRect, IImGearRectangle viewableRect, ImGearFitModes mode,
			ImGearAlignmentHModes hAlignmentMode, ImGearAlignmentVModes vAlignmentMode,
			bool fitMode, double fitScale)
		{
			ImGearDisplayParams display = new ImGearDisplayParams();
			display.Init();
			bool changed = false;
			display.CopyFrom(ref layoutParams);

			if (rShowFlag == GetRule.All)
			{
				if (fitMode != display.FitScale.Fixed)
				{
					display.FitScale.Fixed = fitMode;
					changed = true;
				}
			}

			// write changed parameters
			if (changed)
			{
				layoutParams.CopyFrom(ref display);
			}
		}

		/// <summary>
		/// <para>Returns the current scroll parameters of the page.</para>
		/// </summary>
		/// <param name="pageView">
		/// <para>The view that displays the page.</para>
		/// </param>
		public ImGearScrollInfo GetScrollInfo(IImGearScrollableView pageView)
		{
			// Without a page the default scroll info is returned; otherwise the state the current
			// layout implies, computed without storing it or updating the view.
			ImGearScrollInfo scrollInfo = new ImGearScrollInfo();
			scrollInfo.InitToDefault();
			if (internalPage != null)
			{
				ImGearDisplayParams displayParams = new ImGearDisplayParams();
				displayParams.Init();
				if (ComputeDisplayParams(internalPage, pageView, null, null, ref displayParams, false, 0))
				{
					// Get current offset and dimentions of scroll bars
					GetScrollParams(internalPage, ref displayParams, ref scrollInfo);
				}
			}
			return scrollInfo;
		}

		/// <summary>
		/// <para>Updates scroll position, view rectangle, and horizontal and vertical scrollbar modes.</para>
		/// </summary>
		/// <param name = "pageView">
		/// <para>The view that displays the page.</para>
		/// </param>
		/// <param name = "scrollInfo">
		/// <para>An ImGearScrollInfo object that contains new scroll positions.</para>
		/// </param>
		public void UpdateScrollFrom(IImGearScrollableView pageView, ImGearScrollInfo scrollInfo)
		{
			// Takes the bar modes and page sizes from scrollInfo but keeps Min, Max and Pos
			// computed from the layout, stores both, and scrolls when the requested position
			// differs from the computed one.
			ImGearDisplayParams currentDisplayParams = new ImGearDisplayParams();
			currentDisplayParams.Init();
			ImGearDisplayParams newDisplayParams = new ImGearDisplayParams();
			newDisplayParams.Init();
			ImGearScrollInfo newScrollInfo = new ImGearScrollInfo();
			newScrollInfo.InitToDefault();

			newDisplayParams.CopyFrom(ref layoutParams);
			bool gotRect = ComputeDisplayParams(internalPage, pageView, null, null, ref currentDisplayParams, false, 0);
			GetScrollParams(internalPage, ref currentDisplayParams, ref newScrollInfo);
			// The modes go into the stored layout, so later layouts and bar updates honour them.
			newDisplayParams.ScrollBarHMode = scrollInfo.Horizontal.Mode;
			newDisplayParams.ScrollBarVMode = scrollInfo.Vertical.Mode;

			newScrollInfo.Horizontal.Page = scrollInfo.Horizontal.Page;
			newScrollInfo.Vertical.Page = scrollInfo.Vertical.Page;
			newScrollInfo.Horizontal.Mode = scrollInfo.Horizontal.Mode;
			newScrollInfo.Vertical.Mode = scrollInfo.Vertical.Mode;

			this.internalScrollInfo = newScrollInfo;
			layoutParams.CopyFrom(ref newDisplayParams);
			// ScrollTo then clamps the requested positions into the computed range.
			if (newScrollInfo.Horizontal.Pos != scrollInfo.Horizontal.Pos ||
				newScrollInfo.Vertical.Pos != scrollInfo.Vertical.Pos)
			{
				ScrollTo(pageView, scrollInfo.Horizontal.Pos, scrollInfo.Vertical.Pos);
			}
		}

		/// <summary>
		/// <para>Scrolls to the given position.</para>
		/// </summary>
		/// <param name = "pageView">
		/// <para>The view that displays the page.</para>
		/// </param>
		/// <param name = "positionX">
		/// <para>The scroll position along The X axis.</para>
		/// </param>
		/// <param name = "positionY">
		/// <para>The scroll position along The Y axis.</para>
		/// </param>
		public ImGearScrollInfo ScrollTo(IImGearScrollableView pageView, int positionX, int positionY)
		{
			// Clamps the requested positions into the range the current layout allows and stores
			// them, without updating the view's bars. Example range -300..300: a request of 500
			// stores 300. Without a page nothing is stored and the returned info has not had
			// InitToDefault applied.
			ImGearDisplayParams currentDisplayParams = new ImGearDisplayParams();
			currentDisplayParams.Init();
			ImGearScrollInfo scrollInfo = new ImGearScrollInfo();
			ImGearScrollInfo newScrollInfo = new ImGearScrollInfo();

			if (internalPage != null)
			{
				bool gotRect = ComputeDisplayParams(internalPage, pageView, null, null, ref currentDisplayParams, false, 0);
				GetScrollParams(internalPage, ref currentDisplayParams, ref scrollInfo);

				newScrollInfo = scrollInfo;
				newScrollInfo.Horizontal.Pos = Math.Min(Math.Max(positionX,
					scrollInfo.Horizontal.Min), scrollInfo.Horizontal.Max);
				newScrollInfo.Vertical.Pos = Math.Min(Math.Max(positionY,
					scrollInfo.Vertical.Min), scrollInfo.Vertical.Max);

				internalScrollInfo = newScrollInfo;
			}
			return newScrollInfo;
		}

		/// <summary>
		/// <para>Indicates that the attendant scrollbar is handled.</para>
		/// </summary>
		/// <param name = "pageView">
		/// <para>The view that displays the page.</para>
		/// </param>
		/// <param name = "scrollBarType">
		/// <para>One of the scroll bar types in the ImGearScrollBarType enumeration. Use this parameter to identify which scrollbar handling is performed.</para>
		/// </param>
		/// <param name = "scrollValue">
		/// <para>The new scroll position of the scrollbar.</para>
		/// </param>
		public void HandleScroll(IImGearScrollableView pageView, ImGearScrollBarType scrollBarType, int scrollValue)
		{
			// The bar value is zero-based and SetScrollParams converts it to an internal position;
			// nothing happens without a page.
			if (internalPage != null)
			{
				ImGearScrollInfo newScrollInfo = new ImGearScrollInfo();
				newScrollInfo.InitToDefault();

				ImGearDisplayParams displayParams = new ImGearDisplayParams();
				displayParams.Init();
				if (ComputeDisplayParams(internalPage, pageView, null, null, ref displayParams, false, 0))
				{
					// Set current offset and dimentions of scroll bars
					SetScrollParams(internalPage, pageView, scrollBarType, scrollValue, ref displayParams,
						ref newScrollInfo);
				}
			}
		}

		/// <summary>
		/// <para>Adjusts the scroll bar visibility of the given view to the current page layout.</para>
		/// </summary>
		/// <param name = "pageView">
		/// <para>The view that displays the page.</para>
		/// </param>
		public void HandleUpdate(IImGearScrollableView pageView)
		{
			// Decides bar visibility from the computed range and the bar modes with the same rules
			// as SetScrollInfo, but changes visibility only; positions and enabled state are left
			// alone. pageView must not be null, as its bars are queried directly.
			ImGearScrollInfo scrollInfo = GetScrollInfo(pageView);
			ImGearScrollBarModes modeH = scrollInfo.Horizontal.Mode;
			ImGearScrollBarModes modeV = scrollInfo.Vertical.Mode;
			long visibleOld = 0;
			long visibleNew = 0;
			if (pageView.IsScrollBarVisible(ImGearScrollBarType.HORIZONTAL))
			{
				visibleOld |= SB_HORZ;
			}
			if (pageView.IsScrollBarVisible(ImGearScrollBarType.VERTICAL))
			{
				visibleOld |= SB_VERT;
			}
			visibleNew = visibleOld;
			if ((scrollInfo.Horizontal.Max - scrollInfo.Horizontal.Min) != 0)
			{
				if ((modeH & ImGearScrollBarModes.SCROLLBAR_DISABLE) == 0)
				{
					visibleNew |= SB_HORZ;
				}
			}
			else
			{
				if ((modeH & ImGearScrollBarModes.SCROLLBAR_ENABLE) != 0)
				{
					visibleNew |= SB_HORZ;
				}
				else if ((modeH & ImGearScrollBarModes.SCROLLBAR_DISABLE) == 0)
				{
					visibleNew &= ~SB_HORZ;
				}
			}
			if ((scrollInfo.Vertical.Max - scrollInfo.Vertical.Min) != 0)
			{
				if ((modeV & ImGearScrollBarModes.SCROLLBAR_DISABLE) == 0)
				{
					visibleNew |= SB_VERT;
				}
			}
			else
			{
				if ((modeV & ImGearScrollBarModes.SCROLLBAR_ENABLE) != 0)
				{
					visibleNew |= SB_VERT;
				}
				else if ((modeV & ImGearScrollBarModes.SCROLLBAR_DISABLE) == 0)
				{
					visibleNew &= ~SB_VERT;
				}
			}
			// The trial relayout that can keep a disappearing bar needs a page; without one it is
			// skipped.
			if (Page != null)
			{
				if ((visibleOld & SB_HORZ) != 0 && (visibleNew & SB_HORZ) == 0 ||
					(visibleOld & SB_VERT) != 0 && (visibleNew & SB_VERT) == 0)
				{
					ImGearDisplayParams displayParams = new ImGearDisplayParams();
					displayParams.Init();
					ImGearScrollInfo newScrollInfo = scrollInfo;
					ImGearScrollInfo offsetScrollInfo = scrollInfo;
					ImGearRectangle imageRect = new ImGearRectangle();
					ImGearRectangle destRect = new ImGearRectangle();
					double actualZoomX = 0, actualZoomY = 0;
					ImGearRectangle testValidDestRect = new ImGearRectangle();
					ImGearRectangle testValidSrcRect = new ImGearRectangle();
					testValidSrcRect.Empty();
					// The layout is measured as if visibleNew were in effect; if the image still
					// overflows an axis, that bar is kept.
					ComputeDisplayParams(Page, pageView, null, null, ref displayParams, true, visibleNew);
					destRect = new ImGearRectangle(displayParams.DestRect);
					RotateDisplayParams(ref displayParams, destRect, null, ref offsetScrollInfo);
					bool rc = ComputeZoomFactorsAndRects(Page, displayParams.IsFlipVertical,
						displayParams.ValidSrcRect, displayParams.DestRect, ref testValidSrcRect,
						displayParams.FitMode, displayParams.AlignmentModeX, displayParams.AlignmentModeY,
						displayParams.FitScale.Fixed, displayParams.FitScale.Value,
						displayParams.ZoomFactorX.Fixed, displayParams.ZoomFactorY.Fixed,
						displayParams.ZoomFactorX.Value, displayParams.ZoomFactorY.Value,
						offsetScrollInfo, ref imageRect,
						ref testValidDestRect,
						ref actualZoomX, ref actualZoomY);
					RotateRectToView(displayParams.RotationMode.Value, destRect, ref imageRect);
					rc = ComputeScrollParams(displayParams.ValidDestRect, imageRect, ref newScrollInfo);
					if ((newScrollInfo.Horizontal.Max - newScrollInfo.Horizontal.Min) != 0 &&
						(modeH & ImGearScrollBarModes.SCROLLBAR_DISABLE) == 0)
					{
						visibleNew |= SB_HORZ;
					}
					if ((newScrollInfo.Vertical.Max - newScrollInfo.Vertical.Min) != 0 &&
						(modeV & ImGearScrollBarModes.SCROLLBAR_DISABLE) == 0)
					{
						visibleNew |= SB_VERT;
					}
				}
			}
			if ((visibleOld & SB_HORZ) != (visibleNew & SB_HORZ))
			{
				SetScrollBarVisible(pageView, ScrollBarId.Horizontal, (visibleNew & SB_HORZ) != 0);
			}
			if ((visibleOld & SB_VERT) != (visibleNew & SB_VERT))
			{
				SetScrollBarVisible(pageView, ScrollBarId.Vertical, (visibleNew & SB_VERT) != 0);
			}
		}

		#region ConvertCoordinates members
		/// <summary>
		/// <para>Converts the viewing coordinates of the page being displayed to or from an array of coordinates on the image page.</para>
		/// </summary>
		/// <param name = "pageView">
		/// <para>The ImGearPageView object that displays the page.</para>
		/// </param>
		/// <param name = "graphics">
		/// <para>The Graphics object that is used to convert coordinates.</para>
		/// </param>
		/// <param name = "mode">
		/// <para>Determines the direction of copying: from the viewing page or to it.</para>
		/// </param>
		/// <param name = "array">
		/// <para>An array of ImGearPoint or ImGearDoublePoint objects that describes the coordinates that you want to convert.</para>
		/// </param>
		public void ConvertCoordinates(IImGearScrollableView pageView, Graphics graphics,
			ImGearCoordConvModes mode, Array array)
		{
			// Arrays of other element types and modes other than the two below leave the array
			// unchanged.
			if (array is ImGearPoint[] || array is ImGearDoublePoint[])
			{
				// The wrapper supplies the graphics bounds used as the drawing area when there is
				// no view.
				ImGearGraphicsUIWrapper objWrapper = new ImGearGraphicsUIWrapper(graphics, pageView);
				switch (mode)
				{
					case ImGearCoordConvModes.DEVICE_TO_IMAGE:
						ConvertToImage(pageView, objWrapper, array);
						break;
					case ImGearCoordConvModes.IMAGE_TO_DEVICE:
						ConvertFromImage(pageView, objWrapper, array);
						break;
				}
			}
		}

		/// <summary>
		/// Scales a size by the ratio of the laid-out image to the source rectangle, rounding to
		/// the nearest pixel: image 1600 wide for an 800-wide source turns 10 into 20. Without a
		/// page the size is returned unchanged.
		/// </summary>
		internal Size ConvertCoordinates(IImGearScrollableView pageView, Graphics graphics,
			ImGearCoordConvModes mode, IImGearSize size)
		{
			Size newSize = new Size(size.cX, size.cY);
			if (internalPage == null)
			{
				return newSize;
			}
			ImGearGraphicsUIWrapper objWrapper = new ImGearGraphicsUIWrapper(graphics, pageView);
			// Get the display parameters.
			ImGearDisplayParams displayParams = new ImGearDisplayParams();
			displayParams.Init();
			if (ComputeDisplayParams(internalPage, pageView, null, objWrapper, ref displayParams, false, 0))
			{
				ImGearRectangle desiredRect = new ImGearRectangle();
				ImGearRectangle validRect = new ImGearRectangle();
				ImGearRectangle validSrcRect = new ImGearRectangle();
				ImGearRectangle validDestRect = new ImGearRectangle();
				ImGearRectangle totalDesiredRect = new ImGearRectangle();

				RectFromPage(internalPage, pageView, objWrapper, ref displayParams,
					ref desiredRect,
					ref validRect,
					ref validSrcRect,
					ref validDestRect,
					ref totalDesiredRect);
				double xBufSize = (double) desiredRect.Width / displayParams.ValidSrcRect.Width;
				double yBufSize = (double) desiredRect.Height / displayParams.ValidSrcRect.Height;

				newSize.Width = (int) (xBufSize * size.cX + 0.5);
				newSize.Height = (int) (yBufSize * size.cY + 0.5);
			}
			return newSize;
		}

		/// <summary>
		/// <para>Converts the viewing coordinates of the page being displayed to or from an array of coordinates on the image page.</para>
		/// </summary>
		/// <param name = "pageView">
		/// <para>The ImGearPageView object that displays the page.</para>
		/// </param>
		/// <param name = "mode">
		/// <para>Determines the direction of copying: from the viewing page or to it.</para>
		/// </param>
		/// <param name = "array">
		/// <para>An array of ImGearPoint or ImGearDoublePoint objects that describes the coordinates that you want to convert.</para>
		/// </param>
		/// <remarks>
		/// <para>The coordinates passed into this method must be relative to the ImGearPageView object that displays the image.</para>
		/// </remarks>
		public void ConvertCoordinates(IImGearScrollableView pageView, ImGearCoordConvModes mode, Array array)
		{
			if (array is ImGearPoint[] || array is ImGearDoublePoint[])
			{
				// A wrapper without graphics; the view supplies the drawing area.
				ImGearGraphicsUIWrapper objWrapper = new ImGearGraphicsUIWrapper(null, pageView);
				switch (mode)
				{
					case ImGearCoordConvModes.DEVICE_TO_IMAGE:
						ConvertToImage(pageView, objWrapper, array);
						break;
					case ImGearCoordConvModes.IMAGE_TO_DEVICE:
						ConvertFromImage(pageView, objWrapper, array);
						break;
				}
			}
		}

		internal void ConvertCoordinates(IImGearScrollableView pageView, ImGearAbstractUIWrapper objWrapper,
			ImGearCoordConvModes mode, Array array)
		{
			if (array is ImGearPoint[] || array is ImGearDoublePoint[])
			{
				switch (mode)
				{
					case ImGearCoordConvModes.DEVICE_TO_IMAGE:
						ConvertToImage(pageView, objWrapper, array);
						break;
					case ImGearCoordConvModes.IMAGE_TO_DEVICE:
						ConvertFromImage(pageView, objWrapper, array);
						break;
				}
			}
		}
		#endregion

		/// <summary>
		/// Lays out afresh with the current parameters and converts in place; without a page the
		/// array is left unchanged.
		/// </summary>
		internal void ConvertToImage(IImGearScrollableView pageView, ImGearAbstractUIWrapper objWrapper, Array array)
		{
			// Get the display parameters.
			ImGearDisplayParams displayParams = new ImGearDisplayParams();
			displayParams.Init();
			if (internalPage != null)
			{
				if (ComputeDisplayParams(internalPage, pageView, null, objWrapper, ref displayParams, false, 0))
				{
					ConvertToImage(pageView, objWrapper, ref displayParams, array);
				}
			}
		}

		/// <summary>
		/// Lays out afresh with the current parameters and converts in place; without a page the
		/// array is left unchanged.
		/// </summary>
		internal void ConvertFromImage(IImGearScrollableView pageView, ImGearAbstractUIWrapper objWrapper, Array array)
		{
			// Get the display parameters.
			ImGearDisplayParams displayParams = new ImGearDisplayParams();
			displayParams.Init();

			if (internalPage != null && ComputeDisplayParams(internalPage, pageView, null, objWrapper, ref displayParams, false, 0))
			{
				ConvertFromImage(pageView, objWrapper, ref displayParams, array);
			}
		}


		#region AutomaticZoomFactors members
		/// <summary>
		/// <para>Returns the actual zoom factors of the page.</para>
		/// </summary>
		/// <param name = "page">
		/// <para>The page being displayed.</para>
		/// </param>
		/// <param name = "pageView">
		/// <para>The ImGearPageView object that displays the page.</para>
		/// </param>
		/// <param name = "horizontalZoom">
		/// <para>A real variable that returns the horizontal zoom value.</para>
		/// </param>
		/// <param name = "verticalZoom">
		/// <para>A real variable that returns the vertical zoom value.</para>
		/// </param>
		private void GetActualZooms(ImGearPage page, IImGearScrollableView pageView, ref double horizontalZoom,
			ref double verticalZoom)
		{
			ImGearDisplayParams displayParams = new ImGearDisplayParams();
			displayParams.Init();
			double horzZoom = 0;
			double vertZoom = 0;
			ComputeDisplayParams(internalPage, pageView, null, null, ref displayParams, false, 0);
			GetActualZooms(internalPage, ref displayParams, ref horzZoom, ref vertZoom);
			horizontalZoom = horzZoom;
			verticalZoom = vertZoom;
		}

		/// <summary>
		/// The zoom result does not depend on scrolling, so the rotated scroll state is reset
		/// before the computation.
		/// </summary>
		private void GetActualZooms(ImGearPage page, ref ImGearDisplayParams displayParams, ref double horzZoom,
			ref double vertZoom)
		{
			ImGearRectangle destRect = new ImGearRectangle();
			ImGearRectangle imageRect = new ImGearRectangle();
			double zoom;
			ImGearScrollInfo scrollInfo = new ImGearScrollInfo();
			scrollInfo.InitToDefault();
			ImGearRectangle viewableRect = new ImGearRectangle();
			ImGearRectangle validRect = new ImGearRectangle();
			destRect.CopyFrom(displayParams.DestRect);
			RotateDisplayParams(ref displayParams, destRect, null, ref scrollInfo);
			// Scroll offsets are cleared so only scale and placement are computed.
			scrollInfo.InitToDefault();
			ComputeZoomFactorsAndRects(page, displayParams.IsFlipVertical,
				displayParams.ValidSrcRect, displayParams.DestRect, ref viewableRect,
				displayParams.FitMode, displayParams.AlignmentModeX, displayParams.AlignmentModeY,
				displayParams.FitScale.Fixed, displayParams.FitScale.Value,
				displayParams.ZoomFactorX.Fixed, displayParams.ZoomFactorY.Fixed,
				displayParams.ZoomFactorX.Value, displayParams.ZoomFactorY.Value,
				scrollInfo, ref imageRect, ref validRect, ref horzZoom, ref vertZoom);
			// RotateDisplayParams swapped the zoom factors for quarter turns, so the results are
			// swapped back to make horizontal refer to the view's x axis.
			switch (displayParams.RotationMode.Value)
			{
				case ImGearOrientationModes.LEFT_TOP:
				case ImGearOrientationModes.RIGHT_TOP:
				case ImGearOrientationModes.RIGHT_BOTTOM:
				case ImGearOrientationModes.LEFT_BOTTOM:
					zoom = horzZoom;
					horzZoom = vertZoom;
					vertZoom = zoom;
					break;
			}
		}

		private void GetActualZooms(IImGearScrollableView pageView, IImGearRectangle rect, ref double horzZoom,
			ref double vertZoom)
		{
			// Get the display parameters.
			ImGearDisplayParams displayParams = new ImGearDisplayParams();
			displayParams.Init();
			if (ComputeDisplayParams(internalPage, pageView, null, null, ref displayParams, false, 0))
			{
				GetActualZooms(internalPage, pageView, ref displayParams, rect, ref horzZoom, ref vertZoom);
			}
		}

		// Zooms and scrolls the page so that the given view rectangle fills the view.
		private void GetActualZooms(ImGearPage page, IImGearScrollableView pageView, ref ImGearDisplayParams displayParams,
			IImGearRectangle rect, ref double horizontalZoom, ref double verticalZoom)
		{
			ImGearRectangle desiredRect = new ImGearRectangle();
			ImGearRectangle viewDesiredRect = new ImGearRectangle();
			ImGearRectangle wrapperRect = new ImGearRectangle();
			ImGearRectangle visibleRect = new ImGearRectangle();
			ImGearRectangle imageVisibleRect = new ImGearRectangle();
			ImGearRectangle srcRect = new ImGearRectangle();
			ImGearRectangle destRect = new ImGearRectangle();
			double horzZoom, vertZoom, scaleX, scaleY;
			int offsetX, offsetY;
			ImGearScrollInfo newScrollInfo = new ImGearScrollInfo();
			newScrollInfo.InitToDefault();

			RectFromPage(page, pageView, null, ref displayParams,
				ref desiredRect,
				ref viewDesiredRect,
				ref wrapperRect,
				ref visibleRect,
				ref imageVisibleRect);
			// RotateRectToImage swaps width and height for quarter turns, pairing the source size
			// with the view-orientation image rectangle.
			srcRect.CopyFrom(displayParams.ValidSrcRect);
			destRect.CopyFrom(displayParams.DestRect);
			RotateRectToImage(displayParams.RotationMode.Value, destRect, ref srcRect);
			// With fixed fit scale both axes use the scale of the axis that limits growth, keeping
			// the aspect ratio, and the other axis's offset is reduced by the unused space.
			// Example: view 1000 x 500, rect 200 x 50 at (100, 100), image 2000 x 1000 at 0,0 from
			// a 1000 x 500 source: scale 5, zoom 10, offsets 500 and 100 * 5 - (500 - 250) = 250.
			if (displayParams.FitScale.Fixed)
			{
				if ((double) rect.Height / displayParams.ValidDestRect.Height <
					(double) rect.Width / displayParams.ValidDestRect.Width)
				{
					scaleX = (double) displayParams.ValidDestRect.Width / rect.Width;
					horzZoom = (double) viewDesiredRect.Width / srcRect.Width * scaleX;
					vertZoom = (double) viewDesiredRect.Height / srcRect.Height * scaleX;
					offsetX = (int) ((rect.Left - viewDesiredRect.Left) * scaleX);
					offsetY = (int) ((rect.Top - viewDesiredRect.Top) * scaleX -
						(displayParams.ValidDestRect.Height - rect.Height * scaleX));
				}
				else
				{
					scaleY = (double) displayParams.ValidDestRect.Height / rect.Height;
					vertZoom = (double) viewDesiredRect.Height / srcRect.Height * scaleY;
					horzZoom = (double) viewDesiredRect.Width / srcRect.Width * scaleY;
					offsetY = (int) ((rect.Top - viewDesiredRect.Top) * scaleY);
					offsetX = (int) ((rect.Left - viewDesiredRect.Left) * scaleY -
						(displayParams.ValidDestRect.Width - rect.Width * scaleY));
				}
			}
			else
			{
				// Otherwise each axis scales on its own, so the rectangle fills the view exactly
				// and may be stretched: each zoom is the current effective zoom times view size
				// over rectangle size.
				horzZoom = (double) viewDesiredRect.Width / srcRect.Width *
					((double) displayParams.ValidDestRect.Width / rect.Width);
				vertZoom = (double) viewDesiredRect.Height / srcRect.Height *
					((double) displayParams.ValidDestRect.Height / rect.Height);

				scaleX = (double) displayParams.ValidDestRect.Width / rect.Width;
				scaleY = (double) displayParams.ValidDestRect.Height / rect.Height;

				offsetX = (int) ((rect.Left - viewDesiredRect.Left) * scaleX);
				offsetY = (int) ((rect.Top - viewDesiredRect.Top) * scaleY);
			}

			ImGearZoomInfo zoomInfo = new ImGearZoomInfo();
			zoomInfo.InitToDefault();
			zoomInfo.Horizontal.Fixed = true;
			zoomInfo.Horizontal.Value = horzZoom;
			zoomInfo.Vertical.Fixed = true;
			zoomInfo.Vertical.Value = vertZoom;
			// Applied as fixed zooms, so the next layout uses exactly these factors; this raises
			// PageZoomed.
			UpdateZoomFrom(zoomInfo);

			// update scroll parameters
			newScrollInfo = GetScrollInfo(pageView);
			newScrollInfo.Horizontal.Pos = newScrollInfo.Horizontal.Min + offsetX;
			newScrollInfo.Vertical.Pos = newScrollInfo.Vertical.Min + offsetY;
			UpdateScrollFrom(pageView, newScrollInfo);

			horizontalZoom = horzZoom;
			verticalZoom = vertZoom;
		}
		#endregion

		/// <summary>
		/// Maps view points to image pixels: undo the rotation within DestRect, subtract the image
		/// rectangle's corner, scale by source pixels per drawn pixel and add the source origin.
		/// Example: x 700, image left -300, scale 0.5 gives (700 + 300) * 0.5 = 500.
		/// </summary>
		private void ConvertToImage(IImGearScrollableView pageView, ImGearAbstractUIWrapper objWrapper,
			ref ImGearDisplayParams displayParams, Array array)
		{
			int i;
			double xBufSize, yBufSize;

			ImGearRectangle desiredRect = new ImGearRectangle();
			ImGearRectangle validRect = new ImGearRectangle();
			ImGearRectangle validSrcRect = new ImGearRectangle();
			ImGearRectangle validDestRect = new ImGearRectangle();
			ImGearRectangle totalDesiredRect = new ImGearRectangle();
			ImGearRectangle invDest = new ImGearRectangle();

			ImGearPoint[] points = null;
			ImGearDoublePoint[] pointsD = null;
			bool useD = false;
			if (array is ImGearPoint[])
			{
				points = (ImGearPoint[]) array;
			}
			else if (array is ImGearDoublePoint[])
			{
				pointsD = (ImGearDoublePoint[]) array;
				useD = true;
			}
			else
			{
				// Any other array type throws.
				ImGearException.ThrowError(
					ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, typeof(Array).ToString() + " is not supported.");
			}

			RectFromPage(internalPage, pageView, objWrapper, ref displayParams,
				ref desiredRect,
				ref validRect,
				ref validSrcRect,
				ref validDestRect,
				ref totalDesiredRect);
			invDest.CopyFrom(displayParams.DestRect);
			// Source pixels per drawn pixel, for example 800 / 1600 = 0.5.
			xBufSize = (double) displayParams.ValidSrcRect.Width / desiredRect.Width;
			yBufSize = (double) displayParams.ValidSrcRect.Height / desiredRect.Height;
			for (i = 0; i < array.GetLength(0); i++)
			{
				// Double points are truncated to integers before conversion.
				ImGearPoint point = useD
					? new ImGearPoint((int) pointsD[i].X, (int) pointsD[i].Y)
					: points[i];

				point = ConvertOrientationBackward(displayParams.RotationMode.Value, point, invDest);
				double xImg = (point.X - desiredRect.Left) * xBufSize;
				double yImg = (point.Y - desiredRect.Top) * yBufSize;
				// Negative values get 1 subtracted before the truncating cast, so -0.5 gives -1
				// rather than 0.
				double xAdd = xImg > 0 ? 0 : -1;
				double yAdd = yImg > 0 ? 0 : -1;
				if (useD)
				{
					pointsD[i].X = (int) (xImg + xAdd) + displayParams.ValidSrcRect.Left;
					pointsD[i].Y = (int) (yImg + yAdd) + displayParams.ValidSrcRect.Top;
				}
				else
				{
					points[i].X = (int) (xImg + xAdd) + displayParams.ValidSrcRect.Left;
					points[i].Y = (int) (yImg + yAdd) + displayParams.ValidSrcRect.Top;
				}
			}
		}

		/// <summary>
		/// Reverse of ConvertToImage: image pixels relative to the source origin are scaled by
		/// zoom, offset by the image rectangle's corner and rotated into view orientation within
		/// DestRect. Example: pixel 500, zoom 2, image left -300 gives 500 * 2 - 300 = 700.
		/// </summary>
		private void ConvertFromImage(IImGearScrollableView pageView, ImGearAbstractUIWrapper objWrapper,
			ref ImGearDisplayParams displayParams, Array array)
		{
			int i;
			double xBufSize, yBufSize;
			ImGearRectangle desiredRect = new ImGearRectangle();
			ImGearRectangle validRect = new ImGearRectangle();
			ImGearRectangle validSrcRect = new ImGearRectangle();
			ImGearRectangle validDestRect = new ImGearRectangle();
			ImGearRectangle totalDesiredRect = new ImGearRectangle();
			ImGearRectangle invDest = new ImGearRectangle();
			ImGearRectangle destRect = new ImGearRectangle();

			ImGearPoint[] points = null;
			ImGearDoublePoint[] pointsD = null;
			bool useD = false;
			if (array is ImGearPoint[])
			{
				points = (ImGearPoint[]) array;
			}
			else if (array is ImGearDoublePoint[])
			{
				pointsD = (ImGearDoublePoint[]) array;
				useD = true;
			}
			else
			{
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE,
					typeof(Array).ToString() + " is not supported.");
			}

			RectFromPage(internalPage, pageView, objWrapper, ref displayParams,
				ref desiredRect,
				ref validRect,
				ref validSrcRect,
				ref validDestRect,
				ref totalDesiredRect);

			invDest.CopyFrom(displayParams.ValidSrcRect);
			destRect.CopyFrom(displayParams.DestRect);

			xBufSize = (double) desiredRect.Width / invDest.Width;
			yBufSize = (double) desiredRect.Height / invDest.Height;

			ImGearPoint point = new ImGearPoint();
			for (i = 0; i < array.GetLength(0); i++)
			{
				double xImg, yImg;
				if (useD)
				{
					xImg = ((int) pointsD[i].X - invDest.Left) * xBufSize;
					yImg = ((int) pointsD[i].Y - invDest.Top) * yBufSize;
				}
				else
				{
					xImg = (points[i].X - invDest.Left) * xBufSize;
					yImg = (points[i].Y - invDest.Top) * yBufSize;
				}
				double xAdd = xImg > 0 ? 0 : -1;
				double yAdd = yImg > 0 ? 0 : -1;
				point.X = (int) (xImg + xAdd) + desiredRect.Left;
				point.Y = (int) (yImg + yAdd) + desiredRect.Top;
				point = ConvertOrientationForward(displayParams.RotationMode.Value, point, destRect);
				if (useD)
				{
					// Results are whole numbers even for double points.
					pointsD[i] = new ImGearDoublePoint(point.X, point.Y);
				}
				else
				{
					points[i] = point;
				}
			}
		}

		/// <summary>
		/// Only JPEG temporary stores give a bitmap: 32-bit ARGB, sized from the store and set to
		/// the target's DPI when graphics is given. Any other store returns null and the caller
		/// falls back to normal conversion.
		/// </summary>
		private Bitmap GetTmpImage(TmpStore tmpStore, Graphics graphics)
		{
			if (tmpStore is TmpStoreJPEG)
			{
				Bitmap toDisplay = new Bitmap(tmpStore.width,
					tmpStore.height, PixelFormat.Format32bppArgb);

				if (graphics != null)
				{
					toDisplay.SetResolution(graphics.DpiX, graphics.DpiY);
				}

				BitmapData bmpdata = toDisplay.LockBits(new System.Drawing.Rectangle(0, 0,
					tmpStore.width, tmpStore.height), ImageLockMode.WriteOnly,
					PixelFormat.Format32bppArgb);
				try
				{
					// memoryLength bytes are copied straight to Scan0, so the store's rows must
					// follow this format's stride of width * 4 bytes.
					Marshal.Copy(tmpStore.memory, 0, bmpdata.Scan0, tmpStore.memoryLength);
				}
				finally
				{
					// UnlockBits runs even when the copy throws.
					toDisplay.UnlockBits(bmpdata);
				}
				return toDisplay;
			}
			return null;
		}

		#region events
		/// <summary>
		/// Occurs when the lookup table of the display is updated.
		/// </summary>
		public event EventHandler LUTUpdated;

		/// <summary>
		///A protected method to call the LUTUpdated event.
		/// </summary>
		/// <param name="e">An <see cref="EventArgs"/> object that contains information about the event.</param>
		protected void OnLUTUpdated(EventArgs e)
		{
			if (LUTUpdated != null)
			{
				LUTUpdated(this, e);
			}
		}

		// page zoomed
		/// <summary>
		/// Occurs when the display page is zoomed.
		/// </summary>
		public event EventHandler PageZoomed;

		/// <summary>
		///A protected method to call the PageZoomed event.
		/// </summary>
		/// <param name="e">An <see cref="EventArgs"/> object that contains information about the event.</param>
		protected void OnPageZoomed(EventArgs e)
		{
			if (PageZoomed != null)
			{
				PageZoomed(this, e);
			}
		}

		// page scrolled
		/// <summary>
		/// Occurs when the page is scrolled.
		/// </summary>
		[Obsolete("Use the ScrollChanged event instead.")]
		public event EventHandler PageScrolled;

		/// <summary>
		///A protected method to call the PageScrolled event.
		/// </summary>
		/// <param name="e">An <see cref="EventArgs"/> object that contains information about the event.</param>
		protected void OnPageScrolled(EventArgs e)
		{
			// Raised immediately before the matching PageScrolled ScrollChanged notification in
			// each scroll path.
			if (PageScrolled != null)
			{
				PageScrolled(this, e);
			}
		}

		/// <summary>
		/// Occurs when the scrollbar parameters change and when the scrollbars are hidden or shown.
		/// </summary>
		public event ImGearScrollChangedEventHandler ScrollChanged;

		/// <summary>
		///A protected method to call the ScrollChanged event.
		/// </summary>
		/// <param name="e">An <see cref="ImGearScrollChangedEventArgs"/> object that contains information about the event.</param>
		protected void OnScrollChanged(ImGearScrollChangedEventArgs e)
		{
			// Every visibility, enabled-state and position change for the bars is reported here;
			// this class never writes bar state to the view itself.
			if (ScrollChanged != null)
			{
				ScrollChanged(this, e);
			}
		}

		// property changed event
		/// <summary>
		/// Occurs when the property value of the ImGearPageDisplay class changes.
		/// </summary>
		public event PropertyChangedEventHandler PropertyChanged;

		/// <summary>
		///A protected method to call the PropertyChanged event.
		/// </summary>
		/// <param name="name">A <see cref="String"/> containing the name of the property.</param>
		protected void OnPropertyChanged(string name)
		{
			if (PropertyChanged != null)
			{
				PropertyChanged(this, new PropertyChangedEventArgs(name));
			}
		}
		#endregion

		#region IImGearPageDisplay Members

		/// <summary>
		/// Returns a new ImGearPageDisplay object that is a clone of this instance.
		/// </summary>
		/// <returns>An object.</returns>
		object ICloneable.Clone()
		{
			return Clone();
		}

		/// <summary>
		/// Returns a new ImGearPageDisplay object that is a clone of this instance.
		/// </summary>
		/// <returns>An <see cref="ImGearPageDisplay"/> object.</returns>
		public ImGearPageDisplay Clone()
		{
			// Starts from a display without a page and copies what CopyFrom copies, so the clone
			// has no page.
			ImGearPageDisplay copy = new ImGearPageDisplay(null);
			copy.CopyFrom(this);
			return copy;
		}

		/// <summary>
		/// Makes the current ImGearPageDisplay instance a copy of the specified ImGearPageDisplay.
		/// </summary>
		/// <remarks>
		/// <para>This method does not create a new instance.</para>
		/// </remarks>
		/// <param name="pageDisplay">The ImGearPageDisplay to make a copy of.</param>
		internal void CopyFrom(ImGearPageDisplay pageDisplay)
		{
			// DICOM settings are cloned, not shared; when the source has a summary LUT and a page
			// DIB, the clone's summary LUT is rebuilt from that DIB. Assigning through the
			// property raises PropertyChanged.
			layoutParams.CopyFrom(ref pageDisplay.layoutParams);
			internalScrollInfo.CopyFrom(pageDisplay.internalScrollInfo);
			if (pageDisplay.DICOMDisplaySettings != null)
			{
				DICOMDisplaySettings = pageDisplay.DICOMDisplaySettings.Clone();
				if (pageDisplay.DICOMDisplaySettings.DisplaySummaryLUT != null)
				{
					ImGearDIB dib = pageDisplay.Page != null ? pageDisplay.Page.DIB : null;
					if (dib != null)
					{
						DICOMDisplaySettings.UpdateDisplaySummaryLUT(dib);
					}
				}
			}

			name = pageDisplay.name;
		}

		/// <summary>
		/// <para>Gets ImGearAntiAlias settings that define anti-aliasing mode and threshold value.</para>
		/// </summary>
		/// <returns>
		/// <para>Returns an object of the <see cref = "IImGearAntiAlias"/> type.</para>
		/// </returns>
		public IImGearAntiAlias AntiAliasing
		{
			get
			{
				return layoutParams.AntiAliasing;
			}
		}

		/// <summary>
		/// <para>Gets color anti-aliasing state setting.</para>
		/// </summary>
		public IImGearColorAntiAlias ColorAntiAliasing
		{
			get
			{
				return layoutParams.ColorAntiAliasing;
			}
		}

		/// <summary>
		/// <para>Gets image resampling settings for an ImGearPageDisplay object.</para>
		/// </summary>
		/// <remarks>
		/// <para>Resampling values modify the bitmaps used to display the page image.
		/// The original image data remains unchanged.</para>
		/// </remarks>
		public IImGearResample Resampling
		{
			get
			{
				return layoutParams.Resampling;
			}
		}

		/// <summary>
		/// <para>Gets background display settings. A background is drawn when an image is less than the displayed page size.</para>
		/// </summary>
		/// <returns>
		/// <para>Returns an object of the <see cref = "IImGearBackground"/> type.</para>
		/// </returns>
		public IImGearBackground Background
		{
			get
			{
				return layoutParams.Background;
			}
		}

		/// <summary>
		/// <para>Gets layout parameters.</para>
		/// </summary>
		/// <returns>
		/// <para>Returns an object implementing the <see cref = "IImGearLayout"/> interface on the <see cref = "ImGearPageDisplay"/> object.</para>
		/// </returns>
		public IImGearLayout Layout
		{
			get
			{
				return layoutParams.Layout;
			}
		}

		/// <summary>
		/// <para>Gets or sets the page associated with the display.</para>
		/// </summary>
		public ImGearPage Page
		{
			get
			{
				return internalPage;
			}
			set
			{
				// A new page gets fresh display channels from its DIB; setting null keeps the
				// previous channels.
				if (internalPage != value)
				{
					internalPage = value;
					if (internalPage != null)
					{
						internalDisplayChannels = new ImGearDisplayChannels(internalPage.DIB);
					}
					OnPropertyChanged("Page");
				}
			}
		}

		private ImGearDisplayChannels GetDisplayChannels()
		{
			return internalDisplayChannels;
		}

		/// <summary>
		/// <para>Gets or sets the ImGearAnnotationPage object associated with the page display.</para>
		/// </summary>
		public ImGearAnnotationPage ARTPage
		{
			get
			{
				return internalARTPage;
			}
			set
			{
				if (internalARTPage != value)
				{
					internalARTPage = value;
					OnPropertyChanged("ARTPage");
				}
			}
		}

		/// <summary>
		/// Second annotation page, drawn after ARTPage both in banded composition and in
		/// DrawInternal.
		/// </summary>
		internal ImGearAnnotationPage InternalARTPage
		{
			get
			{
				return artPageInternal;
			}
			set
			{
				if (artPageInternal != value)
				{
					artPageInternal = value;
					OnPropertyChanged("InternalARTPage");
				}
			}
		}

		/// <summary>
		/// <para>Gets the rotation mode of an ImGearPageDisplay object.</para>
		/// </summary>
		/// <remarks>
		/// <para>This property is read-only.</para>
		/// </remarks>
		public IImGearOrientation Orientation
		{
			get
			{
				// Returns only the layout rotation; ComputeDisplayParams combines it with the
				// page's own orientation later.
				return layoutParams.RotationMode;
			}
		}
		#endregion

		/// <summary>
		/// <para>Returns this page display object. For internal use only.</para>
		/// </summary>
		public object InternalUseOnly()
		{
			return this;
		}

		// Holds the interpolation options used when the page is resized for display.
		internal class InterpolationSettings
		{
			/// <summary>
			/// Option objects are created once and reused; the threshold is overwritten on each
			/// request, so a returned object reflects the most recent call.
			/// </summary>
			private ImGearPreserveBlackInterpolationOptions preserveBlackOptions = new ImGearPreserveBlackInterpolationOptions(0);
			private ImGearPreserveWhiteInterpolationOptions preserveWhiteOptions = new ImGearPreserveWhiteInterpolationOptions(0);
			private ImGearGrayScaleInterpolationOptions grayScaleOptions = new ImGearGrayScaleInterpolationOptions(0);
			private ImGearBilinearInterpolationOptions bilinearOptions = new ImGearBilinearInterpolationOptions();
			private ImGearColorInterpolationOptions colorOptions = new ImGearColorInterpolationOptions();

			public InterpolationSettings()
			{
			}

			/// <summary>
			/// Bilinear maps to Bilinear and every other mode maps to None.
			/// </summary>
			internal ResizeMethod GetResizeMethod(IImGearResample resample)
			{
				switch (resample.Method)
				{
					case ImGearResampleModes.NONE:
						return ResizeMethod.None;
					case ImGearResampleModes.BILINEAR:
						return ResizeMethod.Bilinear;
					default:
						return ResizeMethod.None;
				}
			}

			private ImGearInterpolations GetInterpolation(IImGearAntiAlias antiAlias)
			{
				switch (antiAlias.Method)
				{
					case ImGearAliasModes.NONE:
						return ImGearInterpolations.NONE;
					case ImGearAliasModes.SCALE_TO_GRAY:
						return ImGearInterpolations.GRAYSCALE;
					case ImGearAliasModes.PRESERVE_BLACK:
						return ImGearInterpolations.PRESERVE_BLACK;
					case ImGearAliasModes.PRESERVE_WHITE:
						return ImGearInterpolations.PRESERVE_WHITE;
					default:
						return ImGearInterpolations.NONE;
				}
			}

			public ImGearInterpolationOptions GetInterpolationOptions(ImGearDIB dib, IImGearAntiAlias antiAlias,
				IImGearColorAntiAlias colorAntiAlias)
			{
				ImGearInterpolations interpolationType = GetInterpolation(antiAlias);
				// Color interpolation takes precedence over the anti-alias setting for every DIB
				// except a RunLengthDib.
				if (!(dib is App.Metadata.RunLengthDib))
				{
					if (colorAntiAlias.Method == ImGearColorAliasModes.INTERPOLATE)
					{
						return colorOptions;
					}
				}
				switch (interpolationType)
				{
					case ImGearInterpolations.PRESERVE_BLACK:
						preserveBlackOptions.Threshold = antiAlias.Threshold;
						return preserveBlackOptions;
					case ImGearInterpolations.PRESERVE_WHITE:
						preserveWhiteOptions.Threshold = antiAlias.Threshold;
						return preserveWhiteOptions;
					case ImGearInterpolations.GRAYSCALE:
						grayScaleOptions.Threshold = antiAlias.Threshold;
						return grayScaleOptions;
					default:
						// No anti-aliasing uses the default options for no interpolation.
						return ImGearInterpolationOptions.GetDefault(ImGearInterpolations.NONE);
				}
			}
		}

		/// <summary>
		/// Platform declarations for the GDI calls DrawExtraPages uses to copy a composed band to
		/// the target device context.
		/// </summary>
		private class NativeMethods
		{
			[DllImport("gdi32", EntryPoint = "SelectObject")]
			public static extern IntPtr SelectObject(IntPtr hdc, IntPtr hgdiobj);

			[DllImport("gdi32", EntryPoint = "DeleteObject")]
			public static extern bool DeleteObject(IntPtr hObject);

			[DllImport("gdi32", EntryPoint = "BitBlt")]
			public static extern bool BitBlt(IntPtr hdcDest, int xDest, int yDest, int width, int height,
				IntPtr hdcSrc, int xSrc, int ySrc, int rop);

			public NativeMethods()
			{
			}

			/// <summary>
			/// Raster-operation code passed to BitBlt for a plain copy of the source.
			/// </summary>
			public static int SRCCOPY = 0x00CC0020;
		}
	}
}
