using System;
using ImageGear.Core;

namespace ImageGear.Processing.Layers
{
	/// <summary>
	/// A layer that holds an image page.
	/// </summary>
	public class ImGearImageLayer : ImGearLayer
	{
		private ImGearPage m_Image;

		/// <summary>
		/// Represents the layer type.
		/// </summary>
		public override ImGearLayerType Type
		{
			get
			{
				return ImGearLayerType.Image;
			}
		}

		/// <summary>
		/// Image property which holds an ImGearPage object.
		/// </summary>
		public ImGearPage Image 
		{
			get
			{
				return m_Image;
			}
		}

		/// <summary>
		/// The position on the screen the top left point of the image should be displayed.
		/// </summary>
		public ImGearPoint Location 
		{
			get
			{
				return locationPoint;
			}
			set
			{
				locationPoint = value;
			}
		}
		protected ImGearPoint locationPoint = new ImGearPoint(0, 0);

		/// <summary>
		/// Opacity used to render the layer.
		/// </summary>
		public int Opacity 
		{
			get
			{
				return opacityValue;
			}
			set
			{
				opacityValue = value;
			}
		}
		/// <summary>
		/// 255 means fully opaque, both for the alpha scaling in Flatten and for its percent blend.
		/// </summary>
		protected int opacityValue = 255;

		/// <summary>
		/// Default constructor
		/// </summary>
		[Obsolete("ImGearImageLayer() constructor will be removed from the public API in a future release. Use ImGearImageLayer(ImGearPage) constructor instead.")]
		protected ImGearImageLayer()
		{
		}

		/// <summary>
		/// Constructor that accepts a page as a parameter
		/// </summary>
		public ImGearImageLayer(ImGearPage page)
		{
			this.m_Image = page;
		}

		internal override ImGearLayer CreateBlank()
		{
			// The obsolete protected constructor is used so the blank clone has no page until
			// CopyTo sets it.
			return new ImGearImageLayer();
		}
		
		internal override void CopyTo(ImGearLayer layerDestination)
		{
			base.CopyTo(layerDestination);
			if (layerDestination is ImGearImageLayer)
			{
				ImGearImageLayer imgLayerDestination = layerDestination as ImGearImageLayer;
				// The page is deep-cloned; a layer with a null image throws here.
				imgLayerDestination.m_Image = this.m_Image.Clone();
				// The point is copied field by field so that the clone does not share the location
				// object.
				imgLayerDestination.locationPoint.X = locationPoint.X;
				imgLayerDestination.locationPoint.Y = locationPoint.Y;
				imgLayerDestination.opacityValue = this.opacityValue;
			}
		}
	}
}
