using System;
using System.Collections;
using ImageGear.Core;
using App.Metadata;
using Codecs;

namespace ImageGear.Formats
{
	/// <summary>
	/// Summary description for ImGearFileFilters.
	/// </summary>
	public sealed class ImGearFileFilters: System.Collections.ICollection
	{
		#region Constructors
		/// <summary>
		/// Creates a default collection of file formats supported for filters
		/// </summary>
		/// <remarks>TIF, JPEG, and BMP are the formats that are currently supported for filters by default</remarks>
		public ImGearFileFilters() : this( true )
		{}

		private ArrayList agq = new ArrayList(); 

		internal ImGearFileFilters( bool defaultFormats )
		{
			if ( defaultFormats )
			{
				if ( ImGearFileFormats.DefaultFilters != null )
				{
					// if not empty, add each format in it to make a copy
					for ( int i = 0; i < ImGearFileFormats.DefaultFilters.Count; i++ )
					{
						IImGearFormat format = ImGearFileFormats.DefaultFilters.FormatAt( i );
						Add( format );
					}
				}
			}
		} // ImGearFileFilters

		#endregion

		#region Internal Properties
		internal ArrayList Formats
		{
			get
			{
				return this.agq;
			}
		}
		#endregion

		#region Public functions
		/// <summary>
		/// Adds the specified format's id to the collection.
		/// </summary>
		/// <param name="newFormat">Format ID to be added to the collection</param>
		/// <returns>It returns the newly added format index or the index
		/// of the already existing item.
		/// </returns>
		/// <exception cref="InvalidOperationException">The collection is read-only</exception>
		/// <exception cref="ArgumentNullException">This value is a null reference.</exception>
		/// <exception cref="ArgumentException">This type is not of the correct type.</exception>
		/// <remarks>Format id's will be ignored should they already exist in the object 
		/// (therefore no exception will occur).</remarks>
		public int Add( IImGearFormat newFormat )
		{
			ImGearLicense.RequireFeature(
				ImGearLicenseFeature.CORE , "Core component" );

            for (int i = 0; i < this.agq.Count; i++)
            {
				IImageCodec item = (IImageCodec)agq[i];

				if( item.GetType().Equals( newFormat.GetType() ) )
					return i;
            }
			
			return this.agq.Add( newFormat );
		}

		/// <summary>
		/// Inserts a Format at the specified index.
		/// </summary>
		/// <param name="index">Index that the format will be inserted</param>
		/// <param name="newFormat">Format ID to be inserted to the collection</param>
		/// <exception cref="InvalidOperationException">The collection is read-only</exception>
		/// <exception cref="ArgumentOutOfRangeException">This value is out of index range</exception>
		/// <exception cref="ArgumentNullException">This value is a null reference.</exception>
		/// <exception cref="ArgumentException">This type is not of the correct type.</exception>
		/// <exception cref="ImGearException">If the format id already exists in the collection, this exception will be
		/// thrown.</exception>
		public void Insert( int index, IImGearFormat newFormat )
		{
			ImGearLicense.RequireFeature(
				ImGearLicenseFeature.CORE , "Core component" );

			foreach( IImageCodec baseFormat in this.agq )
			{
				if( baseFormat.ID == newFormat.ID )
				{
					ImGearException.ThrowError( ImGearErrorCodes.FORMAT_ALREADY_ADDED );
				}
			}

			this.agq.Insert( index, newFormat );
		}

		/// <summary>
		/// Inserts a format after other specified format.
		/// </summary>
		/// <param name="formatId">ID of the format that must preceed the insertion</param>
		/// <param name="newFormat">Format ID to be inserted to the collection</param>
		/// <exception cref="InvalidOperationException">The collection is read-only</exception>
		/// <exception cref="ArgumentNullException">This value is a null reference.</exception>
		/// <exception cref="ArgumentException">This type is not of the correct type.</exception>
		/// <exception cref="ImGearException">If the format id already exists in the collection, this exception will be
		/// thrown.</exception>
		public void InsertAfter( ImGearFormats formatId, IImGearFormat newFormat )
		{
			ImGearLicense.RequireFeature(
				ImGearLicenseFeature.CORE , "Core component" );

			foreach( IImageCodec baseFormat in this.agq )
			{
				if( baseFormat.ID == newFormat.ID )
				{
					ImGearException.ThrowError( ImGearErrorCodes.FORMAT_ALREADY_ADDED );
				}
			}
		
			int i;
			for( i = 0;i<this.agq.Count;i++ )
			{
				IImageCodec baseFormat = (IImageCodec)this.agq[i];						
				if( baseFormat.ID == formatId )
				{
					i++;
					break;
				}
			}
			this.agq.Insert( i, newFormat );				
		}
		
