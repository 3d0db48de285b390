/*
 * Lays out, scrolls and renders one image page into a scrollable view, and converts points between
 * device and image coordinates with the same layout. Each entry point builds a working display
 * group with PrepareGroup from the stored displayGroup. ComputeClippedLayout then sizes and aligns
 * the image in an unrotated frame, rotates the result back and derives scroll ranges, repeating
 * while UpdateScrollBars changes scroll bar visibility. DrawPage paints the background, then hands
 * vector pages to a draw visitor or exports raster pages band by band to bitmaps. The
 * displayGroup, scrollInfo and currentPage fields are shared across these paths, and lastRect
 * carries the last band's position to annotation drawing.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using ImageGear.Core;
using ImageGear.Processing;
using App.Metadata;
using ColorConversion;

namespace ImageGear.Display
{
    /// <summary>
    /// Holds the display state of one page: the stored layout options, the scroll state, the
    /// look-up tables and the page to draw. It also holds the layout, scrolling, drawing and
    /// coordinate conversion routines that read this state. A clone carries the layout, scroll and
    /// DICOM settings, but it starts without a page.
    /// </summary>
    [TypeConverter( typeof( ImGearPageDisplayConverter ) )]
    public class ImGearPageDisplay: ICloneable
    {
		#region define region

		/// <summary>
		/// Upper limit for either zoom factor. UpdateZoomFrom caps each requested value at it, so a
		/// request of 20000 is stored as 10000.
		/// </summary>
		const int IG_MAX_ZOOM_VAL = (10000);
		/// <summary>
		/// Byte budget for one raster band when printing. DrawPage turns it into a band height
		/// using the output bit depth and the clip width.
		/// </summary>
		const int IG_CHUNK_MAX_SIZE = (4 * 1024 * 1024); // 4 MB

		#endregion

		#region variables region

		/// <summary>
		/// Name given by the internal constructor. It is exposed through Name and carried over by
		/// CopyFrom.
		/// </summary>
		internal string displayName;
        
        /// <summary>
        /// Display look-up table passed to band rendering alongside the page LUT. The LUT setter
        /// accepts only RGB tables, and UpdateLUT edits this table in place.
        /// </summary>
        internal ImGearMultichannelLUT colorLookup;
		/// <summary>
		/// When set, its summary LUT takes the place of the page's own LUT during rendering.
		/// CopyFrom clones it.
		/// </summary>
		internal IImGearDICOMDisplaySettings dicomSettings;
		/// <summary>
		/// Page being displayed. When a vector page is printed without a view, RenderPage briefly
		/// replaces it with a rasterized copy.
		/// </summary>
		internal ImGearPage currentPage;
		/// <summary>
		/// Annotation page drawn after the image. If it is present while a view is given,
		/// RenderPage draws through an off-screen buffer.
		/// </summary>
		internal ImGearAnnotationPage annotationPage;
		/// <summary>
		/// Stored layout options: fit mode, zoom, alignment, orientation, scroll modes, background
		/// and resampling. Layout code does not work on this field directly; PrepareGroup reads it
		/// into a local group, and only UpdateZoomFrom, SetLayoutParameter and UpdateScrollFrom
		/// write it back.
		/// </summary>
		internal AT_DISPLAY_GROUP displayGroup;
		/// <summary>
		/// Last scroll state computed for the page. ComputeClippedLayout and
		/// CalcDisplayGroupScrollInfo start from it. ApplyScroll, ScrollTo, UpdateScrollFrom and
		/// ComputeClippedLayout store new results into it, so the scroll position persists between
		/// calls.
		/// </summary>
		internal ImGearScrollInfo scrollInfo;
		/// <summary>
		/// Channels built from the page's DIB in Construct and in the Page setter. They stay unset
		/// while no page has been given.
		/// </summary>
		internal ImGearDisplayChannels channels;
		/// <summary>
		/// Holds the real page while a rasterized vector page is drawn in its place during
		/// printing. RenderPage puts the real page back and clears this field right after DrawPage.
		/// </summary>
		internal ImGearPage savedPage;
		/// <summary>
		/// One exporter is reused for every band. DrawPage gives it a fresh ExporterState at the
		/// start of each raster pass.
		/// </summary>
		internal ImageExport.ImageExporter imageExporter = ImageExport.CreateExporter();
		/// <summary>
		/// Picks the interpolation options and the resample mode from the group's anti-alias and
		/// resampling settings for each band export.
		/// </summary>
		internal InterpolationSelector interpolations = new InterpolationSelector();
		/// <summary>
		/// Page unit of the target, saved by BeginDraw and restored by EndDraw.
		/// </summary>
		internal GraphicsUnit pageUnit = GraphicsUnit.Display;
		/// <summary>
		/// Device rectangle of the most recently drawn raster band. RenderPage passes its left and
		/// top to annotation rendering.
		/// </summary>
		internal ImGearRectangle lastRect = new ImGearRectangle();

		#endregion

		/// <summary>
		/// Builds a key of the form ig followed by the 32 hex digits of a new GUID with no hyphens,
		/// giving a new string for each call.
		/// </summary>
		internal static string CreateUniqueKey()
		{
			Guid id = Guid.NewGuid();
			return "ig" + id.ToString("N");
		}

		#region properties region

		/// <summary>
		/// Gets or sets the DICOM display settings used when the page is drawn.
		/// </summary>
		public IImGearDICOMDisplaySettings DICOMDisplaySettings
		{
			get
			{
				return dicomSettings;
			}
			set
			{
				dicomSettings = value;
			}

		}
        
		/// <summary>
		/// Gets or sets the display look-up table. Only RGB look-up tables are accepted.
		/// </summary>
		public ImGearMultichannelLUT LUT
		{
			get
			{
				return colorLookup;
			}
			set
			{
				// Only an ImGearRGBLUT is stored. Any other table type, and null, leave the
				// current table as it is, so this setter cannot clear the LUT.
				ImGearRGBLUT rgbLtu = value as ImGearRGBLUT;
				if( rgbLtu != null )
				{
					colorLookup = value;
				}
			}
		}
		
		/// <summary>
		/// Applies look-up tables (<see cref="ImGearMultichannelLUT"/>) and contrast settings (<see cref="IImGearContrastSettings"/>)
		/// to the current display.
		/// </summary>
		/// <param name="colorLUT">Sets the color look-up table.</param>
		/// <param name="contrastSettings">Contrast settings.</param>
		/// <remarks>
		/// <para>This function applies the contrast and gamma settings to the channels of the display look-up table
		/// that have 8 bit input and 8 bit output.</para>
		/// </remarks>
		public void UpdateLUT(ImGearMultichannelLUT colorLUT, IImGearContrastSettings contrastSettings)
		{
			// The stored display table must already exist, because both the channel copy and the
			// contrast adjustment write into it rather than replacing it.
			if (colorLookup == null)
			{
				ImGearException.ThrowError(ImGearErrorCodes.INVALID_LOOK_UP_TABLE,
					"Display lookup table was not set.");
			}
			// A null colorLUT skips the copy and only the contrast settings are applied. A table
			// with a different channel count is rejected before any channel is touched.
			if (colorLUT != null)
			{
				if (colorLookup.ChannelCount != colorLUT.ChannelCount)
				{
					ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE,
						"colorLUT parameter has incompatible channel count.");
				}
				// copy channels
				for (int index = 0; index < colorLookup.ChannelCount; index++)
				{
					// replace the existing channel LUT
					colorLookup[index].CopyFrom(colorLUT[index]);
				}
			}
			// check the contrast parameters
			if (contrastSettings != null)
			{
				// A negative gamma is rejected. Zero is allowed; Math.Pow then maps every positive
				// value to 255.
				if (contrastSettings.Gamma < 0)
				{
					ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE,
						       "Gamma parameter is out of limits.");
				}
				// The magnitude of the contrast scales the entries. Its sign only decides, further
				// down, whether the rebuilt table is written forwards or reversed.
				double contrast = contrastSettings.Contrast;
				if (contrast < 0)
				{
					contrast = -contrastSettings.Contrast;
				}
				// Only full tables that map 8-bit input to 8-bit output are rebuilt, because the
				// loop assumes exactly 256 byte entries. Other channels keep their data.
				for (int ch = 0; ch < colorLookup.ChannelCount; ch++)
				{
					// adjust only 1->1 channels
					if (colorLookup[ch] is ImGearFullLUT && colorLookup[ch].InputDepth == 8 && colorLookup[ch].OutputDepth == 8)
					{
						ImGearFullLUT chLUT = (ImGearFullLUT)colorLookup[ch];
						// temporary LUT where the contrast and brightness are applied
						byte[] tempLUT = new byte[256];
						for (int inVal = 0; inVal < 256; inVal++)
						{
							// apply contrast and brightness
							double newVal = contrast * chLUT[inVal] + contrastSettings.Brightness;
							// Math.Pow returns NaN for a negative base with a non-integer
							// exponent, so a negative value becomes zero when gamma has a
							// fractional part. With an integer gamma the power is taken and the
							// clamp below handles the result. Example: contrast 1, brightness 0,
							// gamma 2 and an entry of 100 give 255 × (100/255)² ≈ 39.2, which is
							// stored as 39.
							if (newVal < 0 && contrastSettings.Gamma - (int)(contrastSettings.Gamma) > 0)
							{
								newVal = 0;
							}
							else
							{
								// apply gamma
								newVal = 255 * Math.Pow((newVal / 255.0), contrastSettings.Gamma);
							}
							// The clamp keeps the byte cast below within 0..255. The cast then
							// drops any fraction.
							newVal = (newVal < 0) ? 0 : ((newVal > 255) ? 255 : newVal); // sometimes overflow occurs

							// A positive contrast keeps the entry order. A zero or negative
							// contrast writes each result to the mirrored index, so with contrast
							// -1 the value computed for input 0 lands in entry 255 and the table
							// is inverted.
							if (contrastSettings.Contrast > 0) 
							{
							    tempLUT[inVal] = (byte)newVal;
							}
							else 
							{
								tempLUT[255 - inVal] = (byte)newVal;
							}
						} // for each input value
						// Results go through a temporary array first. In the reversed case each
						// result is written to index 255 - inVal, which would overwrite entries of
						// chLUT that have not yet been read.
						for (int index = 0; index < 256; index++)
						{
							chLUT[index] = tempLUT[index];
						} // save the new LUT
					}
				}
			}
		} // UpdateLUT
        
        internal string Name
        {
            get
            {
                return displayName;
            }
        }

		/// <summary>
		/// Gets the display channels of the page.
		/// </summary>
		public ImGearDisplayChannels Channels
		{
			get
			{
				return channels;
			}
		}

		#endregion

		#region local methods region

		/// <summary>
		/// Shared initialisation for every constructor. It first requires the core licence feature,
		/// then resets the stored layout and scroll state. Display channels are created only when a
		/// page is already assigned, so a display built without a page has none until Page is set.
		/// </summary>
		internal void Construct()
		{
			// check the license 
			ImGearLicense.RequireFeature(ImGearLicenseFeature.CORE, "Core component");

			// init display group
			displayGroup.ResetToDefaults();

			// init scroll info
			scrollInfo.InitToDefault();

			if (currentPage != null)
			{
				channels = new ImGearDisplayChannels(currentPage.DIB);
			}
		}

		/// <summary>
		/// Places the image inside the window rectangle, working in the unrotated frame. It returns
		/// false when either input rectangle is empty. Otherwise outImgRect receives the image's
		/// device rectangle shifted by the scroll positions, and resultZoomH and resultZoomV
		/// receive the displayed size divided by the source size. When ioClipRect is not empty, it
		/// is cut to the image, and outOffsetRect receives the clipped area relative to the image's
		/// top-left corner.
		/// </summary>
		private bool UpdateDeviceRectangle(ImGearPage page, bool useImgRes, IImGearRectangle imgRect, IImGearRectangle wndRect,
			ref ImGearRectangle ioClipRect, ImGearFitModes fitMode,
			ImGearAlignmentHModes horzAlign,
			ImGearAlignmentVModes vertAlign,
			Boolean aspectFixed, double aspectValue,
			bool zoomHFixed, bool zoomVFixed,
			double zoomHValue, double zoomVValue,
			ImGearScrollInfo scrollInfo,
			ref ImGearRectangle outImgRect,
			ref ImGearRectangle outOffsetRect,
			ref double resultZoomH, 
			ref double resultZoomV
			)
		{
			long width;
			long height;
			long outDevRectLeft;
			long outDevRectTop;
			double curZoomH = zoomHValue;
			double curZoomV = zoomVValue;
			// aspectValue multiplies the image's width-to-height ratio in every fit computation
			// below; a value of 1 keeps the source proportions.
			double zoom = aspectValue;
			// Source width over height, for example 800×600 gives 1.333.
			double imgAspect = ((double)imgRect.Width)/((double)imgRect.Height);
			 
			outDevRectLeft = wndRect.Left;
			outDevRectTop = wndRect.Top;
			width = wndRect.Width;
			height = wndRect.Height;
			
			// taking into account the image resolution
			if (useImgRes == true)
			{
				int xNu = page.DIB.ImageResolution.XNumerator;
				int xDe = page.DIB.ImageResolution.XDenominator;
				int yNu = page.DIB.ImageResolution.YNumerator;
				int yDe = page.DIB.ImageResolution.YDenominator;
				// Resolution changes the aspect only when both numerators are positive. The ratio
				// is vertical over horizontal resolution, so with 200 units horizontally and 100
				// vertically an 800×600 image gets an aspect of 0.667 instead of 1.333.
				if (xNu > 0  && yNu > 0  )
				{
					double ratio = ((double)yNu/(double)yDe )/((double)xNu/(double)xDe);
					// Negative resolution values would give a negative ratio, so its magnitude is
					// used.
					if ( ratio < 0 ) 
					{
						ratio = -ratio;
					}
					imgAspect *= ratio;
				}
			}
			
			// validate parameter
			if (imgRect.IsEmpty() || wndRect.IsEmpty() ) 
			{
				return false;
			}

			// launch computation
			if ((aspectFixed == true) || (fitMode == ImGearFitModes.ACTUAL_SIZE )) 
			{			
				//////////////////////
				// fit mode & align //
				//////////////////////
				if (aspectFixed == true && fitMode != ImGearFitModes.ACTUAL_SIZE)
				{
					if (zoomHFixed == true)
					{
						fitMode = ImGearFitModes.FIT_TO_WIDTH;
					}
				}
				// Best fit picks the axis that limits the image. Example: an 800×600 image with
				// aspect value 1 in a 400×400 window compares 1.333 against 1.0, so it fits to
				// width. The width becomes 400 and the height (long)(400 / 1.333 + 0.5) = 300;
				// centred vertical alignment then moves the top down by 50.
				if (fitMode == ImGearFitModes.BEST_FIT)
				{
					// determine the fit mode
					if ( imgAspect*zoom < (double)wndRect.Width/(double)wndRect.Height )
					{
						fitMode = ImGearFitModes.FIT_TO_HEIGHT;
					}
					else
					{
						fitMode = ImGearFitModes.FIT_TO_WIDTH;
					}
				}
				switch (fitMode)
				{
				case ImGearFitModes.FIT_TO_WIDTH:
					// A fixed horizontal zoom sets the width from the image width; without it the
					// width fills the window. The height always follows from the width and the
					// adjusted aspect, rounded to the nearest pixel by adding 0.5.
					if(zoomHFixed == true)
					{
						width = (long)((curZoomH)*(double)imgRect.Width + 0.5);
					}
					else
					{
                        width = wndRect.Width;
					}
					height = (long)(width / ( imgAspect*zoom ) + 0.5);
					break;
				case ImGearFitModes.FIT_TO_HEIGHT:
					// The height fills the window, and the width follows from it through the
					// adjusted aspect.
					height = wndRect.Height;
					width = (long)(height * imgAspect * zoom + 0.5);
					break;
				case ImGearFitModes.ACTUAL_SIZE:
					// At actual size, each axis uses its fixed zoom if it has one, or else the
					// source size.
					if(zoomHFixed == true)
					{
						width = (long)((curZoomH)*(double)imgRect.Width + 0.5);
					}
					else
					{
						width = imgRect.Width;
					}
					if(zoomVFixed == true)
					{
						height = (long)((curZoomV)*(double)imgRect.Height + 0.5);
					}
					else
					{
						height = imgRect.Height;
					}
					break;
				}
				/////////////////
				// align image //
				/////////////////
				switch (horzAlign)
				{
				case ImGearAlignmentHModes.CENTER :
					outDevRectLeft += (wndRect.Width - width) / 2;
					break;
				case ImGearAlignmentHModes.RIGHT :
					outDevRectLeft += wndRect.Width - width;
					break;
				case ImGearAlignmentHModes.LEFT : // no change
					break;
				}
				switch (vertAlign)
				{
				case ImGearAlignmentVModes.TOP :
					break;
				case ImGearAlignmentVModes.CENTER :
					outDevRectTop += (wndRect.Height - height) / 2;
					break;
				case ImGearAlignmentVModes.BOTTOM :
					outDevRectTop += wndRect.Height - height;
					break;
				}

			} 
			else 
			{	/////////////////////////////// 
				// zoom x and (or) y axis
				if (zoomHFixed == true)
				{
					width = (long)((curZoomH)*(double)imgRect.Width + 0.5);
					switch (horzAlign)
					{
					case ImGearAlignmentHModes.LEFT :
						break;
					case ImGearAlignmentHModes.CENTER :
						outDevRectLeft += (wndRect.Width - width) / 2;
						break;
					case ImGearAlignmentHModes.RIGHT :
						outDevRectLeft += wndRect.Width - width;
						break;
					}
				}
				if (zoomVFixed == true)
				{
					height = (long)((curZoomV)*(double)imgRect.Height + 0.5);
					switch (vertAlign)
					{
					case ImGearAlignmentVModes.TOP :
						break;
					case ImGearAlignmentVModes.CENTER :
						outDevRectTop += (wndRect.Height - height) / 2;
						break;
					case ImGearAlignmentVModes.BOTTOM :
						outDevRectTop += wndRect.Height - height;
						break;
					}
				}
			}

			// save results
			outDevRectLeft -= scrollInfo.Horizontal.Pos;
			// Both offsets have the scroll position subtracted, so the image moves against the
			// scroll direction: a vertical position of 100 moves it 100 pixels up.
			outDevRectTop -= scrollInfo.Vertical.Pos;
			// Right and bottom are inclusive, which is why one is subtracted from left plus width.
			outImgRect.Left = (int)outDevRectLeft;
			outImgRect.Top = (int)outDevRectTop;
			outImgRect.Right = outImgRect.Left + (int)width - 1;
			outImgRect.Bottom = outImgRect.Top + (int)height - 1;
			// The effective zoom is the final size over the source size, so a width of 400 from an
			// 800-pixel image gives 0.5. This is how the fit modes report the zoom they chose.
			resultZoomH = (double)width / imgRect.Width;
			resultZoomV = (double)height / imgRect.Height;

			// clip against the image rectangle and compute the offset inside the image
			if (!ioClipRect.IsEmpty())
			{
				// The clip area is cut to the placed image and then expressed relative to the
				// image's top-left, so callers know which part of the scaled image is visible.
				ioClipRect.Intersect((IImGearRectangle)outImgRect);
				outOffsetRect.Left = ioClipRect.Left - outImgRect.Left;
				outOffsetRect.Top = ioClipRect.Top - outImgRect.Top;
				outOffsetRect.Right = outOffsetRect.Left + ioClipRect.Width - 1;
				outOffsetRect.Bottom = outOffsetRect.Top + ioClipRect.Height - 1;
			}
			
			return true;
		}

		/// <summary>
		/// Pushes scroll ranges to the view and decides which bars should show. Bit 1 of the flag
		/// values stands for the horizontal bar and bit 2 for the vertical one. The old value
		/// reflects the bars the view shows now; the new value reflects the bars the content needs.
		/// outCalcAgain is set when the two differ, because showing or hiding a bar resizes the
		/// client area and the layout must be computed again.
		/// </summary>
		private void UpdateScrollBars(ImGearPage page, IImGearScrollableView viewImpl, 
			IGraphicsTarget graphics, 
			ImGearScrollBarModes scrollModeH,
			ImGearScrollBarModes scrollModeV,
			ref ImGearScrollInfo ioScrollInfo,
			ref bool outCalcAgain)
		{
			ImGearScrollInfo topDisplRelScrollInfo = new ImGearScrollInfo();
			topDisplRelScrollInfo.InitToDefault();

			//
			// solve scroll bars
			//
			bool curHScrollBarVisible = viewImpl.IsScrollBarVisible(ImGearScrollBarType.HORIZONTAL);
			bool curVScrollBarVisible = viewImpl.IsScrollBarVisible(ImGearScrollBarType.VERTICAL);

			bool makeHScrollVisible = true;
			bool makeVScrollVisible = true;
			bool needToLowerHScroll;

			unchecked 
			{
				long oldG_DSPL_SCRL_HANDLE_Flags = 0;
				
				if (curHScrollBarVisible)
				{
					oldG_DSPL_SCRL_HANDLE_Flags |= 1;
				}
				if (curVScrollBarVisible)
				{
					oldG_DSPL_SCRL_HANDLE_Flags |= 2;
				}
		
				long newG_DSPL_SCRL_HANDLE_Flags = oldG_DSPL_SCRL_HANDLE_Flags;

				// A non-zero range means the content overflows horizontally. Unless the mode
				// disables the bar, the bar is needed. The view is updated only when its position
				// or maximum differ from the computed values, shifted so the range starts at zero.
				// Example: min -50, max 300 and position 20 become min 0, max 350 and position 70.
				if (ioScrollInfo.Horizontal.Max - ioScrollInfo.Horizontal.Min != 0)
				{
					if ((scrollModeH & ImGearScrollBarModes.SCROLLBAR_DISABLE) == 0)
					{
						newG_DSPL_SCRL_HANDLE_Flags |= 1;
						GetScrollInfo(viewImpl, IGDisplScroll.Horizontal, ref topDisplRelScrollInfo);
						if (topDisplRelScrollInfo.Horizontal.Pos != 
							ioScrollInfo.Horizontal.Pos - ioScrollInfo.Horizontal.Min
							|| topDisplRelScrollInfo.Horizontal.Max
							!= ioScrollInfo.Horizontal.Max - ioScrollInfo.Horizontal.Min)
						{
							topDisplRelScrollInfo.Horizontal.Min = 0;
							topDisplRelScrollInfo.Horizontal.Pos= ioScrollInfo.Horizontal.Pos - ioScrollInfo.Horizontal.Min;
							topDisplRelScrollInfo.Horizontal.Max = ioScrollInfo.Horizontal.Max - ioScrollInfo.Horizontal.Min;
							topDisplRelScrollInfo.Horizontal.Page = ioScrollInfo.Horizontal.Page;
							
							needToLowerHScroll = ((oldG_DSPL_SCRL_HANDLE_Flags | 1) == 0);
							
							SetScrollInfo(viewImpl, IGDisplScroll.Horizontal, topDisplRelScrollInfo, needToLowerHScroll);
						}
					}
				}
				else
				{
					// With no overflow, an enabling mode keeps the bar shown anyway, a mode
					// without the disable bit hides it, and a disabling mode leaves its visibility
					// as it was. In all three cases the bar is disabled later through
					// makeHScrollVisible.
					if ((scrollModeH & ImGearScrollBarModes.SCROLLBAR_ENABLE) != 0)
					{
						newG_DSPL_SCRL_HANDLE_Flags |= 1;
					}
					else if ((scrollModeH & ImGearScrollBarModes.SCROLLBAR_DISABLE) == 0)
					{
						newG_DSPL_SCRL_HANDLE_Flags &= ~((long)1);
					}
					makeHScrollVisible = false;
				}
		
		
				// The vertical bar follows the same rules, using bit 2.
				if (ioScrollInfo.Vertical.Max - ioScrollInfo.Vertical.Min != 0)
				{
					if ((scrollModeV & ImGearScrollBarModes.SCROLLBAR_DISABLE) == 0)
					{
						newG_DSPL_SCRL_HANDLE_Flags |= 2;
						GetScrollInfo(viewImpl, IGDisplScroll.sbVERT, ref topDisplRelScrollInfo);
						if (topDisplRelScrollInfo.Vertical.Pos != ioScrollInfo.Vertical.Pos - ioScrollInfo.Vertical.Min
							|| topDisplRelScrollInfo.Vertical.Max != ioScrollInfo.Vertical.Max - ioScrollInfo.Vertical.Min)
						{
							topDisplRelScrollInfo.Vertical.Min = 0;
							topDisplRelScrollInfo.Vertical.Pos= ioScrollInfo.Vertical.Pos - ioScrollInfo.Vertical.Min;
							topDisplRelScrollInfo.Vertical.Max = ioScrollInfo.Vertical.Max - ioScrollInfo.Vertical.Min;
							topDisplRelScrollInfo.Vertical.Page = ioScrollInfo.Vertical.Page;
							needToLowerHScroll = ((oldG_DSPL_SCRL_HANDLE_Flags | 2) == 0);
							
							SetScrollInfo(viewImpl, IGDisplScroll.sbVERT, topDisplRelScrollInfo, needToLowerHScroll );
						}
					}
				}
				else
				{
					
					if ((scrollModeV & ImGearScrollBarModes.SCROLLBAR_ENABLE) != 0)
					{
						newG_DSPL_SCRL_HANDLE_Flags |= 2;
					}
					else if ((scrollModeV & ImGearScrollBarModes.SCROLLBAR_DISABLE) == 0)
					{
						newG_DSPL_SCRL_HANDLE_Flags &= ~((long)2);
					}
					makeVScrollVisible = false;
				}
		
				//
				// calculate size of scroll bars
				//
				if ((oldG_DSPL_SCRL_HANDLE_Flags & 1) != 0 && (newG_DSPL_SCRL_HANDLE_Flags & 1) == 0 ||
					(oldG_DSPL_SCRL_HANDLE_Flags & 2) != 0 && (newG_DSPL_SCRL_HANDLE_Flags & 2) == 0)
				{
					AT_DISPLAY_GROUP tmpDisplGroup = new AT_DISPLAY_GROUP();
					ImGearRectangle tmpRect;
					ImGearScrollInfo oldScrollInfo = ioScrollInfo;
					ImGearScrollInfo scrollInfo = ioScrollInfo;
	
                    tmpDisplGroup.ResetToDefaults();
                    ImGearRectangle tmpSum2 = new ImGearRectangle();
                    double hhh = 0, vvv = 0; 
                    ImGearRectangle tmpSum4 = new ImGearRectangle();
                    ImGearRectangle tmpSum5 = new ImGearRectangle();
                    tmpSum5.Empty();

					// The scratch group gets its area through GetViewRect, adjusted for the new
					// flag value, so the recomputation measures the client area as it would be
					// after the change.
					PrepareGroup(page, viewImpl, null, graphics, ref tmpDisplGroup, true, newG_DSPL_SCRL_HANDLE_Flags);
				
					tmpRect = (ImGearRectangle)tmpDisplGroup.DeviceRect;
					
					CalcRectSizePos(ref tmpDisplGroup, tmpRect, null, ref scrollInfo);
					
					UpdateDeviceRectangle(
						page, tmpDisplGroup.UseImageResolution, tmpDisplGroup.ImageRect, tmpDisplGroup.DeviceRect, 
						ref tmpSum5, tmpDisplGroup.FitMode, 
						tmpDisplGroup.H_Alignment, tmpDisplGroup.V_Alignment,
						tmpDisplGroup.AspectRatio.Fixed, tmpDisplGroup.AspectRatio.Value,
						tmpDisplGroup.m_ZoomH.Fixed, tmpDisplGroup.m_ZoomV.Fixed,
						tmpDisplGroup.m_ZoomH.Value, tmpDisplGroup.m_ZoomV.Value,
						scrollInfo, 
						ref tmpSum2, ref tmpSum4, 
						ref hhh, ref vvv 
						);
				
					///////////////////////
					// align image //
					///////////////////////
					CalcDisplayRect(
						tmpDisplGroup.Orientation.Value, tmpRect,
						ref tmpSum2);
	
                    CalcClipRect(tmpDisplGroup.ClipRect, tmpSum2, ref oldScrollInfo);			
					
					if (oldScrollInfo.Horizontal.Max - oldScrollInfo.Horizontal.Min != 0)
					{
						if ((scrollModeH & ImGearScrollBarModes.SCROLLBAR_DISABLE) == 0)
						{
							newG_DSPL_SCRL_HANDLE_Flags |= 1;
						}
					}
					
					if (oldScrollInfo.Vertical.Max - oldScrollInfo.Vertical.Min != 0)
					{
						if ((scrollModeV & ImGearScrollBarModes.SCROLLBAR_DISABLE) == 0)
						{
							newG_DSPL_SCRL_HANDLE_Flags |= 2;
						}
					}
	
				}

				//
				// change scroll bar visibility
				//
				if ((oldG_DSPL_SCRL_HANDLE_Flags & 1) != (newG_DSPL_SCRL_HANDLE_Flags & 1))
				{
					ModifyStyle(viewImpl, IGDisplScroll.Horizontal, ((newG_DSPL_SCRL_HANDLE_Flags & 1) == 0 ) ? false : true);
				}
				
				if ((oldG_DSPL_SCRL_HANDLE_Flags & 2) != (newG_DSPL_SCRL_HANDLE_Flags & 2))
				{
					ModifyStyle(viewImpl, IGDisplScroll.sbVERT, ((newG_DSPL_SCRL_HANDLE_Flags & 2) == 0 ) ? false : true);
				}
				
				EnableScrollBar(viewImpl, IGDisplScroll.Horizontal, makeHScrollVisible);
				EnableScrollBar(viewImpl, IGDisplScroll.sbVERT, makeVScrollVisible);

				// Any change in the bar set means the client area changed, so the caller must lay
				// out again.
				if (oldG_DSPL_SCRL_HANDLE_Flags != newG_DSPL_SCRL_HANDLE_Flags)
				{
					outCalcAgain = true;
				}
				else
				{
					outCalcAgain = false;
				}
			} // unchecked
		} // UpdateScrollBars
	
		/// <summary>
		/// Computes the full layout used for drawing and coordinate conversion. Each pass starts
		/// from the stored scroll state, clips the device rectangle to the target's visible area,
		/// maps the group into the unrotated frame, places the image and rotates the results back.
		/// With a view, it then recomputes the scroll ranges and bars. Passes repeat while
		/// UpdateScrollBars reports changed bars, up to four times. Without a view a single pass is
		/// made.
		/// </summary>
		internal void ComputeClippedLayout(ImGearPage page, IImGearScrollableView viewImpl,
			IGraphicsTarget graphics, 
			ref AT_DISPLAY_GROUP ioDisplGroup, 
			ref ImGearRectangle outImageRect, 
			ref ImGearRectangle outDisplayRect, 
			ref ImGearRectangle outAdjDeviceRect, 
			ref ImGearRectangle outClipRect, 
			ref ImGearRectangle outImageClipRect
			)
		{
			ImGearScrollInfo topScrollInfo = new ImGearScrollInfo();
			topScrollInfo.InitToDefault();
			ImGearScrollInfo curScrollInfo = new ImGearScrollInfo();
			curScrollInfo.InitToDefault();

			ImGearRectangle startTmpRect = new ImGearRectangle();
			ImGearRectangle clipRect = new ImGearRectangle();
			ImGearRectangle startDevRect = new ImGearRectangle();
			ImGearRectangle localResultPageImageRect = new ImGearRectangle();
			ImGearRectangle localResultPageDevRect = new ImGearRectangle();
			ImGearRectangle offsetRect = new ImGearRectangle();

			bool calcAgain = true;
			int attempts;
			double zoomHValue = 0, zoomVValue = 0;

			// The limit of four passes ends the loop even if the bar set keeps changing from one
			// pass to the next.
			for (attempts = 0; attempts < 4 && calcAgain != false; attempts++)
			{
				////////////////////////////////////////
				// save the current scroll settings
				topScrollInfo = scrollInfo;
				curScrollInfo = topScrollInfo;

				// The drawable area is the target's visible clip bounds, or an empty rectangle
				// without a target. It is then cut to the group's clip rectangle.
				GetAdjDeviceRect(ioDisplGroup, viewImpl, graphics, ref startTmpRect);
                startTmpRect.Intersect(ioDisplGroup.ClipRect);
                clipRect = startTmpRect;
				startDevRect.CopyFrom(ioDisplGroup.DeviceRect);

                IImGearRectangle startTmpRect2 = new ImGearRectangle();
				startTmpRect2.CopyFrom((IImGearRectangle)clipRect);

				// CalcRectSizePos rewrites the group into the unrotated frame in place, covering
				// the device rectangle, fit mode, zooms and alignment. It also rewrites the clip
				// copy and the scroll positions. The group's device rectangle is restored from
				// startDevRect after the loop.
				CalcRectSizePos(ref ioDisplGroup, startDevRect, startTmpRect2, ref curScrollInfo);
            
                clipRect.CopyFrom(startTmpRect2);

				// compute device clip rectangle & offsets
				UpdateDeviceRectangle(page, ioDisplGroup.UseImageResolution, ioDisplGroup.ImageRect, ioDisplGroup.DeviceRect,
					ref clipRect, ioDisplGroup.FitMode,
					ioDisplGroup.H_Alignment, ioDisplGroup.V_Alignment,
					ioDisplGroup.AspectRatio.Fixed, ioDisplGroup.AspectRatio.Value,
					ioDisplGroup.m_ZoomH.Fixed, ioDisplGroup.m_ZoomV.Fixed,
					ioDisplGroup.m_ZoomH.Value, ioDisplGroup.m_ZoomV.Value,
					curScrollInfo,
					ref localResultPageImageRect, 
					ref offsetRect, ref zoomHValue, ref zoomVValue);

				// At this point the clip area is still in the unrotated frame, which is the form
				// DrawPage splits into bands.
				outImageClipRect = clipRect;
				localResultPageDevRect = localResultPageImageRect;

                // The clip area and the placed image are both rotated from the unrotated frame
                // into screen orientation, about the original device rectangle.
                CalcDisplayRect(
					ioDisplGroup.Orientation.Value, startDevRect,
					ref clipRect);
                CalcDisplayRect(
					ioDisplGroup.Orientation.Value, startDevRect,
					ref localResultPageDevRect);

				if (viewImpl != null)
				{
					// CalcClipRect returns true when the ranges or the position differ from the
					// stored ones, for example after a zoom change. Placement is then redone with
					// the corrected positions, converted to the unrotated frame, so the drawn
					// image matches the new scroll state.
					if (CalcClipRect(ioDisplGroup.ClipRect, localResultPageDevRect, ref topScrollInfo))
					{
						curScrollInfo = topScrollInfo;

						CalcScrollInfoForOrientationMode(ioDisplGroup.Orientation.Value, ref curScrollInfo);

						clipRect = startTmpRect;
						CalcDisplayRectRev(ioDisplGroup.Orientation.Value, startDevRect, ref clipRect);

						UpdateDeviceRectangle(page, ioDisplGroup.UseImageResolution, ioDisplGroup.ImageRect, ioDisplGroup.DeviceRect,
							ref clipRect, ioDisplGroup.FitMode,
							ioDisplGroup.H_Alignment, ioDisplGroup.V_Alignment,
							ioDisplGroup.AspectRatio.Fixed, ioDisplGroup.AspectRatio.Value,
							ioDisplGroup.m_ZoomH.Fixed, ioDisplGroup.m_ZoomV.Fixed,
							ioDisplGroup.m_ZoomH.Value, ioDisplGroup.m_ZoomV.Value,
							curScrollInfo,
							ref localResultPageImageRect, 
							ref offsetRect, ref zoomHValue, ref zoomVValue);
						localResultPageDevRect = localResultPageImageRect;
						outImageClipRect = clipRect;

						CalcDisplayRect(ioDisplGroup.Orientation.Value, startDevRect, 
							ref clipRect);
						CalcDisplayRect(ioDisplGroup.Orientation.Value, startDevRect, 
							ref localResultPageDevRect);

						CalcClipRect(ioDisplGroup.ClipRect, localResultPageDevRect, ref topScrollInfo);

						// The corrected state becomes the stored scroll state for later calls.
						scrollInfo = topScrollInfo;
					}
					// Bars are synced even when the ranges did not change. If the bar set changed,
					// the group is rebuilt from the stored state so the next pass measures the new
					// client area.
					UpdateScrollBars(page, viewImpl, graphics, ioDisplGroup.m_ScrollMode_H, ioDisplGroup.m_ScrollMode_V, ref topScrollInfo, ref calcAgain);

					if (calcAgain)
					{
						PrepareGroup(page, viewImpl, null, graphics, ref ioDisplGroup, false, 0L);
					}
				}
				else
				{
					// Without a view there are no bars to adjust, so one pass is enough.
					calcAgain = false;
				}
			}
			// update display group
			ioDisplGroup.DeviceRect.CopyFrom((IImGearRectangle)startDevRect);
			// Outputs are as follows. The image rectangle is in the unrotated frame. The display
			// rectangle is the same rectangle in screen orientation. The adjusted device rectangle
			// is the visible drawable area. The clip rectangle is the clipped drawing area on
			// screen. The image clip rectangle is that area in the unrotated frame.
			outImageRect = localResultPageImageRect;
			outDisplayRect = localResultPageDevRect;
			outAdjDeviceRect = startTmpRect;
			outClipRect = clipRect;

		} // ComputeClippedLayout
		
		/// <summary>
		/// Derives scroll ranges from where the image lies relative to the visible area. The
		/// position is added back to find the image's unscrolled place. min is minus the amount by
		/// which the image extends past the area's left edge, max is how far it extends past the
		/// right edge, and the page is the area's width. Example: an area at 0 with width 400 and
		/// an image at -100 with width 1000 at position 100 give min 0, max 600 and page 400.
		/// </summary>
		private bool CalcClipRect(IImGearRectangle inAreaRect, ImGearRectangle inMainR, ref ImGearScrollInfo outScrollInfo)
		{
			long max;
			long min;
			long pos;
			long max_val;
			long min_val;
			long pos_val;
			ImGearScrollInfo old_scroll_info = outScrollInfo;
            bool result;

			// solve x
			min = inAreaRect.Left - (inMainR.Left + outScrollInfo.Horizontal.Pos);
			if (min < 0)
			{
				min = 0;
			}
			min = -min;

			max = (inMainR.Left + inMainR.Width + outScrollInfo.Horizontal.Pos - (inAreaRect.Left + inAreaRect.Width));
			if (max < 0)
			{
				max = 0;
			}
			pos = outScrollInfo.Horizontal.Pos;
			// When a previous range exists and differs from the new one, the position is rescaled
			// so the same fraction of the content stays at the area's centre. Example: an old
			// range of 0..600 with width 400 and position 100 puts the centre at 300 of 1000, a
			// fraction of 0.3. A new range of 0..1000 gives 1400 × 0.3 - 200 + 0.5 = 220.5, which
			// truncates to 220.
			if (outScrollInfo.Horizontal.Max - outScrollInfo.Horizontal.Min != 0)
			{
				if (!(outScrollInfo.Horizontal.Max == max && outScrollInfo.Horizontal.Min == min))
				{
					double ps = ((double)(outScrollInfo.Horizontal.Pos + inAreaRect.Width / 2 - outScrollInfo.Horizontal.Min)) / ((double)((outScrollInfo.Horizontal.Max - outScrollInfo.Horizontal.Min + inAreaRect.Width)));
					pos = (long)(min + (max - min + inAreaRect.Width) * ps - inAreaRect.Width / 2.0 + 0.5);
				}
			}
			outScrollInfo.Horizontal.Min = (int)min;
            // The position is finally clamped into the new range.
            outScrollInfo.Horizontal.Pos = (int)(Math.Min(Math.Max(pos, min), max));
			outScrollInfo.Horizontal.Max = (int)max;
			outScrollInfo.Horizontal.Page = inAreaRect.Width;

			// solve y
			min_val = -Math.Max(inAreaRect.Top - (inMainR.Top + outScrollInfo.Vertical.Pos), 0); 
			
			max_val = Math.Max(inMainR.Top + inMainR.Height + outScrollInfo.Vertical.Pos - (inAreaRect.Top + inAreaRect.Height), 0);

			pos_val = outScrollInfo.Vertical.Pos;

			if (outScrollInfo.Vertical.Max - outScrollInfo.Vertical.Min != 0)
			{
				if (!(outScrollInfo.Vertical.Max == max_val && outScrollInfo.Vertical.Min == min_val))
				{
                    double ps = ((double)(outScrollInfo.Vertical.Pos + inAreaRect.Height / 2.0 - outScrollInfo.Vertical.Min)) / (double)((outScrollInfo.Vertical.Max - outScrollInfo.Vertical.Min + inAreaRect.Height));
					pos_val = (long)(min_val + (max_val - min_val + inAreaRect.Height) * ps - inAreaRect.Height / 2.0 + 0.5);
				}
			}
			outScrollInfo.Vertical.Min = (int)min_val;
            outScrollInfo.Vertical.Pos = (int)Math.Min(Math.Max(pos_val, min_val), max_val);
			outScrollInfo.Vertical.Max = (int)max_val;
			outScrollInfo.Vertical.Page = inAreaRect.Height;

			// Comparing against the values on entry tells callers whether dependent layout must be
			// redone.
			result = outScrollInfo.Horizontal.Max != old_scroll_info.Horizontal.Max
				|| outScrollInfo.Horizontal.Min != old_scroll_info.Horizontal.Min
				|| outScrollInfo.Horizontal.Page != old_scroll_info.Horizontal.Page
				|| outScrollInfo.Horizontal.Pos != old_scroll_info.Horizontal.Pos
				|| outScrollInfo.Vertical.Max != old_scroll_info.Vertical.Max
				|| outScrollInfo.Vertical.Min != old_scroll_info.Vertical.Min
				|| outScrollInfo.Vertical.Page != old_scroll_info.Vertical.Page
				|| outScrollInfo.Vertical.Pos != old_scroll_info.Vertical.Pos;

			return result;

		} // CalcClipRect
		
		/// <summary>
		/// Computes scroll ranges for a prepared group, starting from the stored scroll state. It
		/// maps the group to the unrotated frame, places the image without clipping, rotates it
		/// back and measures it against the group's clip rectangle. The group stays rewritten into
		/// the unrotated frame afterwards, and the view's bars are not touched.
		/// </summary>
		private void CalcDisplayGroupScrollInfo(ImGearPage page, ref AT_DISPLAY_GROUP ioDisplGroup, ref ImGearScrollInfo outScrollInfo)
		{
			ImGearRectangle pageImageRect = new ImGearRectangle();
			ImGearRectangle tmpRect = new ImGearRectangle();
			double zoomHValue;
			double zoomVValue;
            ImGearScrollInfo tmpScrollInfo = new ImGearScrollInfo();
            tmpScrollInfo.InitToDefault();
            ImGearRectangle offsetRect = new ImGearRectangle();
            ImGearRectangle startTmpRect = new ImGearRectangle();
			
			// An empty clip rectangle makes UpdateDeviceRectangle skip its clipping step, which a
			// range computation does not need.
			startTmpRect.Empty();
			zoomHValue = zoomVValue = 1;

			outScrollInfo = scrollInfo;
			tmpScrollInfo = outScrollInfo;

			tmpRect.CopyFrom(ioDisplGroup.DeviceRect);
			
			CalcRectSizePos(ref ioDisplGroup, tmpRect, null, ref tmpScrollInfo);

			UpdateDeviceRectangle(
				page, ioDisplGroup.UseImageResolution, ioDisplGroup.ImageRect, ioDisplGroup.DeviceRect, 
				ref startTmpRect, ioDisplGroup.FitMode, 
				ioDisplGroup.H_Alignment, ioDisplGroup.V_Alignment,
				ioDisplGroup.AspectRatio.Fixed, ioDisplGroup.AspectRatio.Value,
				ioDisplGroup.m_ZoomH.Fixed, ioDisplGroup.m_ZoomV.Fixed,
				ioDisplGroup.m_ZoomH.Value, ioDisplGroup.m_ZoomV.Value,
				tmpScrollInfo, 
				ref pageImageRect, ref offsetRect, ref zoomHValue, ref zoomVValue
				);

			CalcDisplayRect(ioDisplGroup.Orientation.Value, tmpRect, ref pageImageRect);

			CalcClipRect(ioDisplGroup.ClipRect, pageImageRect, ref outScrollInfo);

		} // CalcDisplayGroupScrollInfo

		/// <summary>
		/// Reports the effective zoom the layout produces for a prepared group. Scroll positions
		/// are reset after the group is mapped, so placement runs without any scroll offset.
		/// </summary>
		private void CalcZoomValues(ImGearPage page, ref AT_DISPLAY_GROUP ioDisplGroup, ref double zoomHValue, ref double zoomVValue)
		{
			ImGearRectangle tmpRect = new ImGearRectangle();
			ImGearRectangle pageImageRect = new ImGearRectangle();
			ImGearScrollInfo tmpScrollInfo = new ImGearScrollInfo();
			tmpScrollInfo.InitToDefault();
			ImGearRectangle startTmpRect = new ImGearRectangle();
			ImGearRectangle offsetRect = new ImGearRectangle();

			tmpRect.CopyFrom(ioDisplGroup.DeviceRect);

			CalcRectSizePos(ref ioDisplGroup, tmpRect, null, ref tmpScrollInfo);

			tmpScrollInfo.InitToDefault();

			UpdateDeviceRectangle(
				page, ioDisplGroup.UseImageResolution, ioDisplGroup.ImageRect, ioDisplGroup.DeviceRect, 
				ref startTmpRect, ioDisplGroup.FitMode, 
				ioDisplGroup.H_Alignment, ioDisplGroup.V_Alignment,
				ioDisplGroup.AspectRatio.Fixed, ioDisplGroup.AspectRatio.Value,
				ioDisplGroup.m_ZoomH.Fixed, ioDisplGroup.m_ZoomV.Fixed,
				ioDisplGroup.m_ZoomH.Value, ioDisplGroup.m_ZoomV.Value,
				tmpScrollInfo, 
				ref pageImageRect, ref offsetRect, ref zoomHValue, ref zoomVValue
				);

			// Placement ran in the unrotated frame, so for quarter-turn orientations the
			// horizontal and vertical factors are swapped back to screen axes.
			switch (ioDisplGroup.Orientation.Value)
			{
				case ImGearOrientationModes.LEFT_TOP:
				case ImGearOrientationModes.RIGHT_TOP:
				case ImGearOrientationModes.RIGHT_BOTTOM:
				case ImGearOrientationModes.LEFT_BOTTOM:
				{
					double tmp;

					tmp = zoomHValue;
					zoomHValue = zoomVValue;
					zoomVValue = tmp;		
				}
				break;
			}

		} // CalcZoomValues

        /// <summary>
        /// Rewrites a group into the unrotated frame in which UpdateDeviceRectangle works. The
        /// device rectangle and the optional child rectangle are mapped back relative to
        /// inParentRect, and the scroll positions are reoriented. For quarter turns, fit to width
        /// and fit to height are exchanged, as are the fixed flags and zoom values of the two axes.
        /// Alignment is remapped last. The group is changed in place.
        /// </summary>
        private void CalcRectSizePos(ref AT_DISPLAY_GROUP ioDisplGroup, ImGearRectangle inParentRect, IImGearRectangle inoutChildRect, ref ImGearScrollInfo inoutScrollInfo)
        {
            double pom;
			ImGearRectangle tmpChildRect = new ImGearRectangle();

            tmpChildRect.CopyFrom(ioDisplGroup.DeviceRect);
            CalcDisplayRectRev(ioDisplGroup.Orientation.Value, inParentRect, ref tmpChildRect);
            ioDisplGroup.DeviceRect.CopyFrom((IImGearRectangle)tmpChildRect);

            if (inoutChildRect != null)
            {
                tmpChildRect.CopyFrom(inoutChildRect);
                CalcDisplayRectRev(ioDisplGroup.Orientation.Value, inParentRect, ref tmpChildRect);
                inoutChildRect.CopyFrom((IImGearRectangle)tmpChildRect);
            }
            CalcScrollInfoForOrientationMode(ioDisplGroup.Orientation.Value, ref inoutScrollInfo);

            switch (ioDisplGroup.Orientation.Value)
            {
                case ImGearOrientationModes.LEFT_TOP:
                case ImGearOrientationModes.RIGHT_TOP:
                case ImGearOrientationModes.RIGHT_BOTTOM:
                case ImGearOrientationModes.LEFT_BOTTOM:
                    {
                        if (ioDisplGroup.FitMode == ImGearFitModes.FIT_TO_WIDTH)
                        {
                            ioDisplGroup.FitMode = ImGearFitModes.FIT_TO_HEIGHT;
                        }
                        else if (ioDisplGroup.FitMode == ImGearFitModes.FIT_TO_HEIGHT)
                        {
                            ioDisplGroup.FitMode = ImGearFitModes.FIT_TO_WIDTH;
                        }
                        bool tmpHZoom = ioDisplGroup.m_ZoomH.Fixed;
                        ioDisplGroup.m_ZoomH.Fixed = ioDisplGroup.m_ZoomV.Fixed;
                        ioDisplGroup.m_ZoomV.Fixed = tmpHZoom;
                        
                        pom = ioDisplGroup.m_ZoomH.Value;
                        ioDisplGroup.m_ZoomH.Value = ioDisplGroup.m_ZoomV.Value;
                        ioDisplGroup.m_ZoomV.Value = pom;
                    }
                    break;
            }
            // Alignment is packed into one value: horizontal bits in the high nibble and vertical
            // bits in the low nibble, as the masks below read them. Quarter turns swap the
            // nibbles. An axis that gets flipped has its nibble mirrored, as 2 minus the value for
            // the low nibble or 0x20 minus it for the high nibble. TOP_LEFT and unknown modes
            // leave the value unchanged.
            int tmp = (int)ioDisplGroup.Layout.Alignment.Horizontal | (int)ioDisplGroup.Layout.Alignment.Vertical;


            switch (ioDisplGroup.Orientation.Value)
            {
                case ImGearOrientationModes.LEFT_TOP:
                    tmp = (tmp >> 4) | ((tmp << 4) & 0xF0);
                    break;
                case ImGearOrientationModes.RIGHT_TOP:
                    tmp = ((tmp & 0x0F) << 4) | (2 - (tmp >> 4));
                    break;
                case ImGearOrientationModes.TOP_RIGHT:
                    tmp = 0x20 - (tmp & 0xF0) | (tmp & 0x0F);
                    break;
                case ImGearOrientationModes.BOTTOM_RIGHT:
                    tmp = 0x20 - (tmp & 0xF0) | (2 - (tmp & 0x0F));
                    break;
                case ImGearOrientationModes.RIGHT_BOTTOM:
                    tmp = ((2 - (tmp & 0x0F)) << 4) | (2 - (tmp >> 4));
                    break;
                case ImGearOrientationModes.LEFT_BOTTOM:
                    tmp = ((2 - (tmp & 0x0F)) << 4) | (tmp >> 4);
                    break;
                case ImGearOrientationModes.BOTTOM_LEFT:
                    tmp = (tmp & 0xF0) | (2 - (tmp & 0x0F));
                    break;

                case ImGearOrientationModes.TOP_LEFT:
                default:
                    break;
            } // switch
            ioDisplGroup.Layout.Alignment.Horizontal =
                (ImGearAlignmentHModes)(tmp & 0xF0);
            ioDisplGroup.Layout.Alignment.Vertical =
                (ImGearAlignmentVModes)(tmp & 0x0F);
        } // CalcRectSizePos
		
		
        /// <summary>
        /// Maps a rectangle from the unrotated frame to screen orientation within inR. Quarter
        /// turns rotate the rectangle's corner about inR's centre and swap width and height; flips
        /// mirror it across inR. Example for TOP_RIGHT with inR at 0, width 100, and a rectangle at
        /// 10, width 20: the right edge 29 maps to 2 × 0 + 100 - 29 = 71, so the result spans 71 to
        /// 90.
        /// </summary>
        private void CalcDisplayRect(
            ImGearOrientationModes inMode, ImGearRectangle inR,
            ref ImGearRectangle outR)
        {
			int tmp;
			int centerX;
			int centerY;
			int x_0 = inR.Left;
			int y_0 = inR.Top;
			int w_0 = inR.Width;
			int h_0 = inR.Height;
			int x = outR.Left;
			int y = outR.Top;
			int w = outR.Width;
			int h = outR.Height;
			switch (inMode)
			{
				case ImGearOrientationModes.LEFT_TOP:
					centerX = x_0 + w_0 / 2;
					centerY = y_0 + h_0 / 2;
					tmp = centerX + (y - centerY);
					y = centerY + (x - centerX);
					x = tmp;
					tmp = w;
					w = h;
					h = tmp;
					break;
				case ImGearOrientationModes.RIGHT_TOP:
					centerX = x_0 + w_0 / 2;
					centerY = y_0 + h_0 / 2;
					y = y + h - 1;
					tmp = centerX + (centerY - y);
					y = centerY + (x - centerX);
					x = tmp;
					tmp = w;
					w = h;
					h = tmp;
					break;
				case ImGearOrientationModes.TOP_RIGHT:
					x = x + w - 1;
					x = 2 * x_0 + w_0 - x;
					break;
				case ImGearOrientationModes.BOTTOM_RIGHT:
					x = x + w - 1;
					x = 2 * x_0 + w_0 - x;
					y = y + h - 1;
					y = 2 * y_0 + h_0 - y;
					break;
				case ImGearOrientationModes.RIGHT_BOTTOM:
					centerX = x_0 + w_0 / 2;
					centerY = y_0 + h_0 / 2;
					x = x + w - 1;
					y = y + h - 1;
					tmp = centerX + (centerY - y);
					y = centerY + (centerX - x);
					x = tmp;
					tmp = w;
					w = h;
					h = tmp;
					break;
				case ImGearOrientationModes.LEFT_BOTTOM:
					centerX = x_0 + w_0 / 2;
					centerY = y_0 + h_0 / 2;
					x = x + w - 1;
					tmp = centerX + (y - centerY);
					y = centerY + (centerX - x);
					x = tmp;
					tmp = w;
					w = h;
					h = tmp;
					break;
				case ImGearOrientationModes.BOTTOM_LEFT:
					y = y + h - 1;
					y = 2 * y_0 + h_0 - y;
					break;

				case ImGearOrientationModes.TOP_LEFT:
				default:
					break;
			} // switch
			outR.Left = x;
			outR.Right = outR.Left + w - 1;
			outR.Top = y;
			outR.Bottom = outR.Top + h - 1;
		} // CalcDisplayRect
		
		/// <summary>
		/// Reverse mapping of CalcDisplayRect for the same inR, taking a screen-oriented rectangle
		/// back to the unrotated frame. It differs from the forward mapping only for RIGHT_TOP and
		/// LEFT_BOTTOM; the other modes are their own inverse.
		/// </summary>
		private void CalcDisplayRectRev(
			ImGearOrientationModes inMode, ImGearRectangle inR,
			ref ImGearRectangle outR)
		{
			int tmp;
			int centerX;
			int centerY;
			int x_0 = inR.Left;
			int y_0 = inR.Top;
			int w_0 = inR.Width;
			int h_0 = inR.Height;
			int x = outR.Left;
			int y = outR.Top;
			int w = outR.Width;
			int h = outR.Height;
			switch (inMode)
			{
				case ImGearOrientationModes.LEFT_TOP:
					centerX = x_0 + w_0 / 2;
					centerY = y_0 + h_0 / 2;
					tmp = centerX + (y - centerY);
					y = centerY + (x - centerX);
					x = tmp;
					tmp = w;
					w = h;
					h = tmp;
					break;
				case ImGearOrientationModes.RIGHT_TOP:
					centerX = x_0 + w_0 / 2;
					centerY = y_0 + h_0 / 2;
					x = x + w - 1;
					tmp = centerX + (y - centerY);
					y = centerY + (centerX - x);
					x = tmp;
					tmp = w;
					w = h;
					h = tmp;
					break;
				case ImGearOrientationModes.TOP_RIGHT:
					x = x + w - 1;
					x = 2 * x_0 + w_0 - x;
					break;
				case ImGearOrientationModes.BOTTOM_RIGHT:
					x = x + w - 1;
					x = 2 * x_0 + w_0 - x;
					y = y + h - 1;
					y = 2 * y_0 + h_0 - y;
					break;
				case ImGearOrientationModes.RIGHT_BOTTOM:
					centerX = x_0 + w_0 / 2;
					centerY = y_0 + h_0 / 2;
					x = x + w - 1;
					y = y + h - 1;
					tmp = centerX + (centerY - y);
					y = centerY + (centerX - x);
					x = tmp;
					tmp = w;
					w = h;
					h = tmp;
					break;
				case ImGearOrientationModes.LEFT_BOTTOM:
					centerX = x_0 + w_0 / 2;
					centerY = y_0 + h_0 / 2;
					y = y + h - 1;
					tmp = centerX + (centerY - y);
					y = centerY + (x - centerX);
					x = tmp;
					tmp = w;
					w = h;
					h = tmp;
					break;
				case ImGearOrientationModes.BOTTOM_LEFT:
					y = y + h - 1;
					y = 2 * y_0 + h_0 - y;
					break;

				case ImGearOrientationModes.TOP_LEFT:
				default:
					break;
			} // switch
			outR.Left = x;
			outR.Right = outR.Left + w - 1;
			outR.Top = y;
			outR.Bottom = outR.Top + h - 1;
		} // CalcDisplayRectRev
		
		/// <summary>
		/// Point form of CalcDisplayRect. For quarter turns it rotates the point about the centre
		/// of inR; for flips it mirrors the point across inR. Example for RIGHT_TOP with inR 100
		/// wide and 50 high at 0,0 (centre 50,25): the point (60, 10) becomes (50 + 25 - 10, 25 +
		/// 60 - 50) = (65, 35).
		/// </summary>
		internal static ImGearPoint OrientPoint(ImGearOrientationModes inMode, IImGearPoint inPt, ImGearRectangle inR)
		{
			int tmp;
			int centerX;
			int centerY;
			int x_0 = inR.Left;
			int y_0 = inR.Top;
			int w = inR.Width;
			int h = inR.Height;
			int x_in = inPt.X;
			int y_in = inPt.Y;

			switch (inMode)
			{
				case ImGearOrientationModes.LEFT_TOP:
					centerX = x_0 + w / 2;
					centerY = y_0 + h / 2;
					tmp = centerX + (y_in - centerY);
					y_in = centerY + (x_in - centerX);
					x_in = tmp;
					break;
				case ImGearOrientationModes.RIGHT_TOP:
					centerX = x_0 + w / 2;
					centerY = y_0 + h / 2;
					tmp = centerX + (centerY - y_in);
					y_in = centerY + (x_in - centerX);
					x_in = tmp;
					break;
				case ImGearOrientationModes.TOP_RIGHT:
					x_in = 2 * x_0 + w - x_in;
					break;
				case ImGearOrientationModes.BOTTOM_RIGHT:
					x_in = 2 * x_0 + w - x_in;
					y_in = 2 * y_0 + h - y_in;
					break;
				case ImGearOrientationModes.RIGHT_BOTTOM:
					centerX = x_0 + w / 2;
					centerY = y_0 + h / 2;
					tmp = centerX + (centerY - y_in);
					y_in = centerY + (centerX - x_in);
					x_in = tmp;
					break;
				case ImGearOrientationModes.LEFT_BOTTOM:
					centerX = x_0 + w / 2;
					centerY = y_0 + h / 2;
					tmp = centerX + (y_in - centerY);
					y_in = centerY + (centerX - x_in);
					x_in = tmp;
					break;
				case ImGearOrientationModes.BOTTOM_LEFT:
					y_in = 2 * y_0 + h - y_in;
					break;
			} // switch
			return new ImGearPoint(x_in, y_in);
		} // OrientPoint

        /// <summary>
        /// Inverse of OrientPoint for the same inR, used by DeviceToImage. RIGHT_TOP and
        /// LEFT_BOTTOM turn the opposite way, and the other modes are their own inverse. Continuing
        /// the OrientPoint example, (65, 35) goes back to (50 + 35 - 25, 25 + 50 - 65) = (60, 10).
        /// </summary>
        internal static ImGearPoint UnorientPoint(ImGearOrientationModes inMode, IImGearPoint inPt, ImGearRectangle inR)
        {
            int tmp;
            int centerX;
            int centerY;
            int x_0 = inR.Left;
            int y_0 = inR.Top;
            int w = inR.Width;
            int h = inR.Height;
            int x_in = inPt.X;
            int y_in = inPt.Y;

            switch (inMode)
            {
                case ImGearOrientationModes.LEFT_TOP:
                    centerX = x_0 + w / 2;
                    centerY = y_0 + h / 2;
                    tmp = centerX + (y_in - centerY);
                    y_in = centerY + (x_in - centerX);
                    x_in = tmp;
                    break;
                case ImGearOrientationModes.RIGHT_TOP:
                    centerX = x_0 + w / 2;
                    centerY = y_0 + h / 2;
                    tmp = centerX + (y_in - centerY);
                    y_in = centerY + (centerX - x_in);
                    x_in = tmp;
                    break;
                case ImGearOrientationModes.TOP_RIGHT:
                    x_in = 2 * x_0 + w - x_in;
                    break;
                case ImGearOrientationModes.BOTTOM_RIGHT:
                    x_in = 2 * x_0 + w - x_in;
                    y_in = 2 * y_0 + h - y_in;
                    break;
                case ImGearOrientationModes.RIGHT_BOTTOM:
                    centerX = x_0 + w / 2;
                    centerY = y_0 + h / 2;
                    tmp = centerX + (centerY - y_in);
                    y_in = centerY + (centerX - x_in);
                    x_in = tmp;
                    break;
                case ImGearOrientationModes.LEFT_BOTTOM:
                    centerX = x_0 + w / 2;
                    centerY = y_0 + h / 2;
                    tmp = centerX + (centerY - y_in);
                    y_in = centerY + (x_in - centerX);
                    x_in = tmp;
                    break;
                case ImGearOrientationModes.BOTTOM_LEFT:
                    y_in = 2 * y_0 + h - y_in;
                    break;
            } // switch
            return new ImGearPoint(x_in, y_in);
        } // UnorientPoint

        /// <summary>
        /// Reorients scroll positions into the unrotated frame, matching how CalcRectSizePos maps
        /// the rectangles. Quarter turns exchange the horizontal and vertical positions, and
        /// flipped axes are negated. Ranges and page sizes stay as they are.
        /// </summary>
        private void CalcScrollInfoForOrientationMode(ImGearOrientationModes inMode, ref ImGearScrollInfo inoutScrollInfo)
        {
			int tmp;
			switch (inMode)
			{

				case ImGearOrientationModes.TOP_LEFT:
				default:
					return;
				case ImGearOrientationModes.LEFT_TOP:
					tmp = inoutScrollInfo.Horizontal.Pos;
					inoutScrollInfo.Horizontal.Pos = inoutScrollInfo.Vertical.Pos;
					inoutScrollInfo.Vertical.Pos = tmp;
					break;

				case ImGearOrientationModes.RIGHT_TOP:
					tmp = inoutScrollInfo.Horizontal.Pos;
					inoutScrollInfo.Horizontal.Pos = inoutScrollInfo.Vertical.Pos;
					inoutScrollInfo.Vertical.Pos = - tmp;
					break;
			   case ImGearOrientationModes.TOP_RIGHT:
					inoutScrollInfo.Horizontal.Pos = - inoutScrollInfo.Horizontal.Pos;
					break;
				case ImGearOrientationModes.BOTTOM_RIGHT:
					inoutScrollInfo.Horizontal.Pos = - inoutScrollInfo.Horizontal.Pos;
					inoutScrollInfo.Vertical.Pos = - inoutScrollInfo.Vertical.Pos;
					break;
				case ImGearOrientationModes.RIGHT_BOTTOM:
					tmp = inoutScrollInfo.Horizontal.Pos;
					inoutScrollInfo.Horizontal.Pos = - inoutScrollInfo.Vertical.Pos;
					inoutScrollInfo.Vertical.Pos = - tmp;
					break;
				case ImGearOrientationModes.LEFT_BOTTOM:
					tmp = inoutScrollInfo.Horizontal.Pos;
					inoutScrollInfo.Horizontal.Pos = - inoutScrollInfo.Vertical.Pos;
					inoutScrollInfo.Vertical.Pos = tmp;
					break;
				case ImGearOrientationModes.BOTTOM_LEFT:
					inoutScrollInfo.Vertical.Pos = - inoutScrollInfo.Vertical.Pos;
					break;
			}
		} // CalcScrollInfoForOrientationMode

		/// <summary>
		/// Fills a working group from the stored displayGroup for the given page and fills in
		/// default rectangles. The shown code returns true in every case, so the callers' checks
		/// always pass.
		/// </summary>
		internal bool PrepareGroup(ImGearPage page, IImGearScrollableView viewImpl, IImGearRectangle rectImpl,
			IGraphicsTarget graphics, ref AT_DISPLAY_GROUP ioDisplGroup, bool adjustForScrollBars, long scrollFlags)
		{
			ImGearRectangle tmpRect = new ImGearRectangle();

			ioDisplGroup.CopyStateFrom(ref displayGroup);
			// The group's orientation becomes the stored orientation combined with the page's own,
			// and every later mapping uses this combined value.
			ioDisplGroup.Orientation.Value = ImGearOrientation.Combine(ioDisplGroup.Orientation, page.Orientation).Value;

			// An empty image rectangle stands for the whole page; a 640×480 DIB gives 0,0 to
			// 639,479. Either way it is then cut to the DIB bounds.
			if (ioDisplGroup.ImageRect.IsEmpty())
			{
				ioDisplGroup.ImageRect.Left = 0;
				ioDisplGroup.ImageRect.Top = 0;
				ioDisplGroup.ImageRect.Right = ioDisplGroup.ImageRect.Left + page.DIB.Width - 1;
				ioDisplGroup.ImageRect.Bottom = ioDisplGroup.ImageRect.Top + page.DIB.Height - 1;
			}
			tmpRect.Left = 0;
			tmpRect.Top = 0;
			tmpRect.Right = tmpRect.Left + page.DIB.Width - 1;
			tmpRect.Bottom = tmpRect.Top + page.DIB.Height - 1;
			ioDisplGroup.ImageRect.Intersect((IImGearRectangle)tmpRect);

			// With a view, or with neither a view nor an explicit rectangle, the area comes from
			// GetViewRect. The exception is a group with a stored device rectangle, no clip
			// rectangle and no view: it uses that device rectangle. An explicit rectImpl is used
			// only when no view is given.
			if (viewImpl != null || rectImpl == null)
			{
				if (ioDisplGroup.ClipRect.IsEmpty() && viewImpl == null && !ioDisplGroup.DeviceRect.IsEmpty())
				{
					tmpRect.CopyFrom(ioDisplGroup.DeviceRect);
				}
				else
				{
					GetViewRect(viewImpl, graphics, adjustForScrollBars, scrollFlags, ref tmpRect);
				}
			}
			else
			{
				tmpRect.Left = rectImpl.Left;
				tmpRect.Top = rectImpl.Top;
				tmpRect.Right = rectImpl.Right;
				tmpRect.Bottom = rectImpl.Bottom;
			}

			// Defaults chain: the clip rectangle comes from the view area, and the device
			// rectangle from the clip rectangle, so a fresh group draws into the whole area.
			if (ioDisplGroup.ClipRect.IsEmpty())
			{
				ioDisplGroup.ClipRect.CopyFrom((IImGearRectangle)tmpRect);
			}
			if (ioDisplGroup.DeviceRect.IsEmpty())
			{
				ioDisplGroup.DeviceRect.CopyFrom(ioDisplGroup.ClipRect);
			}
			return true;
		} // PrepareGroup

		/// <summary>
		/// True for the four orientations that swap width and height. These are the same modes
		/// whose axes CalcRectSizePos and CalcZoomValues exchange.
		/// </summary>
		internal static bool IsQuarterTurn(ImGearOrientationModes mode)
		{
			switch (mode)
			{
				case ImGearOrientationModes.LEFT_TOP:
				case ImGearOrientationModes.RIGHT_TOP:
				case ImGearOrientationModes.RIGHT_BOTTOM:
				case ImGearOrientationModes.LEFT_BOTTOM:
					return true;
				default:
					return false;
			}
		}

		/// <summary>
		/// Maps an orientation to the GDI+ rotate/flip applied to each band bitmap in DrawPage.
		/// Unknown values fall back to no rotation.
		/// </summary>
		internal static RotateFlipType GetRotateFlip(ImGearOrientationModes mode)
		{
			RotateFlipType rotateFlip = RotateFlipType.RotateNoneFlipNone;
			switch (mode)
			{
				case ImGearOrientationModes.TOP_LEFT:
					rotateFlip = RotateFlipType.RotateNoneFlipNone;
					break;
				case ImGearOrientationModes.TOP_RIGHT:
					rotateFlip = RotateFlipType.RotateNoneFlipX;
					break;
				case ImGearOrientationModes.BOTTOM_RIGHT:
					rotateFlip = RotateFlipType.Rotate180FlipNone;
					break;
				case ImGearOrientationModes.BOTTOM_LEFT:
					rotateFlip = RotateFlipType.Rotate180FlipX;
					break;
				case ImGearOrientationModes.LEFT_TOP:
					rotateFlip = RotateFlipType.Rotate90FlipX;
					break;
				case ImGearOrientationModes.RIGHT_TOP:
					rotateFlip = RotateFlipType.Rotate90FlipNone;
					break;
				case ImGearOrientationModes.RIGHT_BOTTOM:
					rotateFlip = RotateFlipType.Rotate270FlipX;
					break;
				case ImGearOrientationModes.LEFT_BOTTOM:
					rotateFlip = RotateFlipType.Rotate270FlipNone;
					break;
			}
			return rotateFlip;
		}

		/// <summary>
		/// Formats left, top, width and height separated by spaces, for example 0 0 640 480.
		/// </summary>
		private string FormatRect(IImGearRectangle rect)
		{
			return string.Format("{0} {1} {2} {3}", rect.Left, rect.Top, rect.Width, rect.Height);
		}

		/// <summary>
		/// Fills rect with the colour, made opaque by the three-component Color.FromArgb.
		/// </summary>
		internal void FillRect(IGraphicsTarget graphics, IImGearRGBQuad color, IImGearRectangle rect)
		{
			Color brush = Color.FromArgb(color.Red, color.Green, color.Blue);
			ImGearRectangle tmpRect = new ImGearRectangle();
			tmpRect.CopyFrom(rect);
			DrawRect(graphics, tmpRect, brush);
		}

		/// <summary>
		/// Paints the frame between outerRect and innerRect as up to four rectangles. The left and
		/// right bands span the full outer height, while the top and bottom bands span only the
		/// inner width, so each corner is painted once. A side is skipped when the inner rectangle
		/// reaches or passes the outer edge there.
		/// </summary>
		internal void FillBorders(IGraphicsTarget graphics, AT_DISPLAY_GROUP displGroup, IImGearRGBQuad color,
			IImGearRectangle outerRect, IImGearRectangle innerRect)
		{
			Color brush = Color.FromArgb(color.Red, color.Green, color.Blue);
			ImGearRectangle tmpRect = new ImGearRectangle();

			// left band
			if (outerRect.Left < innerRect.Left)
			{
				tmpRect.Top = outerRect.Top;
				tmpRect.Left = outerRect.Left;
				// Example: an outer left of 0 and an inner left of 50 give a left band from 0 to
				// 49.
				tmpRect.Right = tmpRect.Left - 1 + innerRect.Left - outerRect.Left;
				tmpRect.Bottom = tmpRect.Top - 1 + outerRect.Height;
				DrawRect(graphics, tmpRect, brush);
			}
			// top band
			if (outerRect.Top < innerRect.Top)
			{
				tmpRect.Top = outerRect.Top;
				tmpRect.Left = innerRect.Left;
				tmpRect.Right = tmpRect.Left - 1 + innerRect.Width;
				tmpRect.Bottom = tmpRect.Top - 1 + innerRect.Top - outerRect.Top;
				DrawRect(graphics, tmpRect, brush);
			}
			// right band
			if (outerRect.Left + outerRect.Width > innerRect.Left + innerRect.Width)
			{
				tmpRect.Top = outerRect.Top;
				tmpRect.Left = innerRect.Left + innerRect.Width;
				tmpRect.Right = tmpRect.Left - 1 + outerRect.Left + outerRect.Width - (innerRect.Left + innerRect.Width);
				tmpRect.Bottom = tmpRect.Top - 1 + outerRect.Height;
				DrawRect(graphics, tmpRect, brush);
			}
			// bottom band
			if (outerRect.Top + outerRect.Height > innerRect.Top + innerRect.Height)
			{
				tmpRect.Left = innerRect.Left;
				tmpRect.Right = tmpRect.Left - 1 + innerRect.Width;
				tmpRect.Top = innerRect.Top + innerRect.Height;
				tmpRect.Bottom = tmpRect.Top - 1 + outerRect.Top + outerRect.Height - (innerRect.Top + innerRect.Height);
				DrawRect(graphics, tmpRect, brush);
			}
		} // FillBorders

		/// <summary>
		/// Scroll steps, in order: compute the current ranges for the prepared group, derive the
		/// new position from delta, push a changed position to the view's bar, then store the
		/// result as the display's scroll state.
		/// </summary>
		private void ApplyScroll(ImGearPage page, IImGearScrollableView viewImpl, ImGearScrollBarType eDisplScrollType,
			int delta, ref AT_DISPLAY_GROUP ioDisplGroup, ref ImGearScrollInfo outScrollInfo)
		{
			ImGearScrollInfo curScrollInfo = new ImGearScrollInfo();
			curScrollInfo.InitToDefault();
			CalcDisplayGroupScrollInfo(page, ref ioDisplGroup, ref curScrollInfo);
			CalcScrollInfo(viewImpl, curScrollInfo, eDisplScrollType, delta, ref outScrollInfo);
			UpdateStructFromScrollInfo(viewImpl, ref curScrollInfo, ref ioDisplGroup, ref outScrollInfo);
			scrollInfo = outScrollInfo;
		}

		/// <summary>
		/// Hides only bars that are visible. A null view does nothing.
		/// </summary>
		internal void HideScrollBars(IImGearScrollableView viewImpl)
		{
			if (viewImpl != null)
			{
				if (viewImpl.IsScrollBarVisible(ImGearScrollBarType.HORIZONTAL))
				{
					viewImpl.ShowScrollBar(ImGearScrollBarType.HORIZONTAL, false);
				}
				if (viewImpl.IsScrollBarVisible(ImGearScrollBarType.VERTICAL))
				{
					viewImpl.ShowScrollBar(ImGearScrollBarType.VERTICAL, false);
				}
			}
		}

		/// <summary>
		/// Builds a fresh group for the current page without a graphics target and returns the
		/// effective factors from CalcZoomValues.
		/// </summary>
		private void GetCurrentZoom(ImGearPage page, IImGearScrollableView viewImpl, ref double zoomH, ref double zoomV)
		{
			AT_DISPLAY_GROUP displGroup = new AT_DISPLAY_GROUP();
			displGroup.ResetToDefaults();
			double zoomHValue = 0;
			double zoomVValue = 0;
			PrepareGroup(currentPage, viewImpl, null, null, ref displGroup, false, 0L);
			CalcZoomValues(currentPage, ref displGroup, ref zoomHValue, ref zoomVValue);
			zoomH = zoomHValue;
			zoomV = zoomVValue;
		}

		/// <summary>
		/// The drawable area is the target's visible clip bounds. Without a target it is empty.
		/// </summary>
		private void GetAdjDeviceRect(
			AT_DISPLAY_GROUP ioDisplGroup, IImGearScrollableView view, 
			IGraphicsTarget graphics,  
			ref ImGearRectangle outRect )
		{
			if (graphics == null)
			{
				outRect.Empty();
				return;
			}
			ImGearRectangle bounds = graphics.VisibleClipBounds;
			outRect.Left = bounds.Left;
			outRect.Top = bounds.Top;
			outRect.Right = bounds.Right;
			outRect.Bottom = bounds.Bottom;
		} // GetAdjDeviceRect

		/// <summary>
		/// Converts an internal range to the view's convention, where the maximum includes the page
		/// minus one. Example: a range of 0..600 with page 400 is sent as maximum 999 and page 400.
		/// A zero or negative range is sent with page 0 and the maximum unadjusted.
		/// </summary>
		private void SetScrollInfo(IImGearScrollableView viewImpl, IGDisplScroll scrollBar, ImGearScrollInfo inScrollInfo, bool redraw)
		{
			ImGearScrollInfo scrollParams = new ImGearScrollInfo();
			scrollParams.InitToDefault();
			switch (scrollBar)
			{
				case IGDisplScroll.Horizontal:
					scrollParams.Horizontal.Pos = inScrollInfo.Horizontal.Pos;
					scrollParams.Horizontal.Min = inScrollInfo.Horizontal.Min;
					scrollParams.Horizontal.Max = inScrollInfo.Horizontal.Max;
					scrollParams.Horizontal.Page = 0;
					if (inScrollInfo.Horizontal.Max - inScrollInfo.Horizontal.Min > 0)
					{
						scrollParams.Horizontal.Max += inScrollInfo.Horizontal.Page - 1;
						scrollParams.Horizontal.Page = inScrollInfo.Horizontal.Page;
					}
					viewImpl.SetScrollParams(ImGearScrollBarType.HORIZONTAL, scrollParams, redraw);
					break;
				case IGDisplScroll.sbVERT:
					scrollParams.Vertical.Pos = inScrollInfo.Vertical.Pos;
					scrollParams.Vertical.Min = inScrollInfo.Vertical.Min;
					scrollParams.Vertical.Max = inScrollInfo.Vertical.Max;
					scrollParams.Vertical.Page = 0;
					if (inScrollInfo.Vertical.Max - inScrollInfo.Vertical.Min > 0)
					{
						scrollParams.Vertical.Max += inScrollInfo.Vertical.Page - 1;
						scrollParams.Vertical.Page = inScrollInfo.Vertical.Page;
					}
					viewImpl.SetScrollParams(ImGearScrollBarType.VERTICAL, scrollParams, redraw);
					break;
			}
		} // SetScrollInfo

		/// <summary>
		/// Reverse of SetScrollInfo. It reads the view's bar and, when a page is set, subtracts the
		/// page minus one from the maximum, so 999 with page 400 reads back as 600.
		/// </summary>
		private void GetScrollInfo(IImGearScrollableView viewImpl, IGDisplScroll scrollBar, ref ImGearScrollInfo outScrollInfo)
		{
			ImGearScrollInfo scrollParams = new ImGearScrollInfo();
			scrollParams.InitToDefault();
			switch (scrollBar)
			{
				case IGDisplScroll.Horizontal:
					viewImpl.GetScrollParams(ImGearScrollBarType.HORIZONTAL, ref scrollParams);
					outScrollInfo.Horizontal.Pos = scrollParams.Horizontal.Pos;
					outScrollInfo.Horizontal.Min = scrollParams.Horizontal.Min;
					outScrollInfo.Horizontal.Max = scrollParams.Horizontal.Max;
					outScrollInfo.Horizontal.Page = scrollParams.Horizontal.Page;
					if (outScrollInfo.Horizontal.Page > 0)
					{
						outScrollInfo.Horizontal.Max -= outScrollInfo.Horizontal.Page - 1;
					}
					break;
				case IGDisplScroll.sbVERT:
					viewImpl.GetScrollParams(ImGearScrollBarType.VERTICAL, ref scrollParams);
					outScrollInfo.Vertical.Pos = scrollParams.Vertical.Pos;
					outScrollInfo.Vertical.Min = scrollParams.Vertical.Min;
					outScrollInfo.Vertical.Max = scrollParams.Vertical.Max;
					outScrollInfo.Vertical.Page = scrollParams.Vertical.Page;
					if (outScrollInfo.Vertical.Page > 0)
					{
						outScrollInfo.Vertical.Max -= outScrollInfo.Vertical.Page - 1;
					}
					break;
			}
		} // GetScrollInfo

		/// <summary>
		/// The base area is the view's client rectangle, or, without a view, the target's visible
		/// size placed at 0,0. With adjustForScrollBars, scrollFlags gives the bars that will show,
		/// using bit 1 for horizontal and bit 2 for vertical. The area shrinks by a bar's size when
		/// that bar is about to appear and grows when a visible bar is about to go. This adjustment
		/// reads the view, so it needs viewImpl.
		/// </summary>
		private void GetViewRect(IImGearScrollableView viewImpl, IGraphicsTarget graphics, bool adjustForScrollBars,
			long scrollFlags, ref ImGearRectangle outRect)
		{
			if (viewImpl != null)
			{
				outRect = viewImpl.ClientRectangle;
			}
			else if (graphics != null)
			{
				outRect.Left = 0;
				outRect.Top = 0;
				ImGearRectangle bounds = graphics.VisibleClipBounds;
				outRect.Right = outRect.Left + bounds.Width - 1;
				outRect.Bottom = outRect.Top + bounds.Height - 1;
			}
			if (adjustForScrollBars)
			{
				bool hScrollVisible = viewImpl.IsScrollBarVisible(ImGearScrollBarType.HORIZONTAL);
				bool vScrollVisible = viewImpl.IsScrollBarVisible(ImGearScrollBarType.VERTICAL);
				ImGearSize hScrollSize = viewImpl.GetScrollBarDimensions(ImGearScrollBarType.HORIZONTAL);
				ImGearSize vScrollSize = viewImpl.GetScrollBarDimensions(ImGearScrollBarType.VERTICAL);
				int hScrollHeight = hScrollSize.Height;
				int vScrollWidth = vScrollSize.Width;
				if (!hScrollVisible && (scrollFlags & 1) != 0)
				{
					outRect.Bottom -= hScrollHeight;
				}
				else if (hScrollVisible && (scrollFlags & 1) == 0)
				{
					outRect.Bottom += hScrollHeight;
				}
				if (!vScrollVisible && (scrollFlags & 2) != 0)
				{
					outRect.Right -= vScrollWidth;
				}
				else if (vScrollVisible && (scrollFlags & 2) == 0)
				{
					outRect.Right += vScrollWidth;
				}
			}
		} // GetViewRect

		/// <summary>
		/// Enables or disables the chosen bar on the view. Selector values other than the two bars
		/// are ignored.
		/// </summary>
		private void EnableScrollBar(IImGearScrollableView viewImpl, IGDisplScroll scrollBar, bool enable)
		{
			switch (scrollBar)
			{
				case IGDisplScroll.Horizontal:
					viewImpl.EnableScrollBar(ImGearScrollBarType.HORIZONTAL, enable);
					break;
				case IGDisplScroll.sbVERT:
					viewImpl.EnableScrollBar(ImGearScrollBarType.VERTICAL, enable);
					break;
			}
		}

		/// <summary>
		/// Shows or hides the chosen bar on the view. This changes the client area, which is why
		/// UpdateScrollBars then asks for another layout pass.
		/// </summary>
		private void ModifyStyle(IImGearScrollableView viewImpl, IGDisplScroll scrollBar, bool show)
		{
			switch (scrollBar)
			{
				case IGDisplScroll.Horizontal:
					viewImpl.ShowScrollBar(ImGearScrollBarType.HORIZONTAL, show);
					break;
				case IGDisplScroll.sbVERT:
					viewImpl.ShowScrollBar(ImGearScrollBarType.VERTICAL, show);
					break;
			}
		}

		/// <summary>
		/// Writes a new position to the view's bar for each axis whose position changed and whose
		/// mode is not exactly SCROLLBAR_DISABLE. The position is made zero-based by subtracting
		/// the range minimum, as SetScrollInfo does. The other bar parameters are read from the
		/// view and written back with it.
		/// </summary>
		private void UpdateStructFromScrollInfo(
			IImGearScrollableView viewImpl,
			ref ImGearScrollInfo inScrollInfo,
			ref AT_DISPLAY_GROUP ioDisplGroup, 
			ref ImGearScrollInfo newScrollInfo )
		{
			ImGearScrollInfo scrollParams = new ImGearScrollInfo();
			scrollParams.InitToDefault();

			if ( inScrollInfo.Horizontal.Pos - newScrollInfo.Horizontal.Pos != 0 &&
				 ioDisplGroup.m_ScrollMode_H != ImGearScrollBarModes.SCROLLBAR_DISABLE)
			{
				viewImpl.GetScrollParams(ImGearScrollBarType.HORIZONTAL, ref scrollParams);
				scrollParams.Horizontal.Pos = newScrollInfo.Horizontal.Pos - newScrollInfo.Horizontal.Min;
				viewImpl.SetScrollParams(ImGearScrollBarType.HORIZONTAL, scrollParams, true);
			}
			
			if ( inScrollInfo.Vertical.Pos - newScrollInfo.Vertical.Pos != 0 &&
				 ioDisplGroup.m_ScrollMode_V != ImGearScrollBarModes.SCROLLBAR_DISABLE)
			{
				viewImpl.GetScrollParams(ImGearScrollBarType.VERTICAL, ref scrollParams);
				scrollParams.Vertical.Pos = newScrollInfo.Vertical.Pos - newScrollInfo.Vertical.Min;
				viewImpl.SetScrollParams(ImGearScrollBarType.VERTICAL, scrollParams, true);
			}

		} // UpdateStructFromScrollInfo

		/// <summary>
		/// Starts from the current info and sets one axis's position to delta counted from the
		/// range minimum, clamped into the range. Example: with a range of -50..300, delta 100
		/// gives 50 and delta 400 gives 300. An unknown bar type leaves the info as it was.
		/// </summary>
		private void CalcScrollInfo(
				IImGearScrollableView viewImpl,
				ImGearScrollInfo inoutScrollInfo,
				ImGearScrollBarType eDisplScrollType,
				int delta,
				ref ImGearScrollInfo scrollInfo) 
		{
			ImGearScrollInfo outScrollInfo = new ImGearScrollInfo(); 
            outScrollInfo.InitToDefault();
			scrollInfo = inoutScrollInfo;
			int min;
			int max;
			int pos;
			switch (eDisplScrollType )
			{
			case ImGearScrollBarType.HORIZONTAL :
				min = inoutScrollInfo.Horizontal.Min;
				max = inoutScrollInfo.Horizontal.Max;
				pos = inoutScrollInfo.Horizontal.Pos;
				viewImpl.GetScrollParams( ImGearScrollBarType.HORIZONTAL, ref outScrollInfo );
				break;
			case ImGearScrollBarType.VERTICAL :
				min = inoutScrollInfo.Vertical.Min;
				max = inoutScrollInfo.Vertical.Max;
				pos = inoutScrollInfo.Vertical.Pos;
				viewImpl.GetScrollParams( ImGearScrollBarType.VERTICAL, ref outScrollInfo );
				break;
			default:
				min = max = pos = 0;
				break;
			}
		
			// adjust position
			pos = Math.Min(max, delta + min);

			// ensure valid position (page size is ignored)
			pos = Math.Max(min, pos);

			// apply new position
			switch (eDisplScrollType )
			{
			case ImGearScrollBarType.HORIZONTAL :
				scrollInfo.Horizontal.Pos = pos;
				break;
			case ImGearScrollBarType.VERTICAL :
				scrollInfo.Vertical.Pos = pos;
				break;
			}

		} // CalcScrollInfo


        /// <summary>
        /// Fills the rectangle on the target with a solid colour. The result is always 0.
        /// </summary>
        private long DrawRect(IGraphicsTarget graphics,
                      IImGearRectangle inR,
                      System.Drawing.Color brush)
        {
            graphics.FillRectangle(brush, inR.Left, inR.Top,
            inR.Width, inR.Height);
            return 0;
        } // DrawRect

        #endregion // local methods region

        #region class methods region

		/// <summary>
		/// Creates a display without a page; it has no channels until Page is assigned.
		/// </summary>
		public ImGearPageDisplay()
		{
			Construct();
		}

		public ImGearPageDisplay(ImGearPage page)
		{
			currentPage = page;
			Construct();
		}

		/// <summary>
		/// Also records the name later returned by Name.
		/// </summary>
		internal ImGearPageDisplay(ImGearPage page, string name)
		{
			currentPage = page;
			displayName = name;
			Construct();
		}

		/// <summary>
		/// The annotation page is drawn after the image by RenderPage.
		/// </summary>
		public ImGearPageDisplay(ImGearPage page, ImGearAnnotationPage artPage)
		{
			currentPage = page;
			annotationPage = artPage;
			Construct();
		}

		object ICloneable.Clone()
		{
			return Clone();
		}

		/// <summary>
		/// The cast selects the page constructor with no page. The clone therefore starts without a
		/// page, annotation page, channels or display LUT, and receives the layout, scroll state,
		/// DICOM settings and name through CopyFrom.
		/// </summary>
		public ImGearPageDisplay Clone()
		{
			ImGearPageDisplay display = new ImGearPageDisplay((ImGearPage)null);
			display.CopyFrom(this);
			return display;
		}

		/// <summary>
		/// Copies the stored layout, the scroll state and the name. DICOM settings are cloned. When
		/// the source settings carry a summary LUT and the source has a page, the clone's summary
		/// LUT is rebuilt from that page's DIB.
		/// </summary>
		internal void CopyFrom(ImGearPageDisplay source)
		{
			displayGroup.CopyStateFrom(ref source.displayGroup);
			scrollInfo.CopyFrom(source.scrollInfo);
			if (source.DICOMDisplaySettings != null)
			{
				DICOMDisplaySettings = source.DICOMDisplaySettings.Clone();
				if (source.DICOMDisplaySettings.DisplaySummaryLUT != null)
				{
					ImGearDIB dib = source.Page != null ? source.Page.DIB : null;
					if (dib != null)
					{
						DICOMDisplaySettings.UpdateDisplaySummaryLUT(dib);
					}
				}
			}
			displayName = source.displayName;
		}

		/// <summary>
		/// These accessors expose settings objects of the stored group, which PrepareGroup reads
		/// into each working group through CopyStateFrom.
		/// </summary>
		public IImGearAntiAlias AntiAliasing
		{
			get
			{
				return displayGroup.AntiAliasing;
			}
		}

		public IImGearColorAntiAlias ColorAntiAliasing
		{
			get
			{
				return displayGroup.ColorAntiAliasing;
			}
		}

		public IImGearResample Resampling
		{
			get
			{
				return displayGroup.Resampling;
			}
		}

		public IImGearBackground Background
		{
			get
			{
				return displayGroup.Background;
			}
		}

		public IImGearLayout Layout
		{
			get
			{
				return displayGroup.Layout;
			}
		}

		public ImGearPage Page
		{
			get
			{
				return currentPage;
			}
			// Setting a page rebuilds the display channels from its DIB; setting null keeps the
			// previous channels.
			set
			{
				currentPage = value;
				if (currentPage != null)
				{
					channels = new ImGearDisplayChannels(currentPage.DIB);
				}
			}
		}

		public ImGearAnnotationPage ARTPage
		{
			get
			{
				return annotationPage;
			}
			set
			{
				annotationPage = value;
			}
		}

		/// <summary>
		/// Stored orientation. Layout combines it with the page's own orientation.
		/// </summary>
		public IImGearOrientation Orientation
		{
			get
			{
				return displayGroup.Orientation;
			}
		}

		/// <summary>
		/// Draws to the view through RenderPage as a single band, since a chunk size of -1 draws
		/// the whole clip area at once.
		/// </summary>
		public void Draw(IImGearScrollableView pageView, Graphics graphics)
		{
			DrawEx(pageView, graphics, false);
		}

		/// <summary>
		/// Prints without a view, in bands limited by IG_CHUNK_MAX_SIZE. RenderPage rasterizes a
		/// vector page first.
		/// </summary>
		public void Print(Graphics graphics)
		{
			RenderPage(null, graphics, true, true, IG_CHUNK_MAX_SIZE);
		}

		/// <summary>
		/// All layout values are in pixels, so the target's unit is switched to Pixel here. EndDraw
		/// restores the saved unit and must follow each BeginDraw.
		/// </summary>
		private void BeginDraw(IImGearScrollableView pageView, IGraphicsTarget graphics, bool doPrint)
		{
			pageUnit = graphics.PageUnit;
			graphics.PageUnit = GraphicsUnit.Pixel;
		}

		private void EndDraw(IImGearScrollableView pageView, IGraphicsTarget graphics, bool doPrint)
		{
			graphics.PageUnit = pageUnit;
		}

		/// <summary>
		/// Only raster pages carry a colour profile; for any other page null is passed to band
		/// rendering.
		/// </summary>
		private ImGearColorProfile GetColorProfile()
		{
			if (!(currentPage is ImGearRasterPage))
			{
				return null;
			}
			return ((ImGearRasterPage)currentPage).ColorProfile;
		}

		/// <summary>
		/// Sets the step between band device rectangles and moves devRect one band before its
		/// start, because DrawPage advances the rectangle before each draw. Top modes step down,
		/// bottom modes up, left modes rightward and the remaining modes leftward. Example: for
		/// TOP_LEFT with a top of 100 and a band height of 40, devRect becomes 60..99, and the
		/// first step moves it to 100..139.
		/// </summary>
		private void GetBandStep(int bandHeight, ImGearOrientationModes mode, ref ImGearRectangle devRect, ref int stepX, ref int stepY)
		{
			if (mode == ImGearOrientationModes.TOP_LEFT || mode == ImGearOrientationModes.TOP_RIGHT)
			{
				stepX = 0;
				stepY = bandHeight;
				devRect.Top -= bandHeight;
				devRect.Bottom = devRect.Top + bandHeight - 1;
			}
			else if (mode == ImGearOrientationModes.BOTTOM_RIGHT || mode == ImGearOrientationModes.BOTTOM_LEFT)
			{
				stepX = 0;
				stepY = -bandHeight;
				devRect.Bottom += bandHeight;
				devRect.Top = devRect.Bottom - bandHeight + 1;
			}
			else if (mode == ImGearOrientationModes.LEFT_TOP || mode == ImGearOrientationModes.LEFT_BOTTOM)
			{
				stepX = bandHeight;
				stepY = 0;
				devRect.Left -= bandHeight;
				devRect.Right = devRect.Left + bandHeight - 1;
			}
			else
			{
				stepX = -bandHeight;
				stepY = 0;
				devRect.Right += bandHeight;
				devRect.Left = devRect.Right - bandHeight + 1;
			}
		}

		/// <summary>
		/// Draws one page into the target. It computes the layout and fills the border and the area
		/// under the image according to the background mode. A vector page then draws itself
		/// through a visitor. A raster page's clip area is rendered in bands of rows, each exported
		/// to a bitmap, turned to the display orientation and drawn clipped to its device band.
		/// </summary>
		private void DrawPage(IImGearScrollableView pageView, IGraphicsTarget graphics, bool doPrint, bool useView, int chunkSize)
		{
			AT_DISPLAY_GROUP displGroup = new AT_DISPLAY_GROUP();
			displGroup.ResetToDefaults();
			ImGearRectangle imageRect = new ImGearRectangle();
			ImGearRectangle displayRect = new ImGearRectangle();
			ImGearRectangle adjDeviceRect = new ImGearRectangle();
			ImGearRectangle clipRect = new ImGearRectangle();
			ImGearRectangle imageClipRect = new ImGearRectangle();

			bool isEmpty = false;
			if (currentPage is ImGearRasterPage)
			{
				isEmpty = currentPage.DIB.IsEmpty();
			}

			// Without a page, or with an empty raster image, both bars are hidden and the client
			// area is filled with the background colour of a freshly reset group.
			if (currentPage == null || isEmpty)
			{
				HideScrollBars(pageView);
				if (pageView != null)
				{
					FillRect(graphics, displGroup.Background.Color, pageView.ClientRectangle);
				}
				return;
			}

			PrepareGroup(currentPage, pageView, null, graphics, ref displGroup, false, 0L);
			// An empty clip area leaves nothing to draw.
			if (displGroup.ClipRect.IsEmpty())
			{
				return;
			}

			// With useView false, the layout is computed without the view, so no scroll bars are
			// changed.
			ComputeClippedLayout(currentPage, useView ? pageView : null, graphics, ref displGroup,
				ref imageRect, ref displayRect, ref adjDeviceRect, ref clipRect, ref imageClipRect);
			if (imageRect.IsEmpty())
			{
				return;
			}

			// background
			if ((displayGroup.Background.Mode & ImGearBackgroundModes.BEYOND_IMAGE) != 0 && currentPage.IsReadable())
			{
				FillBorders(graphics, displGroup, displGroup.Background.Color, adjDeviceRect, clipRect);
			}
			if ((displayGroup.Background.Mode & ImGearBackgroundModes.UNDER_IMAGE) != 0 && currentPage.IsReadable())
			{
				FillRect(graphics, displGroup.Background.Color, clipRect);
			}

			// The page's own orientation is combined with the stored one, as PrepareGroup does for
			// the group.
			ImGearOrientationModes orientation = ImGearOrientation.Combine(displayGroup.Orientation, currentPage.Orientation).Value;

			// vector pages draw themselves
			if (currentPage.GetType().BaseType == typeof(ImGearVectorPage))
			{
				// Only pages whose direct base type is ImGearVectorPage take this path. The
				// visitor gets the display rectangle and orientation. With a view it also gets the
				// client area, the window handle when the view is a Control, and the background
				// colour. The top of its window rectangle is reduced by the horizontal bar's
				// height when that bar shows.
				IGVectorDraw vectorDraw = new IGVectorDraw(graphics, displayRect, orientation);
				if (pageView != null && useView)
				{
					vectorDraw.WindowRect.Left = 0;
					vectorDraw.WindowRect.Top = 0;
					vectorDraw.WindowRect.Right = pageView.ClientRectangle.Right + 1;
					vectorDraw.WindowRect.Bottom = pageView.ClientRectangle.Bottom + 1;
					vectorDraw.BkRed = displGroup.Background.Color.Red;
					vectorDraw.BkGreen = displGroup.Background.Color.Green;
					vectorDraw.BkBlue = displGroup.Background.Color.Blue;
					vectorDraw.IsBkGnd = displGroup.Background.Mode != ImGearBackgroundModes.NONE;
					if (pageView is Control)
					{
						vectorDraw.HWND = ((Control)pageView).Handle;
					}
					if (pageView.IsScrollBarVisible(ImGearScrollBarType.HORIZONTAL))
					{
						vectorDraw.WindowRect.Top -= pageView.GetScrollBarDimensions(ImGearScrollBarType.HORIZONTAL).Height;
					}
				}
				else
				{
					// Without a view, the visitor draws within the group's device rectangle on
					// white.
					vectorDraw.WindowRect.Left = displGroup.DeviceRect.Left;
					vectorDraw.WindowRect.Top = displGroup.DeviceRect.Top;
					vectorDraw.WindowRect.Right = displGroup.DeviceRect.Right;
					vectorDraw.WindowRect.Bottom = displGroup.DeviceRect.Bottom;
					vectorDraw.BkRed = 255;
					vectorDraw.BkGreen = 255;
					vectorDraw.BkBlue = 255;
				}
				((ImGearVectorPage)currentPage).AcceptDraw(vectorDraw);
				return;
			}

			// raster pages are drawn in bands
			ImGearRectangle imageArea = (ImGearRectangle)displGroup.ImageRect;
			// bandDevRect starts as the clipped area on screen, and bandClipRect as the same area
			// in the unrotated frame. Bands walk down bandClipRect row by row, while bandDevRect
			// moves in the direction GetBandStep chooses.
			ImGearRectangle bandDevRect = new ImGearRectangle((IImGearRectangle)clipRect);
			ImGearRectangle bandClipRect = new ImGearRectangle((IImGearRectangle)imageClipRect);
			int lastRow = bandClipRect.Bottom;
			int bandHeight;
			// A non-positive chunk size draws the whole clip area as one band. Otherwise the band
			// height is the number of rows of clip width that fit in chunkSize bytes at the output
			// bit depth, clamped to 1 through the clip height. Example: 4 MB at 24 bits and a clip
			// width of 1000 give 33554432 / 24 / 1000 = 1398 rows.
			if (chunkSize <= 0)
			{
				bandHeight = imageClipRect.Height;
			}
			else
			{
				int bitDepth = BmpWriter.GetRequiredBitDepth(currentPage.DIB.ColorSpace, currentPage.DIB.ChannelDepths,
					interpolations.GetInterpolationOptions(currentPage.DIB, displGroup.AntiAliasing, displGroup.ColorAntiAliasing),
					interpolations.ToResampleMode(displGroup.Resampling));
				bandHeight = chunkSize * 8 / bitDepth / imageClipRect.Width;
				if (bandHeight < 1)
				{
					bandHeight = 1;
				}
				if (bandHeight > imageClipRect.Height)
				{
					bandHeight = imageClipRect.Height;
				}
			}

			int stepX = 0;
			int stepY = 0;
			// Starting one band above the clip top lets the loop offset before drawing, so the
			// first band lands on the clip top.
			bandClipRect.Top -= bandHeight;
			bandClipRect.Bottom = bandClipRect.Top + bandHeight - 1;
			GetBandStep(bandHeight, orientation, ref bandDevRect, ref stepX, ref stepY);

			// The exporter's band clip is the clip area made relative to the displayed image's
			// top-left, then cut to the image's extent.
			ImGearRectangle exportRect = new ImGearRectangle((IImGearRectangle)imageRect);
			imageExporter.ExporterState = new ImageExport.ExporterState();
			imageExporter.ExporterState.Band.ClipRect = new ImGearRectangle((IImGearRectangle)imageClipRect);
			imageExporter.ExporterState.Band.ClipRect.Offset(-exportRect.Left, -exportRect.Top);
			exportRect.Offset(-exportRect.Left, -exportRect.Top);
			imageExporter.ExporterState.Band.ClipRect.Intersect((IImGearRectangle)exportRect);
			imageExporter.ExporterState.Band.Height = bandHeight;

			// Example: clip rows 0..99 with a band height of 40 give bands 0..39, 40..79 and
			// 80..119. The last band overshoots row 99 by 20, so the exported band height drops to
			// 20 and the loop ends.
			while (bandClipRect.Bottom < lastRow)
			{
				bandClipRect.Offset(0, bandHeight);
				if (bandClipRect.Bottom > lastRow)
				{
					imageExporter.ExporterState.Band.Height -= bandClipRect.Bottom - lastRow;
				}
				bandDevRect.Offset(stepX, stepY);
				clipRect.CopyFrom((IImGearRectangle)bandDevRect);
				imageClipRect.CopyFrom((IImGearRectangle)bandClipRect);

				imageExporter.Update(currentPage.DIB, imageArea, imageRect, imageClipRect,
					interpolations.GetInterpolationOptions(currentPage.DIB, displGroup.AntiAliasing, displGroup.ColorAntiAliasing),
					interpolations.ToResampleMode(displGroup.Resampling), (int)graphics.ppmX, (int)graphics.ppmY);

				// DICOM settings, when present, replace the raster page's LUT with their summary
				// LUT. The display LUT and the channels are passed separately to RenderBitmap.
				ImGearLUT pageLUT = null;
				if (currentPage is ImGearRasterPage)
				{
					pageLUT = ((ImGearRasterPage)currentPage).LUT;
				}
				if (dicomSettings != null)
				{
					pageLUT = dicomSettings.DisplaySummaryLUT;
				}

				Bitmap bitmap = ImageExport.RenderBitmap(imageExporter, pageLUT, colorLookup, displGroup.Background.Color, channels, GetColorProfile());
				// The band bitmap is disposed on every path. That includes the early return when
				// rendering produced no bitmap, which also stops the remaining bands.
				try
				{
					if (bitmap == null)
					{
						return;
					}
					// The group orientation already includes the page orientation from
					// PrepareGroup. lastRect records this band's device rectangle for annotation
					// placement.
					bitmap.RotateFlip(GetRotateFlip(displGroup.Orientation.Value));
					lastRect = clipRect;

					IImGearRGBQuad transparentColor = null;
					if (currentPage.Transparency != null)
					{
						transparentColor = currentPage.Transparency.DisplayColor;
					}
					// A page transparency colour is made transparent in the bitmap, so the
					// background painted earlier shows through.
					if (transparentColor != null)
					{
						ImGearRGBQuad quad = new ImGearRGBQuad(transparentColor);
						bitmap.MakeTransparent(Color.FromArgb(quad.Red, quad.Green, quad.Blue));
					}

					// The target must be an IGGraphics, which RenderPage always supplies. The GDI+
					// clip is narrowed to this band's device rectangle while drawing and then
					// restored, so only the band's own area is painted.
					Graphics gdiGraphics = (graphics as IGGraphics).GetGraphics();
					Region oldClip = gdiGraphics.Clip;
					gdiGraphics.Clip = new Region(new Rectangle(bandDevRect.Left, bandDevRect.Top, bandDevRect.Width, bandDevRect.Height));
					graphics.DrawImage(bitmap, clipRect.Left, clipRect.Top);
					gdiGraphics.Clip = oldClip;
					// StartRow tells the exporter where the next band begins in the clip area.
					imageExporter.ExporterState.Band.StartRow += bandHeight;
				}
				finally
				{
					if (bitmap != null)
					{
						bitmap.Dispose();
					}
				}
			}
		} // DrawPage

		/// <summary>
		/// Same as Draw, with the print flag passed through to drawing and annotations.
		/// </summary>
		public void DrawEx(IImGearScrollableView pageView, Graphics graphics, bool doPrint)
		{
			RenderPage(pageView, graphics, doPrint, true, -1);
		}

		/// <summary>
		/// Wraps the target, draws the page and then its annotations. With a view and either a
		/// writable page or an annotation page, everything is drawn into an off-screen bitmap the
		/// size of the client area, which is copied to graphics at 0,0 at the end. When a vector
		/// page is printed without a view, a rasterized copy is drawn in its place, and the real
		/// page is put back right after DrawPage.
		/// </summary>
		internal void RenderPage(IImGearScrollableView pageView, Graphics graphics, bool doPrint, bool useView, int chunkSize)
		{
			IGGraphics target;
			Bitmap buffer = null;
			Graphics bufferGraphics = null;

			if ((currentPage != null && currentPage.IsWritable() || annotationPage != null) && pageView != null)
			{
				// draw into an off-screen buffer first
				ImGearRectangle clientRect = pageView.ClientRectangle;
				buffer = new Bitmap(clientRect.Width, pageView.ClientRectangle.Height);
				bufferGraphics = Graphics.FromImage(buffer);
				target = new IGGraphics(bufferGraphics, pageView);
			}
			else
			{
				target = new IGGraphics(graphics, pageView);
			}

			BeginDraw(pageView, target, doPrint);

			if (doPrint && pageView == null && currentPage is ImGearVectorPage)
			{
				ImGearRasterPage rasterPage = ((ImGearVectorPage)currentPage).CreateRasterPage();
				if (rasterPage != null)
				{
					savedPage = currentPage;
					currentPage = rasterPage;
				}
			}

			DrawPage(pageView, target, doPrint, useView, chunkSize);

			if (savedPage != null)
			{
				currentPage = savedPage;
				savedPage = null;
			}

			ImGearAnnotationPage annotation = annotationPage;
			if (annotation != null)
			{
				// Annotations are positioned from the left and top of lastRect, the device
				// rectangle of the last band DrawPage drew.
				annotation.RenderAnnotation(pageView, this, target, lastRect.Left, lastRect.Top, doPrint, null, chunkSize);
			}

			EndDraw(pageView, target, doPrint);

			if (buffer != null)
			{
				graphics.DrawImage(buffer, 0, 0);
				bufferGraphics.Dispose();
				buffer.Dispose();
			}
		} // RenderPage

		/// <summary>
		/// Stores a requested zoom into the layout state. The fixed flags are always copied. A
		/// value is stored only when positive and is capped at IG_MAX_ZOOM_VAL, so 0 or a negative
		/// value keeps the previous zoom.
		/// </summary>
		public void UpdateZoomFrom(ImGearZoomInfo zoomInfo)
		{
			displayGroup.m_ZoomH.Fixed = zoomInfo.Horizontal.Fixed;
			displayGroup.m_ZoomV.Fixed = zoomInfo.Vertical.Fixed;
			if (zoomInfo.Horizontal.Value > 0)
			{
				displayGroup.m_ZoomH.Value = Math.Min(IG_MAX_ZOOM_VAL, zoomInfo.Horizontal.Value);
			}
			if (zoomInfo.Vertical.Value > 0)
			{
				displayGroup.m_ZoomV.Value = Math.Min(IG_MAX_ZOOM_VAL, zoomInfo.Vertical.Value);
			}
		}

		/// <summary>
		/// Returns the zoom the layout actually produces for the view, which under a fit mode can
		/// differ from the stored value, together with the stored fixed flags.
		/// </summary>
		public ImGearZoomInfo GetZoomInfo(IImGearScrollableView pageView)
		{
			double zoomH = 1;
			double zoomV = 1;
			GetCurrentZoom(currentPage, pageView, ref zoomH, ref zoomV);
			ImGearZoomInfo zoomInfo = new ImGearZoomInfo(zoomH, zoomV, displayGroup.m_ZoomH.Fixed, displayGroup.m_ZoomV.Fixed);
			return zoomInfo;
		}

		/// <summary>
		/// Zooms so that a device rectangle fills the view. The corners are converted to image
		/// coordinates under the current layout, and the aspect is made fixed. The corners are then
		/// converted back to device coordinates under the changed layout, and ZoomToDeviceRect sets
		/// zoom and scroll from them.
		/// </summary>
		public void ZoomToRectangle(IImGearScrollableView pageView, ImGearRectangle rect)
		{
			ImGearPoint[] points = new ImGearPoint[2];
			points[0].X = rect.Left;
			points[0].Y = rect.Top;
			points[1].X = rect.Right;
			points[1].Y = rect.Bottom;
			ConvertDeviceArray(pageView, null, points);
			SetLayoutParameter(currentPage, enumLayoutConstants.IG_DSPL_ASPECT_MODE, null, null, null,
				ImGearFitModes.FIT_TO_DEVICE, ImGearAlignmentHModes.LEFT, ImGearAlignmentVModes.TOP, true, 0);
			ConvertImageArray(pageView, null, points);

			ImGearRectangle deviceRect = new ImGearRectangle();
			deviceRect.Left = points[0].X;
			deviceRect.Top = points[0].Y;
			deviceRect.Right = points[1].X;
			deviceRect.Bottom = points[1].Y;
			double zoomH = 0;
			double zoomV = 0;
			ZoomToDeviceRect(pageView, deviceRect, ref zoomH, ref zoomV);
		}

		/// <summary>
		/// Applies one layout parameter to a copy of the stored group and writes the copy back only
		/// if something changed. For the aspect-mode parameter, the change is the aspect-fixed
		/// flag.
		/// </summary>
		private void SetLayoutParameter(ImGearPage page, enumLayoutConstants parameter, IImGearRectangle imageRect,
			IImGearRectangle deviceRect, IImGearRectangle clipRect, ImGearFitModes fitMode,
			ImGearAlignmentHModes horzAlign, ImGearAlignmentVModes vertAlign, bool aspectFixed, double aspectValue)
		{
			AT_DISPLAY_GROUP displGroup = new AT_DISPLAY_GROUP();
			displGroup.ResetToDefaults();
			bool changed = false;
			displGroup.CopyStateFrom(ref displayGroup);
			if (parameter == enumLayoutConstants.IG_DSPL_ASPECT_MODE)
			{
				if (aspectFixed != displGroup.AspectRatio.Fixed)
				{
					displGroup.AspectRatio.Fixed = aspectFixed;
					changed = true;
				}
			}
			if (changed)
			{
				displayGroup.CopyStateFrom(ref displGroup);
			}
		}

		/// <summary>
		/// Computes the current scroll ranges and position for the view from a fresh group. Without
		/// a page the default info is returned. The view's bars are not changed.
		/// </summary>
		public ImGearScrollInfo GetScrollInfo(IImGearScrollableView pageView)
		{
			ImGearScrollInfo result = new ImGearScrollInfo();
			result.InitToDefault();
			if (currentPage != null)
			{
				AT_DISPLAY_GROUP displGroup = new AT_DISPLAY_GROUP();
				displGroup.ResetToDefaults();
				if (PrepareGroup(currentPage, pageView, null, null, ref displGroup, false, 0L))
				{
					CalcDisplayGroupScrollInfo(currentPage, ref displGroup, ref result);
				}
			}
			return result;
		}

		/// <summary>
		/// Recomputes the ranges for the current layout and takes the scroll modes and page sizes
		/// from the argument. It stores both, then scrolls to the requested positions, which
		/// ScrollTo clamps into the recomputed ranges.
		/// </summary>
		public void UpdateScrollFrom(IImGearScrollableView pageView, ImGearScrollInfo scrollInfo)
		{
			AT_DISPLAY_GROUP calcGroup = new AT_DISPLAY_GROUP();
			calcGroup.ResetToDefaults();
			AT_DISPLAY_GROUP newGroup = new AT_DISPLAY_GROUP();
			newGroup.ResetToDefaults();
			ImGearScrollInfo newScrollInfo = new ImGearScrollInfo();
			newScrollInfo.InitToDefault();

			newGroup.CopyStateFrom(ref displayGroup);
			PrepareGroup(currentPage, pageView, null, null, ref calcGroup, false, 0L);
			CalcDisplayGroupScrollInfo(currentPage, ref calcGroup, ref newScrollInfo);
			newGroup.m_ScrollMode_H = scrollInfo.Horizontal.Mode;
			newGroup.m_ScrollMode_V = scrollInfo.Vertical.Mode;
			newScrollInfo.Horizontal.Page = scrollInfo.Horizontal.Page;
			newScrollInfo.Vertical.Page = scrollInfo.Vertical.Page;
			this.scrollInfo = newScrollInfo;
			displayGroup.CopyStateFrom(ref newGroup);
			ScrollTo(pageView, scrollInfo.Horizontal.Pos, scrollInfo.Vertical.Pos);
		}

		/// <summary>
		/// Clamps each requested position into the current range and stores the result as the
		/// display's scroll state, which the next layout or draw uses. The view's bars are not
		/// touched here. Example: with a range of -50..300, 400 clamps to 300 and -80 to -50.
		/// </summary>
		public ImGearScrollInfo ScrollTo(IImGearScrollableView pageView, int positionX, int positionY)
		{
			AT_DISPLAY_GROUP displGroup = new AT_DISPLAY_GROUP();
			displGroup.ResetToDefaults();
			ImGearScrollInfo curScrollInfo = new ImGearScrollInfo();
			ImGearScrollInfo newScrollInfo = new ImGearScrollInfo();
			PrepareGroup(currentPage, pageView, null, null, ref displGroup, false, 0L);
			CalcDisplayGroupScrollInfo(currentPage, ref displGroup, ref curScrollInfo);
			newScrollInfo = curScrollInfo;
			newScrollInfo.Horizontal.Pos = Math.Min(Math.Max(positionX, curScrollInfo.Horizontal.Min), curScrollInfo.Horizontal.Max);
			newScrollInfo.Vertical.Pos = Math.Min(Math.Max(positionY, curScrollInfo.Vertical.Min), curScrollInfo.Vertical.Max);
			scrollInfo = newScrollInfo;
			return newScrollInfo;
		}

		/// <summary>
		/// Applies a bar event to the current page. scrollValue is treated as an offset from the
		/// range minimum, matching the zero-based positions SetScrollInfo gives the view. Nothing
		/// happens without a page.
		/// </summary>
		public void HandleScroll(IImGearScrollableView pageView, ImGearScrollBarType scrollBarType, int scrollValue)
		{
			if (currentPage != null)
			{
				ImGearScrollInfo newScrollInfo = new ImGearScrollInfo();
				newScrollInfo.InitToDefault();
				AT_DISPLAY_GROUP displGroup = new AT_DISPLAY_GROUP();
				displGroup.ResetToDefaults();
				if (PrepareGroup(currentPage, pageView, null, null, ref displGroup, false, 0L))
				{
					ApplyScroll(currentPage, pageView, scrollBarType, scrollValue, ref displGroup, ref newScrollInfo);
				}
			}
		}

		/// <summary>
		/// Converts points in place between device and image coordinates. Only ImGearPoint[] and
		/// ImGearDoublePoint[] are handled; other arrays, and other modes, leave the array
		/// unchanged.
		/// </summary>
		public void ConvertCoordinates(IImGearScrollableView pageView, Graphics graphics, ImGearCoordConvModes mode, Array array)
		{
			if (array is ImGearPoint[] || array is ImGearDoublePoint[])
			{
				IGGraphics target = new IGGraphics(graphics, pageView);
				switch (mode)
				{
					case ImGearCoordConvModes.DEVICE_TO_IMAGE:
						ConvertDeviceArray(pageView, target, array);
						break;
					case ImGearCoordConvModes.IMAGE_TO_DEVICE:
						ConvertImageArray(pageView, target, array);
						break;
				}
			}
		}

		/// <summary>
		/// Scales a size per axis by displayed size over source size, rounding halves up. An
		/// 800-pixel-wide source shown 400 wide turns a width of 25 into (int)(12.5 + 0.5) = 13.
		/// Without a page the value is returned unscaled.
		/// </summary>
		[Obsolete("ScaleValueToDevice is an internal method which will be removed from the public API in a future release. Use ConvertCoordinates(IImGearScrollableView, Graphics, ImGearCoordConvModes, System.Array) instead.")]
		public Size ScaleValueToDevice(IImGearScrollableView pageView, Graphics graphics, ImGearCoordConvModes mode, IImGearSize value)
		{
			Size result = new Size(value.Width, value.Height);
			if (currentPage == null)
			{
				return result;
			}
			IGGraphics target = new IGGraphics(graphics, pageView);
			AT_DISPLAY_GROUP displGroup = new AT_DISPLAY_GROUP();
			displGroup.ResetToDefaults();
			if (PrepareGroup(currentPage, pageView, null, target, ref displGroup, false, 0L))
			{
				ImGearRectangle imageRect = new ImGearRectangle();
				ImGearRectangle displayRect = new ImGearRectangle();
				ImGearRectangle adjDeviceRect = new ImGearRectangle();
				ImGearRectangle clipRect = new ImGearRectangle();
				ImGearRectangle imageClipRect = new ImGearRectangle();
				ComputeClippedLayout(currentPage, pageView, target, ref displGroup,
					ref imageRect, ref displayRect, ref adjDeviceRect, ref clipRect, ref imageClipRect);
				double scaleX = (double)imageRect.Width / (double)displGroup.ImageRect.Width;
				double scaleY = (double)imageRect.Height / (double)displGroup.ImageRect.Height;
				result.Width = (int)(scaleX * value.Width + 0.5);
				result.Height = (int)(scaleY * value.Height + 0.5);
			}
			return result;
		}

		/// <summary>
		/// Same as the overload above, but the target wraps a null Graphics.
		/// </summary>
		public void ConvertCoordinates(IImGearScrollableView pageView, ImGearCoordConvModes mode, Array array)
		{
			if (array is ImGearPoint[] || array is ImGearDoublePoint[])
			{
				IGGraphics target = new IGGraphics(null, pageView);
				switch (mode)
				{
					case ImGearCoordConvModes.DEVICE_TO_IMAGE:
						ConvertDeviceArray(pageView, target, array);
						break;
					case ImGearCoordConvModes.IMAGE_TO_DEVICE:
						ConvertImageArray(pageView, target, array);
						break;
				}
			}
		}

		/// <summary>
		/// Internal form that takes an existing target directly.
		/// </summary>
		internal void ConvertCoordinates2(IImGearScrollableView pageView, IGraphicsTarget graphics, ImGearCoordConvModes mode, Array array)
		{
			if (array is ImGearPoint[] || array is ImGearDoublePoint[])
			{
				switch (mode)
				{
					case ImGearCoordConvModes.DEVICE_TO_IMAGE:
						ConvertDeviceArray(pageView, graphics, array);
						break;
					case ImGearCoordConvModes.IMAGE_TO_DEVICE:
						ConvertImageArray(pageView, graphics, array);
						break;
				}
			}
		}

		/// <summary>
		/// Builds a group for the current page and converts the array from device to image
		/// coordinates; without a page the array is left as it is.
		/// </summary>
		internal void ConvertDeviceArray(IImGearScrollableView pageView, IGraphicsTarget graphics, Array array)
		{
			AT_DISPLAY_GROUP displGroup = new AT_DISPLAY_GROUP();
			displGroup.ResetToDefaults();
			if (currentPage != null && PrepareGroup(currentPage, pageView, null, graphics, ref displGroup, false, 0L))
			{
				DeviceToImage(pageView, graphics, ref displGroup, array);
			}
		}

		/// <summary>
		/// Builds a group for the current page and converts the array from image to device
		/// coordinates; without a page the array is left as it is.
		/// </summary>
		internal void ConvertImageArray(IImGearScrollableView pageView, IGraphicsTarget graphics, Array array)
		{
			AT_DISPLAY_GROUP displGroup = new AT_DISPLAY_GROUP();
			displGroup.ResetToDefaults();
			if (currentPage != null && PrepareGroup(currentPage, pageView, null, graphics, ref displGroup, false, 0L))
			{
				ImageToDevice(pageView, graphics, ref displGroup, array);
			}
		}

		/// <summary>
		/// Zooms to a device rectangle using a fresh group for the current page.
		/// </summary>
		private void ZoomToDeviceRect(IImGearScrollableView pageView, IImGearRectangle rect, ref double zoomH, ref double zoomV)
		{
			AT_DISPLAY_GROUP displGroup = new AT_DISPLAY_GROUP();
			displGroup.ResetToDefaults();
			if (PrepareGroup(currentPage, pageView, null, null, ref displGroup, false, 0L))
			{
				ZoomToRect(currentPage, pageView, ref displGroup, rect, ref zoomH, ref zoomV);
			}
		}

		/// <summary>
		/// Computes the zoom factors and scroll offsets that make rect fill the clip rectangle. The
		/// displayed-to-source ratio of each axis is multiplied by clip size over rect size.
		/// Example without a fixed aspect: 400 displayed of an 800-wide source, with a clip of 400
		/// and a rect 100 wide, gives 0.5 × 4 = 2.0. The factors are stored as fixed zoom, the
		/// ranges are recomputed, and the positions are set to the range minimum plus the scaled
		/// offsets.
		/// </summary>
		private void ZoomToRect(ImGearPage page, IImGearScrollableView pageView, ref AT_DISPLAY_GROUP ioDisplGroup,
			IImGearRectangle rect, ref double outZoomH, ref double outZoomV)
		{
			ImGearRectangle imageRect = new ImGearRectangle();
			ImGearRectangle displayRect = new ImGearRectangle();
			ImGearRectangle adjDeviceRect = new ImGearRectangle();
			ImGearRectangle clipRect = new ImGearRectangle();
			ImGearRectangle imageClipRect = new ImGearRectangle();
			ImGearRectangle orientedImageRect = new ImGearRectangle();
			ImGearRectangle deviceRect = new ImGearRectangle();
			double zoomH, zoomV, scaleX, scaleY;
			int offsetX, offsetY;
			ImGearScrollInfo newScrollInfo = new ImGearScrollInfo();
			newScrollInfo.InitToDefault();

			ComputeClippedLayout(page, pageView, null, ref ioDisplGroup,
				ref imageRect, ref displayRect, ref adjDeviceRect, ref clipRect, ref imageClipRect);
			orientedImageRect.CopyFrom(ioDisplGroup.ImageRect);
			deviceRect.CopyFrom(ioDisplGroup.DeviceRect);
			// The source rectangle is mapped with CalcDisplayRectRev, so its width and height are
			// compared along the same axes as displayRect.
			CalcDisplayRectRev(ioDisplGroup.Orientation.Value, deviceRect, ref orientedImageRect);

			if (ioDisplGroup.AspectRatio.Fixed)
			{
				// The axis on which rect takes the larger share of the clip rectangle limits the
				// zoom, and its scale is applied to both axes. The other axis's offset is reduced
				// by the space left over, clip size minus scaled rect size.
				if ((double)rect.Height / (double)ioDisplGroup.ClipRect.Height < (double)rect.Width / (double)ioDisplGroup.ClipRect.Width)
				{
					scaleX = (double)ioDisplGroup.ClipRect.Width / (double)rect.Width;
					zoomH = (double)displayRect.Width / (double)orientedImageRect.Width * scaleX;
					zoomV = (double)displayRect.Height / (double)orientedImageRect.Height * scaleX;
					offsetX = (int)((rect.Left - displayRect.Left) * scaleX);
					offsetY = (int)((rect.Top - displayRect.Top) * scaleX - (ioDisplGroup.ClipRect.Height - rect.Height * scaleX));
				}
				else
				{
					scaleY = (double)ioDisplGroup.ClipRect.Height / (double)rect.Height;
					zoomV = (double)displayRect.Height / (double)orientedImageRect.Height * scaleY;
					zoomH = (double)displayRect.Width / (double)orientedImageRect.Width * scaleY;
					offsetY = (int)((rect.Top - displayRect.Top) * scaleY);
					offsetX = (int)((rect.Left - displayRect.Left) * scaleY - (ioDisplGroup.ClipRect.Width - rect.Width * scaleY));
				}
			}
			else
			{
				zoomH = (double)displayRect.Width / (double)orientedImageRect.Width * ((double)ioDisplGroup.ClipRect.Width / (double)rect.Width);
				zoomV = (double)displayRect.Height / (double)orientedImageRect.Height * ((double)ioDisplGroup.ClipRect.Height / (double)rect.Height);
				scaleX = (double)ioDisplGroup.ClipRect.Width / (double)rect.Width;
				scaleY = (double)ioDisplGroup.ClipRect.Height / (double)rect.Height;
				offsetX = (int)((rect.Left - displayRect.Left) * scaleX);
				offsetY = (int)((rect.Top - displayRect.Top) * scaleY);
			}

			ImGearZoomInfo zoomInfo = new ImGearZoomInfo();
			zoomInfo.InitToDefault();
			zoomInfo.Horizontal.Fixed = true;
			zoomInfo.Horizontal.Value = zoomH;
			zoomInfo.Vertical.Fixed = true;
			zoomInfo.Vertical.Value = zoomV;
			UpdateZoomFrom(zoomInfo);

			newScrollInfo = GetScrollInfo(pageView);
			newScrollInfo.Horizontal.Pos = newScrollInfo.Horizontal.Min + offsetX;
			newScrollInfo.Vertical.Pos = newScrollInfo.Vertical.Min + offsetY;
			UpdateScrollFrom(pageView, newScrollInfo);

			outZoomH = zoomH;
			outZoomV = zoomV;
		} // ZoomToRect

		/// <summary>
		/// Each point is unoriented about the device rectangle, made relative to the displayed
		/// image, and scaled by source size over displayed size. It is then offset by the source
		/// rectangle's origin. Values below zero get one subtracted before truncation toward zero,
		/// so -0.5 maps to -1 rather than 0. Double points are truncated to whole numbers first.
		/// Example: at half size with the image at left 100, a device x of 150 gives (150 - 100) ×
		/// 2 = 100.
		/// </summary>
		private void DeviceToImage(IImGearScrollableView pageView, IGraphicsTarget graphics, ref AT_DISPLAY_GROUP ioDisplGroup, Array array)
		{
			int index;
			double scaleX, scaleY;
			ImGearRectangle imageRect = new ImGearRectangle();
			ImGearRectangle displayRect = new ImGearRectangle();
			ImGearRectangle adjDeviceRect = new ImGearRectangle();
			ImGearRectangle clipRect = new ImGearRectangle();
			ImGearRectangle imageClipRect = new ImGearRectangle();
			ImGearRectangle deviceRect = new ImGearRectangle();
			ImGearPoint[] points = null;
			ImGearDoublePoint[] doublePoints = null;
			bool isDouble = false;

			if (array is ImGearPoint[])
			{
				points = (ImGearPoint[])array;
			}
			else if (array is ImGearDoublePoint[])
			{
				doublePoints = (ImGearDoublePoint[])array;
				isDouble = true;
			}
			else
			{
				// The public ConvertCoordinates overloads pass only the two supported array types.
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Unsupported array type: " + typeof(Array).ToString() + ".");
			}

			ComputeClippedLayout(currentPage, pageView, graphics, ref ioDisplGroup,
				ref imageRect, ref displayRect, ref adjDeviceRect, ref clipRect, ref imageClipRect);
			deviceRect.CopyFrom(ioDisplGroup.DeviceRect);
			scaleX = (double)ioDisplGroup.ImageRect.Width / (double)imageRect.Width;
			scaleY = (double)ioDisplGroup.ImageRect.Height / (double)imageRect.Height;

			for (index = 0; index < array.GetLength(0); index++)
			{
				ImGearPoint point = isDouble ? new ImGearPoint((int)doublePoints[index].X, (int)doublePoints[index].Y) : points[index];
				point = UnorientPoint(ioDisplGroup.Orientation.Value, point, deviceRect);
				double x = (point.X - imageRect.Left) * scaleX;
				double y = (point.Y - imageRect.Top) * scaleY;
				double roundX = x > 0 ? 0 : -1;
				double roundY = y > 0 ? 0 : -1;
				if (isDouble)
				{
					doublePoints[index].X = (int)(x + roundX) + ioDisplGroup.ImageRect.Left;
					doublePoints[index].Y = (int)(y + roundY) + ioDisplGroup.ImageRect.Top;
				}
				else
				{
					points[index].X = (int)(x + roundX) + ioDisplGroup.ImageRect.Left;
					points[index].Y = (int)(y + roundY) + ioDisplGroup.ImageRect.Top;
				}
			}
		} // DeviceToImage

		/// <summary>
		/// Inverse path. The source origin is subtracted and the result is scaled by displayed over
		/// source size. It is then rounded as in DeviceToImage, offset by the displayed image's
		/// origin, and oriented about the device rectangle. Double points are truncated on input
		/// and written back as whole-number points. Example: at half size, with the source left at
		/// 0 and the image left at 100, a source x of 100 gives 50 + 100 = 150.
		/// </summary>
		private void ImageToDevice(IImGearScrollableView pageView, IGraphicsTarget graphics, ref AT_DISPLAY_GROUP ioDisplGroup, Array array)
		{
			int index;
			double scaleX, scaleY;
			ImGearRectangle imageRect = new ImGearRectangle();
			ImGearRectangle displayRect = new ImGearRectangle();
			ImGearRectangle adjDeviceRect = new ImGearRectangle();
			ImGearRectangle clipRect = new ImGearRectangle();
			ImGearRectangle imageClipRect = new ImGearRectangle();
			ImGearRectangle sourceRect = new ImGearRectangle();
			ImGearRectangle deviceRect = new ImGearRectangle();
			ImGearPoint[] points = null;
			ImGearDoublePoint[] doublePoints = null;
			bool isDouble = false;

			if (array is ImGearPoint[])
			{
				points = (ImGearPoint[])array;
			}
			else if (array is ImGearDoublePoint[])
			{
				doublePoints = (ImGearDoublePoint[])array;
				isDouble = true;
			}
			else
			{
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Unsupported array type: " + typeof(Array).ToString() + ".");
			}

			ComputeClippedLayout(currentPage, pageView, graphics, ref ioDisplGroup,
				ref imageRect, ref displayRect, ref adjDeviceRect, ref clipRect, ref imageClipRect);
			sourceRect.CopyFrom(ioDisplGroup.ImageRect);
			deviceRect.CopyFrom(ioDisplGroup.DeviceRect);
			scaleX = (double)imageRect.Width / (double)sourceRect.Width;
			scaleY = (double)imageRect.Height / (double)sourceRect.Height;

			ImGearPoint point = new ImGearPoint();
			for (index = 0; index < array.GetLength(0); index++)
			{
				double x, y;
				if (isDouble)
				{
					x = ((int)doublePoints[index].X - sourceRect.Left) * scaleX;
					y = ((int)doublePoints[index].Y - sourceRect.Top) * scaleY;
				}
				else
				{
					x = (points[index].X - sourceRect.Left) * scaleX;
					y = (points[index].Y - sourceRect.Top) * scaleY;
				}
				double roundX = x > 0 ? 0 : -1;
				double roundY = y > 0 ? 0 : -1;
				point.X = (int)(x + roundX) + imageRect.Left;
				point.Y = (int)(y + roundY) + imageRect.Top;
				point = OrientPoint(ioDisplGroup.Orientation.Value, point, deviceRect);
				if (isDouble)
				{
					doublePoints[index] = new ImGearDoublePoint(point.X, point.Y);
				}
				else
				{
					points[index] = point;
				}
			}
		} // ImageToDevice

        #endregion

		/// <summary>
		/// Chooses interpolation options and a resample mode from the display's anti-alias and
		/// resampling settings. The option objects are created once and reused, and their
		/// thresholds are overwritten on each call, so a returned object reflects only the latest
		/// request.
		/// </summary>
		internal class InterpolationSelector
		{
			private ImGearPreserveBlackInterpolationOptions preserveBlackOptions = new ImGearPreserveBlackInterpolationOptions(0);
			private ImGearPreserveWhiteInterpolationOptions preserveWhiteOptions = new ImGearPreserveWhiteInterpolationOptions(0);
			private ImGearGrayScaleInterpolationOptions grayScaleOptions = new ImGearGrayScaleInterpolationOptions(0);
			private ImGearBilinearInterpolationOptions bilinearOptions = new ImGearBilinearInterpolationOptions();
			private ImGearColorInterpolationOptions colorOptions = new ImGearColorInterpolationOptions();

			public InterpolationSelector()
			{
			}

			/// <summary>
			/// Only bilinear resampling is passed through; every other method maps to none.
			/// </summary>
			internal IGResampleModes ToResampleMode(IImGearResample resample)
			{
				switch (resample.Method)
				{
					case ImGearResampleModes.NONE:
						return IGResampleModes.NONE;
					case ImGearResampleModes.BILINEAR:
						return IGResampleModes.BILINEAR;
					default:
						return IGResampleModes.NONE;
				}
			}

			/// <summary>
			/// Maps each anti-alias method to its interpolation; unknown methods map to none.
			/// </summary>
			private ImGearInterpolations ToInterpolation(IImGearAntiAlias antiAlias)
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

			/// <summary>
			/// Colour interpolation is used when requested, unless the DIB is a RunLengthDib.
			/// Otherwise the anti-alias method picks preserve-black, preserve-white or grayscale
			/// options, with the threshold copied in. Any other method gets the default options for
			/// no interpolation.
			/// </summary>
			public ImGearInterpolationOptions GetInterpolationOptions(ImGearDIB dib, IImGearAntiAlias antiAlias, IImGearColorAntiAlias colorAntiAlias)
			{
				ImGearInterpolations interpolation = ToInterpolation(antiAlias);
				if (!(dib is RunLengthDib) && colorAntiAlias.Method == ImGearColorAliasModes.INTERPOLATE)
				{
					return colorOptions;
				}
				switch (interpolation)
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
						return ImGearInterpolationOptions.GetDefault(ImGearInterpolations.NONE);
				}
			}
		} // InterpolationSelector
    } // class 
} // namespace
