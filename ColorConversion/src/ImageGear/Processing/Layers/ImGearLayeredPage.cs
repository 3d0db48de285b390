using System;
using ImageGear.Core;

namespace ImageGear.Processing.Layers
{
	/// <summary>
	/// A raster page composed of several layers that can be flattened into a single image.
	/// </summary>
	public class ImGearLayeredPage : ImGearRasterPage, ICloneable
	{
		/// <summary>
		/// Returns or sets the Color Space used for flatten image composition.
		/// </summary>
		public ImGearColorSpace CompositionColorSpace
		{
			get
			{
				return compColorSpace;
			}
			set
			{
				compColorSpace = value;
			}
		}
		internal ImGearColorSpace compColorSpace;

		/// <summary>
		/// Returns or sets the channel depths used for flatten image composition.
		/// </summary>
		public int[] CompositionChanellDepths
		{
			get
			{
				return compChannelDepths;
			}
			set
			{
				compChannelDepths = value;
			}
		}
		internal int[] compChannelDepths;

		/// <summary>
		/// Returns or sets the dimensions used for flatten image composition.
		/// </summary>
		public ImGearSize CompositionDimensions
		{
			get
			{
				return compDimensions;
			}
			set
			{
				compDimensions = value;
			}
		}
		internal ImGearSize compDimensions;

		/// <summary>
		/// Returns the layers collection.
		/// </summary>
		public ImGearLayerArray Layers
		{
			get
			{
				return layerList;
			}
		}
		internal ImGearLayerArray layerList = new ImGearLayerArray();

		/// <summary>
		/// Returns the Composition of the Layered Image on this page, consolidated to a Flatten image.
		/// </summary>
		public ImGearPage Composition
		{
			get
			{				
				
				// Flattening runs at most once here; after that the page's own DIB holds the
				// composite, so later layer changes are not seen until Flatten is called again.
				if (this.DIB == null)
					this.Flatten();

				return (ImGearPage)this; // After flatten, we set the composite into in this ImGearLayeredPage
			}
		}
		
		/// <summary>
		/// A public constructor for layered image page.  It is necessary to specify the
		/// dimensions, bit depth, color space and number of channels image in the layers.
		/// If this constructor is used, the colorspace dimensions and channel depth
		/// are taken from the first image layer with the DIB image.
		/// </summary>
		/// <param name="layers">Layers of images.</param>
		public ImGearLayeredPage(ImGearLayerArray layers)
		{
			// The array is stored as given, not copied, so later edits by the caller change this
			// page's layers.
			layerList = layers;

			if (layerList == null)
				return;
			else if (layerList.Count == 0)
				return;

			// Only the first image layer that has a DIB sets the composition size, color space and
			// depths; if there is none, nothing is set and no flatten takes place.
			bool find = false;

			// Find the properties using the first layer
			foreach (ImGearLayer L in layerList)
			{
				if (L is ImGearImageLayer)
				{
					ImGearImageLayer IL = (L as ImGearImageLayer);
					
					if (IL.Image != null)
						if (IL.Image.DIB != null)
						{
							ImGearSize size = new ImGearSize();
							size.Width = IL.Image.DIB.Width;
							size.Height = IL.Image.DIB.Height;
							this.CompositionDimensions = size;
							this.CompositionColorSpace = IL.Image.DIB.ColorSpace;
							this.CompositionChanellDepths = IL.Image.DIB.ChannelDepths;
							find = true;
							// whoop we found the first image layer
							break;
						}
				}
			}
			if (find)
				Flatten();
		}

		/// <summary>
		/// A public constructor for layered image page.  It is necessary to specify the
		/// dimensions, bit depth, color space and number of channels image in the layers
		/// if the layers array is NULL. If layers array is not NULL
		/// the colorspace dimensions and channel depth are taken from the first
		/// image layer with the DIB image.
		/// </summary>
		/// <param name="width">
		/// The width, in pixels, of the page.
		///</param>
		/// <param name="height">
		/// The height, in pixels, of the page.
		///</param>
		/// <param name="colorSpace">
		/// The colorspace of the page.
		///</param>
		/// <param name="channelDepths">
		/// A array of integers representing the bit depth of each channel of the page.
		///</param>
		/// <param name="allocatePixels">
		/// Whether or not to allocate the pixel buffer.
		///</param>
		public ImGearLayeredPage(int width, int height, ImGearColorSpace colorSpace, int[] channelDepths, bool allocatePixels) : base(width, height, colorSpace, channelDepths, allocatePixels)
		{
			ImGearSize size = new ImGearSize();
			size.Width = width;
			size.Height = height;
			this.CompositionDimensions = size;
			this.CompositionColorSpace = colorSpace;
			this.CompositionChanellDepths = channelDepths;
		}

