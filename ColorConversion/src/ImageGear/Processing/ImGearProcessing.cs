/*
 * Provides the static geometric operations on a page: flip, crop, rotate, canvas resize, resize
 * and thumbnail creation. Every operation first asks the shared verifier and raises
 * IP_FUNCTION_NOT_APPLICABLE_TO_DIB when it refuses. Vector pages then receive a transform
 * request. Raster pages have their ROI adjusted through PageGeometry and their DIB processed by a
 * run-length routine or an array routine, chosen by the DIB's type, and most operations store the
 * result in InternalDIB. Flip and quarter-turn rotation also walk a layered page's image layers,
 * transforming each layer image recursively and moving its location to match.
 */
using ColorConversion;
using ImageGear.Core;
using ImageGear.Processing.Layers;
using App.Metadata;

namespace ImageGear.Processing
{
	public sealed class ImGearProcessing
	{
		private ImGearProcessing()
		{
		}

		public static ImGearProcessingVerifier Verifier
		{
			get
			{
				return ImGearProcessing.verifier;
			}
		}

		public static void Flip(ImGearPage page, ImGearFlipModes mode)
		{
			ImGearVectorPage imGearVectorPage;
			if (!ImGearProcessing.Verifier.CanApplyFlip(page))
			{
				ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
			}
			if (page is ImGearVectorPage)
			{
				imGearVectorPage = (ImGearVectorPage)page;
				imGearVectorPage.Orientation.Flip(mode);
			}
			else
			{
				ImGearRasterPage imGearRasterPage = (ImGearRasterPage)page;
				// The ROI is adjusted first and the pixels second; flipping leaves the page size
				// unchanged, so FlipRoi sees the right width and height.
				PageGeometry.FlipRoi(imGearRasterPage, mode);
				RunLengthDib dIB = imGearRasterPage.DIB as RunLengthDib;
				if (dIB != null)
				{
					DibFlipper.Flip(dIB, mode);
				}
				else
				{
					ImageFlipper.Flip((ArrayDIB)imGearRasterPage.DIB, mode);
				}
				if (imGearRasterPage is ImGearLayeredPage)
				{
					ImGearLayeredPage imGearLayeredPage = (ImGearLayeredPage)imGearRasterPage;
					foreach (ImGearLayer layer in imGearLayeredPage.Layers)
					{
						if (layer != null && layer is ImGearImageLayer)
						{
							ImGearImageLayer imGearImageLayer = (ImGearImageLayer)layer;
							if (imGearImageLayer.Image != null && imGearImageLayer.Image is ImGearRasterPage)
							{
								ImGearRasterPage imGearRasterPage2 = (ImGearRasterPage)imGearImageLayer.Image;
								// The layer image is flipped in place; its size does not change,
								// so the location below can use its DIB width and height.
								ImageGear.Processing.ImGearProcessing.Flip(imGearRasterPage2, mode);
								ImGearPoint imGearPoint = default(ImGearPoint);
								switch (mode)
								{
								case ImGearFlipModes.HORIZONTAL:
									// Mirrors the layer's position: a 30-pixel-wide layer at X 10
									// on a 100-pixel-wide page moves to X 60, so it covers columns
									// 60 to 90 instead of 10 to 40.
									imGearPoint.X = imGearRasterPage.DIB.Width - (imGearRasterPage2.DIB.Width + imGearImageLayer.Location.X);
									imGearPoint.Y = imGearImageLayer.Location.Y;
									break;
								case ImGearFlipModes.VERTICAL:
									imGearPoint.X = imGearImageLayer.Location.X;
									imGearPoint.Y = imGearRasterPage.DIB.Height - (imGearRasterPage2.DIB.Height + imGearImageLayer.Location.Y);
									break;
								}
								imGearImageLayer.Location = imGearPoint;
							}
						}
					}
				}
			}
		}

