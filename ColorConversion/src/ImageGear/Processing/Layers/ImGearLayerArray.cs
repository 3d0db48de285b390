using System;
using System.Collections;

namespace ImageGear.Processing.Layers
{
	/// <summary>
	/// A collection of layers that make up a multi-layered image.
	/// </summary>
	public class ImGearLayerArray : IList, ICollection, IEnumerable, ICloneable
	{
		internal ArrayList items = new ArrayList();

		/// <summary>
		/// Creates a new instance of the <see cref="ImGearLayerArray">ImGearLayerArray</see> class.
		/// </summary>
		public ImGearLayerArray()
		{
		}

		internal ImGearLayerArray CreateBlank()
		{
			return new ImGearLayerArray();
		}

		
		object ICloneable.Clone()
		{
			return this.Clone();
		}

		/// <summary>
		/// Creates a new instance of this object and copies all of its' properties.
		/// </summary>
		/// <returns>A new instance of this object with the exact same properties.</returns>
		public ImGearLayerArray Clone()
		{
			ImGearLayerArray layerArrayDestination = this.CreateBlank();
			this.CopyItemsTo(layerArrayDestination);
			return layerArrayDestination;
		}

		/// <summary>
		/// Copies the properties of this instance to a destination instance
		/// </summary>
		internal void CopyItemsTo(ImGearLayerArray layerArrayDestination)
		{
			// The clone is deep: each layer is cloned, and null slots are kept as nulls so that
			// indices still line up.
			layerArrayDestination.items = new ArrayList(this.items.Count);
			for (int iFor = 0; iFor < this.items.Count; iFor++)
			{
				ImGearLayer tmp = this.items[iFor] as ImGearLayer;
				if (tmp != null)
					layerArrayDestination.Add(tmp.Clone());
				else
					layerArrayDestination.Add(null);
			}
		}

		/// <summary>
		/// Adds an ImGearLayer to the array.
		/// </summary>
		/// <param name="value">The value to add to the array, cast to an ImGearLayer.</param>
		/// <returns>Total number of items in the ImGearLayer array before the add.</returns>
		int IList.Add(Object value)
		{
			// Values that are not layers are stored as null, because the cast with 'as' yields
			// null instead of throwing.
			return Add(value as ImGearLayer);
		}

		/// <summary>
		/// Adds an ImGearLayer to the array.
		/// </summary>
		/// <param name="layer">The ImGearLayer that should be added to the array.</param>
		/// <returns>Total number of items in the ImGearLayer array before the add.</returns>
		public virtual int Add(ImGearLayer layer)
		{
			// ArrayList.Add returns the index of the new item, which equals the count before the
			// add.
			int pos = this.items.Add(layer);
			return pos;
		}
		
		/// <summary>
		/// Determines whether an image is in the ImGearLayer array.
		/// </summary>
		/// <param name="value">The image to search for in the array, cast as an ImGearLayer.</param>
		/// <returns>
		///	<c>true</c> if the <i>value</i> is present in the array; otherwise, <c>false</c>.
		///</returns>
		bool IList.Contains(Object value)
		{
			return this.Contains(value as ImGearLayer);
		}

		/// <summary>
		/// Determines whether an image is in the ImGearLayer array.
		/// </summary>
		/// <param name="value">The ImGearLayer that should be searched for within the array.</param>
		/// <returns>
		///	<c>true</c> if the <i>value</i> is present in the array; otherwise, <c>false</c>.
		///</returns>
		public bool Contains(ImGearLayer value)
		{
			return this.items.Contains(value);
		}

		/// <summary>
		/// Clears all of the ImGearLayers from the ImGearLayer array.
		/// </summary>
		public virtual void Clear()
		{
			this.items.Clear();
		}

		/// <summary>
		/// Determines the index of a specific value in the array.
		/// </summary>
		/// <param name="value">The value to search for.</param>
		/// <returns>
		/// <para>The index of the <i>value</i> if it occurs in the array. If the value is not in the array, a -1 is returned.</para>
		///</returns>
		int IList.IndexOf(Object value)
		{
			return IndexOf(value as ImGearLayer);
		}

		/// <summary>
		/// Determines the index of a specific layer in the array.
		/// </summary>
		/// <param name="value">The layer to search for.</param>
		/// <returns>
		/// <para>The index of the <i>value</i> if it occurs in the array. If the value is not in the array, a -1 is returned.</para>
		///</returns>
		public int IndexOf(ImGearLayer value)
		{
			return this.items.IndexOf(value);
		}
		
		/// <summary>
		/// Inserts an ImGearLayer into the ImGearLayer array.
		/// </summary>
		/// <param name="index">The location at which to insert the image. If <i>index</i> is equal to the number of items in the collection, <i>image</i> is appended to the end.</param>
		/// <param name="value">The item to insert, cast to an ImGearLayer.</param>
		void IList.Insert(int index, object value)
		{
			Insert(index, value as ImGearLayer);
		}
		