		/// <summary>
		/// A public constructor for layered image page that takes the dimensions,
		/// colorspace and channel depths from the specified page and copies its
		/// image and metadata.
		/// </summary>
		public ImGearLayeredPage(ImGearPage page)
			: base(page.DIB.Width, page.DIB.Height, page.DIB.ColorSpace, page.DIB.ChannelDepths, false)
		{
			ImGearSize size = new ImGearSize();
			size.Width = page.DIB.Width;
			size.Height = page.DIB.Height;
			this.CompositionDimensions = size;
			this.CompositionColorSpace = page.DIB.ColorSpace;
			this.CompositionChanellDepths = page.DIB.ChannelDepths;

			// The base constructor allocates no pixels, so the cloned DIB supplied here is the
			// only pixel data the page holds.
			this.InternalDIB = page.DIB.Clone();
			this.Metadata.Child = page.Metadata.Child.Clone();
		}

		/// <summary>
		/// hidden constructor used for cloning.
		/// </summary>
		private ImGearLayeredPage(ImGearDIB dib, ImGearMetadataHead metadata, IImGearOrientation orientation, ImGearColorProfile colorProfile, ImGearLayerArray layers) : base(dib, null, metadata, orientation, null, colorProfile)
		{
			this.ColorProfile = colorProfile;
			this.layerList = layers;
		}

		/// <summary>
		/// Creates a duplicate of this object.
		/// </summary>
		/// <returns></returns>
		object ICloneable.Clone()
		{
			return this.Clone();
		}

		/// <summary>
		/// Creates and returns a new object that is a copy of the current instance.
		/// </summary>
		/// <returns>
		/// A new object that is a copy of this instance.
		/// </returns>
		/// <exception cref="ImGearException">
		/// An error occurred while cloning the page.
		///</exception>
		public override ImGearPage Clone()
		{
			// A page that has never been flattened has no DIB, so the clone gets a null DIB as
			// well.
			ImGearDIB dibClone = (this.DIB == null)? null: this.DIB.Clone();
			
			ImGearMetadataHead meta = (ImGearMetadataHead)((this.Metadata == null)? null: this.Metadata.Clone());
			// The clone always gets a top-left orientation, whatever this page's orientation is.
			IImGearOrientation ior = new ImGearOrientation(ImGearOrientationModes.TOP_LEFT);
			ImGearColorProfile colorProfile = this.ColorProfile;
			ImGearLayerArray layers = this.layerList.Clone();

			ImGearLayeredPage lp = new ImGearLayeredPage(dibClone, meta, ior, colorProfile, layers);

			if (this.compChannelDepths != null)
				lp.compChannelDepths = (int[])this.compChannelDepths.Clone();
			lp.compDimensions.Width = this.compDimensions.Width;
			lp.compDimensions.Height = this.compDimensions.Height;
			// A fresh color space object is built so that later changes to the clone's composition
			// color space do not affect this page.
			lp.compColorSpace = new ImGearColorSpace(this.compColorSpace.Value);

			return lp;
		}

		internal void Rotate(ImGearRotationValues rotationAngle)
		{
			int tmp;

			// Only quarter turns swap the composition width and height; any other angle leaves the
			// dimensions as they are.
			switch (rotationAngle)
			{
				case (ImGearRotationValues.VALUE_90) :
				case (ImGearRotationValues.VALUE_270) :
				{
					tmp = this.compDimensions.Width;
					this.compDimensions.Width = this.compDimensions.Height;
					this.compDimensions.Height = tmp;
					break;
				}
			}
		}