		public static void Crop(ImGearPage page, int left, int top, int width, int height)
		{
			ImGearVectorPage imGearVectorPage;
			if (!ImGearProcessing.Verifier.CanApplyCrop(page))
			{
				ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
			}
			// Clamps the rectangle into the page so that an area of at least 1×1 inside the DIB is
			// always cut. On a 100-pixel-wide page, left 120 becomes 99 and width 50 is cut back
			// to 1, while left -5 becomes 0.
			if (left < 0)
			{
				left = 0;
			}
			else if (left >= page.DIB.Width)
			{
				left = page.DIB.Width - 1;
			}
			if (width < 1)
			{
				width = 1;
			}
			if (left + width > page.DIB.Width)
			{
				width = page.DIB.Width - left;
			}
			if (top < 0)
			{
				top = 0;
			}
			else if (top >= page.DIB.Height)
			{
				top = page.DIB.Height - 1;
			}
			if (height < 1)
			{
				height = 1;
			}
			if (top + height > page.DIB.Height)
			{
				height = page.DIB.Height - top;
			}
			if (page is ImGearVectorPage)
			{
				imGearVectorPage = (ImGearVectorPage)page;
				imGearVectorPage.AcceptCrop(new ImageGear.Core.IGVectorCrop(left, top, width, height));
			}
			else
			{
				RunLengthDib dIB = page.DIB as RunLengthDib;
				if (dIB != null)
				{
					page.InternalDIB = DibCropper.Crop(dIB, left, top, width, height);
				}
				else
				{
					page.InternalDIB = DibTransform.Crop(page.DIB, left, top, width, height);
				}
			}
		}

		public static void Rotate(ImGearPage page, double angle, ImGearRotationModes mode, ImGearPixel background)
		{
			ImGearVectorPage imGearVectorPage;
			ImageGear.Core.IGVectorRotate igvectorRotate;
			if (!ImGearProcessing.Verifier.CanApplyRotate(page, mode))
			{
				ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
			}
			if (page is ImGearVectorPage)
			{
				imGearVectorPage = (ImGearVectorPage)page;
				igvectorRotate = new ImageGear.Core.IGVectorRotate(angle);
				igvectorRotate.Expand = (mode == ImGearRotationModes.EXPAND);
				imGearVectorPage.AcceptRotate(igvectorRotate);
			}
			else
			{
				ImGearRasterPage imGearRasterPage = (ImGearRasterPage)page;
				// A null background skips this check; otherwise the background must have the
				// page's channel count and bits per channel.
				if (background != null)
				{
					if (imGearRasterPage.DIB.ChannelCount != background.ChannelCount || background.BitsPerChannel != imGearRasterPage.DIB.BitsPerChannel)
					{
						ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Background is incompatible with page pixels.");
					}
				}
				PageGeometry.RotateRoi(imGearRasterPage, angle, mode);
				RunLengthDib dIB = imGearRasterPage.DIB as RunLengthDib;
				if (dIB != null)
				{
					// The run-length path takes no interpolation argument, and in this overload
					// the array path always rotates with NONE.
					imGearRasterPage.InternalDIB = RotationHelper.Rotate(dIB, angle, mode, background);
				}
				else
				{
					imGearRasterPage.InternalDIB = ImageRotator.RotateByAngle(imGearRasterPage.DIB, angle, mode, background, ImGearInterpolations.NONE);
				}
			}
		}

