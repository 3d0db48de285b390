using System;
using ImageGear.Core;

namespace ImageGear.Processing.Layers
{
	/// <summary>
	/// Base class of the layers that make up a layered page.
	/// </summary>
	public class ImGearLayer : ICloneable
	{
		/// <summary>
		/// Returns the type of Layer
		/// </summary>
		// Note: Should not be setable, only a get
		public virtual ImGearLayerType Type
		{
			get
			{
				return ImGearLayerType.Unknown;
			}
		}

		/// <summary>
		/// Visible property, indicates whether or not the layer is visible when the layers are rendered
		/// by the user interface.
		/// </summary>
		public bool Visible
		{
			get
			{
				return isVisible;
			}
			set
			{
				isVisible = value;
			}
		}
		/// <summary>
		/// Layers start out not visible, and Flatten skips layers that are not visible.
		/// </summary>
		protected bool isVisible;

		/// <summary>
		/// Name of the layer.
		/// </summary>
		public string Name
		{
			get
			{
				return layerName;
			}
			set
			{
				layerName = value;
			}
		}
		protected string layerName = String.Empty;

		internal ImGearLayer()
		{
		}
								   
		internal virtual ImGearLayer CreateBlank()
		{
			return new ImGearLayer();
		}

		object ICloneable.Clone()
		{
			return this.Clone();
		}
		
		public ImGearLayer Clone()
		{
			// CreateBlank is virtual, so a subclass gets a clone of its own type and CopyTo fills
			// in its fields.
			ImGearLayer layerDestination = this.CreateBlank();
			this.CopyTo(layerDestination);
			return layerDestination;
		}

		internal virtual void CopyTo(ImGearLayer layerDestination)
		{
			layerDestination.layerName = this.layerName;
			layerDestination.isVisible = this.isVisible;		
		}
	}
} 