		/// <summary>
		/// Inserts an ImGearLayer into the ImGearLayer array.
		/// </summary>
		/// <param name="index">The location at which to insert the layer. If <i>index</i> is equal to the number of items in the collection, <i>layer</i> is appended to the end.</param>
		/// <param name="layer">The ImGearLayer to insert.</param>
		public virtual void Insert(int index, ImGearLayer layer)
		{
			this.items.Insert(index, layer);
		}

		/// <summary>
		/// Removes the first occurrence of a specific ImGearLayer from the array.
		/// </summary>
		/// <param name="value">The layer to remove from the array, cast to an ImGearLayer.</param>
		void IList.Remove(Object value)
		{
			Remove(value as ImGearLayer);
		}
		
		/// <summary>
		/// Removes the first occurrence of a specific layer from the array.
		/// </summary>
		/// <param name="value">The layer to be removed from the array.</param>
		public virtual void Remove(ImGearLayer value)
		{
			int index = this.items.IndexOf(value);
			if (index >= 0)
				this.items.RemoveAt(index);
		}

		/// <summary>
		/// Removes the image at a specific index from the array.
		/// </summary>
		/// <param name="index">The index of the image to be removed.</param>
		public virtual void RemoveAt(int index)
		{
			this.items.RemoveAt(index);
		}

		/// <summary>
		/// Gets or sets the item at a specific index in the array.
		/// </summary>
		/// <value>The new item, cast to an ImGearLayer, to be assigned to the position.</value>
		object IList.this[int index] 
		{
			get 
			{
				return this[index];
			}
			set 
			{
				// As with Add, a value that is not an ImGearLayer is stored as null.
				this[index] = value as ImGearLayer;
			}
		}	

		/// <summary>
		/// Gets or sets the item at a specific index in the array.
		/// </summary>
		/// <value>The new layer to be assigned to the array.</value>
		public virtual ImGearLayer this[int index] 
		{
			get 
			{
				return this.items[index] as ImGearLayer;
			}
			set 
			{
				this.items[index] = value;
			}
		}

		/// <summary>
		/// Gets a value indicating whether the array is read-only.
		/// </summary>
		/// <value>
		///	<c>true</c> if the array is read-only; otherwise, <c>false</c>.
		///</value>
		public bool IsReadOnly 
		{
			get
			{
				return this.items.IsReadOnly;
			}
		}

		/// <summary>
		/// Gets a value indicating whether the array has a fixed size.
		///</summary>
		public bool IsFixedSize 
		{
			get
			{
				return this.items.IsFixedSize;
			}
		}

		/// <summary>
		/// Copies the entire array to an array, starting at a particular index.
		/// </summary>
		/// <param name="array">The one-dimensional Array that is the destination of the ImGearLayers copied from the array.
		/// The Array must have zero-based indexing.</param>
		/// <param name="index">The zero-based index in the array at which copying begins.</param>
		/// <exception cref="ImGearException">
		///	If the <i>array</i> is not an ImGearLayer[] array.
		///</exception>
		public virtual void CopyTo(Array array, int index)
		{
			// Only an ImGearLayer[] destination is accepted; any other array type raises
			// PARAMETER_HAS_INVALID_VALUE.
			if (array is ImGearLayer[])
			{
				ImGearLayer[] layers = array as ImGearLayer[];
				// Copying stops when either the destination runs out of room or the items run out,
				// and each layer is cloned, not shared.
				for (int iFor = 0, top = Math.Min(array.Length - index, this.items.Count); iFor < top; iFor++)
				{
					ImGearLayer layer = this.items[iFor] as ImGearLayer;
					layers[index + iFor] = (layer != null) ? layer.Clone() : null;
				}
				return;
			}
			ImageGear.Core.ImGearException.ThrowError(ImageGear.Core.ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
		}

		/// <summary>
		/// Gets the number of ImGearLayers contained in the ImGearLayer array.
		/// </summary>
		/// <value>The number of ImGearLayers contained in the ImGearLayerArray.</value>
		public int Count 
		{
			get
			{
				return this.items.Count;
			}
		}
		
		/// <summary>
		/// Gets the root ImGearLayer array.
		/// </summary>
		/// <value>An object that can be used to synchronize access to the ImGearLayer array.</value>
		public object SyncRoot 
		{
			get
			{
				return this.items.SyncRoot;
			}
		}

		/// <summary>
		/// Gets a value indicating whether access to the ImGearLayer array is synchronized (thread-safe). 
		/// Returns <c>false</c> if it is not thread safe and requires external synchronization.
		///</summary>
		/// <value>
		///	<c>true</c> if access to the ImGearLayer array is synchronized (thread-safe); otherwise, <c>false</c>.
		///</value>
		public bool IsSynchronized 
		{
			get
			{
				return this.items.IsSynchronized;
			}
		}

		/// <summary>
		/// Returns an enumerator that can iterate through the ImGearLayer array collection.
		/// </summary>
		/// <returns>An IEnumerator for the entire ImGearLayer array.</returns>
		public IEnumerator GetEnumerator() 
		{
			// The enumerator comes from the inner ArrayList, so changing the array while
			// enumerating it throws.
			return this.items.GetEnumerator();
		}
	}
}