		/// <summary>
		/// Flattens the LayeredPage into a single page.
		/// </summary>
		public void Flatten()
		{
			// The first visible raster layer fixes the composite's color space and depths; every
			// later layer is converted to match it before blending.
			ImGearRasterPage CompositionPage = null;
			bool first = true;
			ImGearColorSpace colorSpace = new ImGearColorSpace();
			ImGearColorSpaceIDs colorSpaceID = ImGearColorSpaceIDs.NONE;
			int[] channelDepths = null;
			
			foreach (ImGearLayer layer in this.layerList)
			{
				// Make sure it isn't null
				if (layer == null)
					continue;

				// Only image layers are composited
				if (!(layer is ImGearImageLayer))
					continue;

				//Composite them together using Over so that the end result is the top 
				// layer shows through all underlying transparency 
				ImGearImageLayer imageLayer = (ImGearImageLayer)layer;

				// Make sure that it has an image to composite with and that visible is set.
				if (imageLayer.Image == null || !(imageLayer.Image is ImGearRasterPage) || !imageLayer.Visible)
					continue;

				// Now cast it so that it can be used by the image processing.
				ImGearRasterPage addingPage = (ImGearRasterPage)((ImGearRasterPage)imageLayer.Image).Clone();
				
				// Setup the merging destination
				bool hasAlpha = addingPage.DIB.ColorSpace.ContainsAlpha;

				if (first == true)
				{
					// Create the final composition page with composition attributes
					colorSpaceID = this.compColorSpace.Value & ImGearColorSpaceIDs.ColorMask;
					
					if (hasAlpha == true)
					{
						// Alpha is added only when the first layer has it, so a later layer's
						// alpha does not create an alpha channel in the composite.
						colorSpaceID |= ImGearColorSpaceIDs.Alpha;

						if (this.compColorSpace.ContainsAlpha == true)
						{
							channelDepths = new int[this.compColorSpace.ColorChannelCount + 1];
							Array.Copy(this.compChannelDepths, channelDepths, channelDepths.Length);
						}
						else
						{
							channelDepths = new int[this.compColorSpace.ColorChannelCount + 1];
							for (int i = 0, f = 0; i < this.compColorSpace.ColorChannelCount; i++, f++)
							{
								channelDepths[f] = this.compChannelDepths[i];
							}
							// The new alpha channel takes the depth of the first color channel;
							// for example, 8-bit RGB depths {8,8,8} become {8,8,8,8}.
							channelDepths[this.compColorSpace.ColorChannelCount] = channelDepths[0];
						}
					}
					else
					{
						colorSpaceID &= ~ImGearColorSpaceIDs.Alpha;

						if (this.compColorSpace.ContainsAlpha == false)
						{
							channelDepths = new int[this.compColorSpace.ColorChannelCount];
							Array.Copy(this.compChannelDepths, channelDepths, channelDepths.Length);
						}
						else
						{
							// Composition alpha is dropped here because the first layer has none;
							// only the color channel depths are kept.
							channelDepths = new int[this.compColorSpace.ColorChannelCount];
							for (int i = 0, f = 0; i < this.compColorSpace.ColorChannelCount; i++, f++)
							{
								channelDepths[f] = this.compChannelDepths[i];
							}
						}
					}

					colorSpace = new ImGearColorSpace(colorSpaceID);
					CompositionPage = new ImGearRasterPage(this.compDimensions.Width, this.compDimensions.Height, colorSpace, channelDepths, true);

					ImGearRasterProcessing.ConvertColorSpace(addingPage, colorSpace);
					ImGearRasterProcessing.ChangeChannelDepths(addingPage, channelDepths);

					// Faster to just Copy, but not compatible with opacity
					ImGearChannelRange tempRange = new ImGearChannelRange(0, channelDepths.Length);
					// OVER is used instead of a straight copy so that the layer's Location offset
					// is applied and the first layer lands on the blank canvas the same way the
					// later ones do.
					ImGearRasterProcessing.Merge(CompositionPage, addingPage, imageLayer.Location.X, imageLayer.Location.Y, ImGearMergeModes.OVER, tempRange);

					first = false;
				}
				else if	(hasAlpha == true)
				{
					ImGearColorSpace tempColorSpace = colorSpace;
					int[] tempChannelDepths = null;
					// When the channel counts differ, the extra source channels take the depth of
					// the first composition channel.
					if (channelDepths.Length == addingPage.DIB.ChannelCount)
					{
						tempChannelDepths = channelDepths;
					}
					else
					{
						tempChannelDepths = new int[colorSpace.ColorChannelCount + 1];
						Array.Copy(channelDepths, tempChannelDepths, channelDepths.Length);
						for (int i = channelDepths.Length; i < tempChannelDepths.Length; i++)
						{
							tempChannelDepths[i] = tempChannelDepths[0];
						}
					}

					// sack opacity during alpha blending by alpha channel
					ImGearChannelRange tmpRange = new ImGearChannelRange(addingPage.DIB.ColorSpace.AlphaIndex, 1);
					// Opacity is folded into the alpha channel by scaling it by Opacity/255; for
					// example, opacity 128 scales alpha 255 to about 128.
					ImGearRasterProcessing.AdjustContrast(addingPage, (double)imageLayer.Opacity / 255.0, 0, 1, ImGearContrastModes.PIXEL, tmpRange);

					// Adding alpha channel based on the destination image
					tempColorSpace.Value |= ImGearColorSpaceIDs.Alpha;
					// convert bitonal, palette and reverse gray source to targer 
					ImGearRasterProcessing.ConvertColorSpace(addingPage, tempColorSpace);

					ImGearRasterProcessing.ChangeChannelDepths(addingPage, tempChannelDepths);
					ImGearRasterProcessing.BlendWithAlpha(CompositionPage, imageLayer.Location.X, imageLayer.Location.Y, addingPage);
				}
				else
				{
					ImGearRasterProcessing.ConvertColorSpace(addingPage, colorSpace);
					ImGearRasterProcessing.ChangeChannelDepths(addingPage, channelDepths);
					ImGearRasterProcessing.Blend(CompositionPage, imageLayer.Location.X, imageLayer.Location.Y, addingPage, 
						((((double)imageLayer.Opacity)/256.0)*100.0));
				}
			}

			if (CompositionPage != null && CompositionPage.DIB != null)
			{
				// Extra channels come from this page's current DIB, that is, from an earlier
				// flatten or a copied page, and are kept apart from alpha blending.
				if (this.DIB != null && this.DIB.ColorSpace.ContainsExtra)
				{
					// handle extra channels - unrelated of alpha channel so should not blended with alpha
					// place extra channels after all channels 
					ImGearChannelRef scrChannel = new ImGearChannelRef(this);
					ImGearChannelRef dstChannel = new ImGearChannelRef(CompositionPage);
					
					int chIndex = CompositionPage.DIB.ChannelCount;
					int extraIndex = this.compColorSpace.ExtraStartIndex;
					int extra = this.DIB.ChannelCount - this.DIB.ColorSpace.ExtraStartIndex;
					int[] tempChannelDepths = new int[channelDepths.Length + extra];
					Array.Copy(channelDepths, tempChannelDepths, channelDepths.Length);

					while (extraIndex < this.DIB.ChannelCount)
					{
						scrChannel.Number = extraIndex;
						// The extras are first appended to the composite one after another, and
						// their depths are recorded at the same indices.
						ImGearRasterProcessing.InsertChannel(CompositionPage, chIndex, scrChannel);
						tempChannelDepths[chIndex] = this.DIB.ChannelDepths[extraIndex];
						extraIndex++;
						chIndex++;
					}

					colorSpace.Value |= ImGearColorSpaceIDs.Extra;
					channelDepths = tempChannelDepths;

					// The page is rebuilt with the Extra flag in its color space, and every
					// channel, extras included, is copied across one by one.
					ImGearRasterPage tmpPage = new ImGearRasterPage(CompositionPage.DIB.Width, CompositionPage.DIB.Height, colorSpace, tempChannelDepths, true);
					scrChannel.Content = CompositionPage;
					dstChannel.Content = tmpPage;
					extraIndex = chIndex = 0;
					while (extraIndex < CompositionPage.DIB.ChannelCount)
					{
						scrChannel.Number = extraIndex;
						dstChannel.Number = chIndex;
						ImGearRasterProcessing.UpdateChannelFrom(dstChannel, scrChannel);
						extraIndex++;
						chIndex++;
					}

					CompositionPage = tmpPage;
				}
				
				this.InternalDIB = CompositionPage.DIB;
				// The DIB moves to this page; the temporary page's reference is cleared so that
				// the two pages do not share one DIB.
				CompositionPage.InternalDIB = null;
				this.compChannelDepths = channelDepths;
				this.compColorSpace = colorSpace;
			}
		}
	}
}