		public static void Rotate(ImGearPage page, double angle, ImGearRotationModes mode, ImGearPixel background, ImGearInterpolations interpolation)
		{
			ImGearVectorPage imGearVectorPage;
			ImageGear.Core.IGVectorRotate igvectorRotate;
			// Unlike the overload above, the verifier here also rejects bilinear or bicubic
			// rotation of paletted pages whose palette is not ascending grayscale.
			if (!ImGearProcessing.Verifier.CanApplyRotate(page, interpolation))
			{
				ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
			}
			if (page is ImGearVectorPage)
			{
				imGearVectorPage = (ImGearVectorPage)page;
				igvectorRotate = new ImageGear.Core.IGVectorRotate(angle);
				igvectorRotate.Expand = (mode == ImGearRotationModes.EXPAND);
				imGearVectorPage.AcceptRotate(igvectorRotate);
			}
			else
			{
				ImGearRasterPage imGearRasterPage = (ImGearRasterPage)page;
				if (background != null)
				{
					if (imGearRasterPage.DIB.ChannelCount != background.ChannelCount || background.BitsPerChannel != imGearRasterPage.DIB.BitsPerChannel)
					{
						ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Background is incompatible with page pixels.");
					}
				}
				PageGeometry.RotateRoi(imGearRasterPage, angle, mode);
				RunLengthDib dIB = imGearRasterPage.DIB as RunLengthDib;
				if (dIB != null)
				{
					// The interpolation argument reaches only the array path.
					imGearRasterPage.InternalDIB = RotationHelper.Rotate(dIB, angle, mode, background);
				}
				else
				{
					imGearRasterPage.InternalDIB = ImageRotator.RotateByAngle(imGearRasterPage.DIB, angle, mode, background, interpolation);
				}
			}
		}

		public static void Rotate(ImGearPage page, ImGearRotationValues rotationValue)
		{
			ImGearVectorPage imGearVectorPage;
			ImageGear.Core.IGVectorRotate igvectorRotate;
			if (!ImGearProcessing.Verifier.CanApplyRotate(page, rotationValue))
			{
				ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
			}
			// A zero rotation does nothing, but only after the page has passed verification.
			if (rotationValue == ImGearRotationValues.VALUE_0)
			{
				return;
			}
			if (page is ImGearVectorPage)
			{
				imGearVectorPage = (ImGearVectorPage)page;
				// The enum's integer value is multiplied by 90 to give degrees, and the vector
				// page is always expanded to fit.
				igvectorRotate = new ImageGear.Core.IGVectorRotate((double)((int)rotationValue * 90));
				igvectorRotate.Expand = true;
				imGearVectorPage.AcceptRotate(igvectorRotate);
			}
			else
			{
				ImGearRasterPage imGearRasterPage = (ImGearRasterPage)page;
				// The original width and height are saved because the DIB is replaced below, and
				// the layer placement needs the page size from before the rotation.
				int width = imGearRasterPage.DIB.Width;
				int height = imGearRasterPage.DIB.Height;
				PageGeometry.RotateRoiByValue(imGearRasterPage, rotationValue);
				RunLengthDib dIB = imGearRasterPage.DIB as RunLengthDib;
				if (dIB != null)
				{
					imGearRasterPage.InternalDIB = RotationHelper.Rotate(dIB, rotationValue);
				}
				else
				{
					imGearRasterPage.InternalDIB = ImageRotator.RotateRightAngle(imGearRasterPage.DIB, rotationValue);
				}
				if (imGearRasterPage is ImGearLayeredPage)
				{
					ImGearLayeredPage imGearLayeredPage = (ImGearLayeredPage)imGearRasterPage;
					imGearLayeredPage.Rotate(rotationValue);
					foreach (ImGearLayer layer in imGearLayeredPage.Layers)
					{
						if (layer != null && layer is ImGearImageLayer)
						{
							ImGearImageLayer imGearImageLayer = (ImGearImageLayer)layer;
							if (imGearImageLayer.Image != null && imGearImageLayer.Image is ImGearRasterPage)
							{
								ImGearRasterPage imGearRasterPage2 = (ImGearRasterPage)imGearImageLayer.Image;
								ImGearPoint imGearPoint = default(ImGearPoint);
								switch (rotationValue)
								{
								case ImGearRotationValues.VALUE_90:
									// Quarter-turn placement: on a 100×50 page, a 20×10 layer at
									// (5, 8) goes to X = 50 - (10 + 8) = 32 and Y = 5.
									imGearPoint.X = height - (imGearRasterPage2.DIB.Height + imGearImageLayer.Location.Y);
									imGearPoint.Y = imGearImageLayer.Location.X;
									break;
								case ImGearRotationValues.VALUE_270:
									imGearPoint.X = imGearImageLayer.Location.Y;
									imGearPoint.Y = width - (imGearRasterPage2.DIB.Width + imGearImageLayer.Location.X);
									break;
								case ImGearRotationValues.VALUE_180:
									imGearPoint.X = width - (imGearRasterPage2.DIB.Width + imGearImageLayer.Location.X);
									imGearPoint.Y = height - (imGearRasterPage2.DIB.Height + imGearImageLayer.Location.Y);
									break;
								}
								// The location is set before the layer image is rotated, because
								// the formulas above read the layer's unrotated width and height.
								imGearImageLayer.Location = imGearPoint;
								ImageGear.Processing.ImGearProcessing.Rotate(imGearRasterPage2, rotationValue);
							}
						}
					}
				}
			}
		}