		/// <summary>
		/// Get the format id information.
		/// </summary>
		/// <param name="formatId">format id to be searched</param>
		/// <returns>Returns the format id information</returns>
		/// <exception cref="ArgumentNullException">This value is a null reference.</exception>
		/// <exception cref="ArgumentException">This type is not of the correct type or the
		/// format id can't be find.</exception>
		public IImGearFormat Get( ImGearFormats formatId )
		{
			foreach ( IImageCodec baseFormat in this.agq )
			{
				if ( baseFormat.ID == formatId )
					return baseFormat;
			}
			
			ImGearException.ThrowError( ImGearErrorCodes.CANT_FIND_FORMAT );
			return null;
		} // Get


		/// <summary>
		/// Removes the specified format id to the collection.
		/// </summary>
		/// <param name="formatId">Format enum id to be removed to the collection</param>
		/// <exception cref="InvalidOperationException">The collection is read-only</exception>
		public void Remove( ImGearFormats formatId )
		{
			for (int i = 0; i < this.agq.Count; i++)
			{
				IImageCodec item = (IImageCodec)agq[i];

				if( item.ID == formatId )
				{
					this.agq.RemoveAt( i );
					return;
				}
			}
		} // Remove

		/// <summary>
		/// Removes the format at the specified index.
		/// </summary>
		/// <param name="index">Index that the format will be removed</param>
		/// <exception cref="InvalidOperationException">The collection is read-only</exception>

		public void RemoveAt( int index )
		{
			this.agq.RemoveAt( index );
		}
			
		internal IImGearFormat FormatAt( int index )
		{
			return this.agq[index] as IImGearFormat;
		}
		/// <summary>
		/// Indicates if the specified format id is available at the collection.
		/// </summary>
		/// <param name="formatId">Format enum id to be searched.</param>
		/// <returns>true;  if the format id already exists in the collection. False
		/// if the format id is not in the collection.</returns>
		public bool Contains( ImGearFormats formatId )
		{
			foreach ( IImageCodec baseFormat in this.agq )
			{
				if ( baseFormat.ID == formatId )
					return true;
			}
			return false;
		}

        /// <summary>
		///Returns the index of the specified format id on the collection.
		/// </summary>
		/// <param name="formatId">Format ID to be checked.</param>
		/// <returns>Returns the index of the specified format id on the collection, or -1 if it is not found.</returns>
		public int IndexOf( ImGearFormats formatId )
		{
			for( int i = 0;i<this.agq.Count;i++ )
			{
				IImageCodec format = ( IImageCodec )this.agq[i];

				if( format.ID == formatId )					
					return i;
			}

			return -1;
		}

		internal IMetadataAccessor FindMetadata( ImGearMetadataFormats frmt )
		{
			foreach( object item in this.agr )
			{
				IMetadataAccessor feat = item as IMetadataAccessor;
				if( feat.Format == frmt )
				{
					return feat;
				}
			}
			return null;
		}

		// The metadata head's name for FindMetadata.
		internal IMetadataAccessor GetFilterProvider( ImGearMetadataFormats frmt )
		{
			return FindMetadata( frmt );
		}

		internal void AddMetadata( IMetadataAccessor feature )
		{
			this.agr.Add( feature );
		}
		#endregion

		#region ICollection Members
		private ArrayList agr =
			new ArrayList();

		/// <summary>
		/// Thread Synchronized
		/// </summary>
		public bool IsSynchronized
		{
			get
			{
				return agq.IsSynchronized;
			}
		}

		/// <summary>
		/// Collection counter
		/// </summary>
		public int Count
		{
			get
			{
				return agq.Count;
			}
		}

		/// <summary>
		/// Copies the entire collection to a compatible one-dimensional Array, starting at the specified index of the target array.
		/// </summary>
		/// <param name="array">The one-dimensional Array that is the destination of the elements copied from collection. The Array must have zero-based indexing.</param>
		/// <param name="index">The zero-based index in Array at which copying begins.</param>
		/// <exception cref="ImGearException">Invalid type passed as array</exception>
		public void CopyTo(Array array, int index )
		{
			if( array is IImageCodec[] )
			{
				this.agq.CopyTo( array, index );
			}
			else
			{
				ImGearException.ThrowError( ImGearErrorCodes.INVALID_TYPE );
			}
		}

		/// <summary>
		/// Gets an object that can be used to synchronize access to the collection.
		/// </summary>
		public object SyncRoot
		{
			get
			{
				return agq.SyncRoot;
			}
		}

		#endregion

		#region IEnumerable Members

		/// <summary>
		/// Returns an enumerator that can iterate through a collection.
		/// </summary>
		/// <returns>An IEnumerator that can be used to iterate through the collection. </returns>
		/// <remarks> This method is an O(1) operation. </remarks>
		public System.Collections.IEnumerator GetEnumerator()
		{
			return agq.GetEnumerator();
		}

		#endregion
	}
}
