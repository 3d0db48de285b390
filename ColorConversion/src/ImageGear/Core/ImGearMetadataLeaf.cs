namespace ImageGear.Core 
{
	using System;



	//*****************************************************************
	//	CLASS:		ImGearMetadataLeaf
	//*****************************************************************

	/// <summary>
	/// This class provides getting and setting various formatting information.
	/// </summary>
    /// 
    
	public sealed class ImGearMetadataLeaf : ImGearMetadataNode, ICloneable  
	{
		//**********************  Data  ***********************
		private object m_data;
		/// <summary>
		/// Set only by Init. The parameterless constructor and Clone leave it false.
		/// </summary>
		private bool m_ignoredOnSave;


		//**********************  Properties  ***********************

		/// <summary>
		/// The formatted information stored in this leaf node.
		/// </summary>
		/// 

		public object Data
		{
			get
			{ 
				return m_data; 
			}

			set
			{
				// Rejects null and any type IsValidDataObject refuses. The old data stays in place
				// when this throws.
				if( !IsValidDataObject( value ) )
				{
					ImGearException.ThrowError( ImGearErrorCodes.INVALID_TYPE );
                }

				m_data = value;
			}
		}

		
        /// <summary>
        /// Indicates whether this leaf is skipped when saving.
        /// </summary>
        /// 

		public bool IgnoredOnSave
		{
			get
			{
				return m_ignoredOnSave;
			}
		}

		/// <summary>
		/// The data type used in a native format to store the formatted information.
		/// </summary>
		/// 

		public object NativeType = ImageGear.Formats.ImGearNativeDataTypes.UNKNOWN;
		

		//**********************  Constructor/Destructor  ***********************
       
		/// <summary>
		/// Creates an instance of the ImGearMetadataLeaf class.
		/// </summary>
		/// <seealso cref="ImGearMetadataTree"/>
        public ImGearMetadataLeaf() { }
        
		

		/// <summary>
		/// Tag, format, native type and name are set before the data check. If the check throws,
		/// the object under construction is not returned.
		/// </summary>
		private void Init( ImageGear.Formats.ImGearMetadataFormats format, int tag, object data, object nativeType, bool ignoredOnSave, string name )
		{
			this.Tag			= tag;
			this.Format			= format;
			this.NativeType		= nativeType;
			this.m_ignoredOnSave	= ignoredOnSave;
			// A null name stays null.
			this.customName		= name == null ? null : string.Copy( name );
			
			if( !IsValidDataObject( data ) )
			{
				ImGearException.ThrowError( ImGearErrorCodes.INVALID_TYPE ); 
			}
			
			m_data				= data;
		}


        /// <summary>
        /// Creates an instance of the ImGearMetadataLeaf class.
        /// </summary>
        /// <param name="format">The metadata format of this leaf.</param>
        /// <param name="tag">The tag of this leaf.</param>
        /// <param name="data">The Data property is set to this parameter.</param>
        /// <param name="nativeType">The NativeType property is set to this parameter.</param>
        /// <param name="ignoredOnSave">If true, IgnoredOnSave is true.</param>
        /// <param name="name">The name assigned to this leaf, or null.</param>
        /// <seealso cref="ImGearMetadataTree"/>
        /// 
        public ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats format, int tag, object data, object nativeType, bool ignoredOnSave,
            string name) 
		{
			Init( format, tag, data, nativeType, ignoredOnSave, name );
		}

        /// <summary>
        /// Creates an instance of the ImGearMetadataLeaf class.
        /// </summary>
        /// <param name="format">The metadata format of this leaf.</param>
        /// <param name="tag">The tag of this leaf.</param>
        /// <param name="data">The Data property is set to this parameter.</param>
        /// <param name="nativeType">The NativeType property is set to this parameter.</param>
        /// <param name="ignoredOnSave">If true, IgnoredOnSave is true.</param>
        /// <seealso cref="ImGearMetadataTree"/>
	    public ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats format, int tag, object data, object nativeType, bool ignoredOnSave) 
		{
			Init( format, tag, data, nativeType, ignoredOnSave, null );
		}
		

		//**********************  Public  ***********************


		/// <summary>
		/// Performs a deep copy of this leaf node.
		/// </summary>
		/// <returns>
		/// A new ImGearMetadataNode object that is a copy of this leaf node.
		/// </returns>
        public override ImGearMetadataNode Clone()
        {
            ImGearMetadataLeaf Clone = new ImGearMetadataLeaf();

            // Value types and strings are shared as they are. Arrays get Array.Clone, a shallow
            // copy, which is enough because valid arrays hold only value types or strings. Any
            // other data, such as a DataHolder, is shared by reference.
            if (m_data is System.ValueType)
            {
                Clone.m_data = m_data;
            }
            else if (m_data is System.String)
            {
                Clone.m_data = m_data;
            }
            else if (m_data is System.Array)
            {
                Clone.m_data = ((System.Array)m_data).Clone();
            }
            else
            {
                Clone.m_data = m_data;
            }

            Clone.NativeType = (object)NativeType; 

            Clone.Tag = Tag;
            Clone.Format = Format;
            Clone.customName = customName == null ? null : string.Copy( customName );

            return Clone;
        }



       
		
        /// <summary>
        /// Tests that the parameter is a "valid" data object.  Helper function used internally.
        /// </summary>
        /// <param name="value">
        /// The candidate data object.
        /// </param>
        /// <returns>
        /// True if the parameter is a valid data object.
        /// </returns>
		public static bool IsValidDataObject( object value )
		{
			// null passes none of these tests, so null data is always rejected.
			if( value is ValueType )
                return true;

			if( value is string ) 
                return true;
			
			// Only one-level arrays whose elements are value types or strings pass. Jagged arrays
			// and object arrays do not.
			if( value is Array ) 
			{
				Type type	= value.GetType();				
				Type typeOfArrayElement = type.GetElementType();
				
				if( typeOfArrayElement.IsValueType )
					return true;

				if( typeOfArrayElement == typeof(string) )
					return true;
			}

			// Wrapping any object in a DataHolder lets it pass as leaf data.
			if( value is App.Metadata.DataHolder )
				return true;

			return false;
		}

	}
}