		public static void ResizeCanvas(ImGearPage page, int width, int height, int offsetX, int offsetY, ImGearPixel background)
		{
			ImGearVectorPage imGearVectorPage;
			// Checked as a resize to the new size with no interpolation options.
			if (!ImGearProcessing.Verifier.CanApplyResizeCanvas(page, width, height))
			{
				ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
			}
			if (page is ImGearVectorPage)
			{
				imGearVectorPage = (ImGearVectorPage)page;
				imGearVectorPage.SetClipBounds(width, height, offsetX, offsetY);
			}
			else
			{
				ImGearRasterPage imGearRasterPage = (ImGearRasterPage)page;
				// The ROI and the pixels are moved by the same offset; the DIB routines build the
				// width × height canvas and receive the background.
				PageGeometry.OffsetRoi(imGearRasterPage, width, height, offsetX, offsetY);
				RunLengthDib dIB = imGearRasterPage.DIB as RunLengthDib;
				if (dIB != null)
				{
					page.InternalDIB = DibResampler.ShiftDib(dIB, width, height, offsetX, offsetY, background);
				}
				else
				{
					page.InternalDIB = DibTransform.ShiftDib(page.DIB, width, height, offsetX, offsetY, background);
				}
			}
		}

		public static void Resize(ImGearPage page, int width, int height, ImGearInterpolationOptions options)
		{
			ImGearVectorPage imGearVectorPage;
			if (!ImGearProcessing.Verifier.CanApplyResize(page, width, height, options))
			{
				ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
			}
			if (page is ImGearVectorPage)
			{
				imGearVectorPage = (ImGearVectorPage)page;
				// On vector pages the new size is applied as a resolution instead of resampling
				// pixels.
				imGearVectorPage.SetResolution(width, height);
			}
			else
			{
				ImGearRasterPage imGearRasterPage = (ImGearRasterPage)page;
				// Must run before the DIB is replaced, because ScaleRoi divides by the current DIB
				// width and height.
				PageGeometry.ScaleRoi(imGearRasterPage, width, height);
				RunLengthDib dIB = imGearRasterPage.DIB as RunLengthDib;
				if (dIB != null)
				{
					page.InternalDIB = DibResampler.ResizeDib(dIB, width, height, options);
				}
				else
				{
					page.InternalDIB = DibTransform.ResizeDib(page.DIB, width, height, options);
				}
			}
		}

		public static ImGearPage CreateThumbnail(ImGearPage page, int width, int height, ImGearInterpolationOptions options)
		{
			if (!ImGearProcessing.Verifier.CanApplyCreateThumbnail(page, width, height, options))
			{
				ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
			}
			// The resize is applied to a clone, which leaves the caller's page unchanged; Resize
			// verifies the clone again.
			ImGearPage imGearPage = page.Clone();
			ImageGear.Processing.ImGearProcessing.Resize(imGearPage, width, height, options);
			return imGearPage;
		}

		/// <summary>
		/// A single verifier instance shared by every call.
		/// </summary>
		private static readonly ImGearProcessingVerifier verifier = new ImGearProcessingVerifier();
	}
}
