using System;
using System.Collections;
using Dravonix.Utils;

namespace Dravonix.Symphonia3.Definition
{
	/// <summary>
	/// Summary description for VariableFieldDefn.
	/// </summary>
	internal sealed class VariableFieldDefn
	{
		#region Private Instance data

		/// <summary>
		/// Index of the field that holds the type value of this variable field.
		/// </summary>
		private int m_nTypeFieldIndex;
		/// <summary>
		/// Convert a string value into its appropriately typed composite ID or basic datatype.
		/// </summary>
		private Hashtable m_mapTypes, m_mapBasicTypes;
		#endregion // private instance data

		#region Property METHODS
		/// <summary>
		/// Type field index  - field index into repeat index list to read for
		/// the basic type of this variable field.
		/// </summary>
		internal int TypeFieldIndex { get { return this.m_nTypeFieldIndex; } }
		#endregion

		#region Constructor
		internal VariableFieldDefn()
		{
			// A value of -1 means Load has not yet supplied a type field index.
			this.m_nTypeFieldIndex = -1;
			this.m_mapTypes = new Hashtable();
			this.m_mapBasicTypes = new Hashtable();
		}
		#endregion

		#region Load data out of the definition file
		/// <summary>
		/// Used in loading a definition file to fill in the basic type, type id field index and
		/// the mapping between them.
		/// </summary>
		internal void Load( DefinitionStream stream, int version )
		{
			// The stream order is the index, then the basic-type pairs, then the composite-type
			// pairs; the version argument is not used.
			this.m_nTypeFieldIndex = stream.ReadInt();
			int count=stream.ReadInt();
			for( int i=0;i<count;i++ )
			{
				string val = stream.ReadWideString();
				FieldDefn.DataType id = (FieldDefn.DataType)stream.ReadInt();
				// A duplicate key replaces the earlier entry, so the last one in the file wins.
				m_mapBasicTypes[val] = id;
			}
			count = stream.ReadInt();            
			for( int i=0;i<count;i++ )
			{
				string val = stream.ReadWideString();                
				int id = stream.ReadInt();
				// The values are boxed integers, which IsInTypeMap unboxes with a cast.
				m_mapTypes[val] = id;
			}
		}
		#endregion	

		#region Implementation

		/// <summary>
		/// Indicates we have any type mapping in here.
		/// </summary>
		internal bool HasTypeMaps
		{
			get {return 0!=m_mapBasicTypes.Count || 0!=m_mapTypes.Count; }
		}
		/// <summary>
		/// Returns the composite ID for a composite
		/// </summary>
		/// <param name="sValue">The string value that may be contained in this map</param>
		/// <param name="nID">The ID returned if present, 0 if not</param>
		/// <returns></returns>
		internal bool IsInTypeMap( string sValue, out int nID )
		{
			// A Hashtable indexer returns null for a missing key instead of throwing, which makes
			// the null test enough.
			object obj = m_mapTypes[sValue];
			if( null!=obj) 
			{
				nID = (int) obj;
				return true;
			}
			nID = 0;
			return false;
		}	
		/// <summary>
		/// Returns the ID for a basic type 
		/// </summary>
		/// <param name="sValue">The string value that may be contained in this map</param>
		/// <param name="eType">The ID returned if present, DataType.String if not</param>
		/// <returns></returns>
		internal bool IsInBasicTypeMap( string sValue, out FieldDefn.DataType eType )
		{
			object obj = m_mapBasicTypes[sValue];
			if( null!=obj) 
			{
				eType = (FieldDefn.DataType) obj;
				return true;
			}
			// On a miss, String is returned alongside false, so callers that ignore the result
			// treat the value as a string.
			eType = FieldDefn.DataType.String;
			return false;
		}	
		#endregion
	} // class VariableFieldDefn
} // namespace Dravonix.Symphonia3.Definition
