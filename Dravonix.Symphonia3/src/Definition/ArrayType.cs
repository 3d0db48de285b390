/*
 * Holds one array type definition read from a definition stream. Load reads name, ID, data type,
 * an optional primitive type and a separator in a fixed order; the properties then expose the
 * stored values.
 */
using Dravonix.Symphonia3.Definition;

namespace Dravonix.Symphonia3.Definition
{
	/// <summary>
	/// Summary description for ArrayType.
	/// </summary>
	internal sealed class ArrayType
	{
		#region Private fields
		private string m_name;
		private int m_ID;
		private FieldDefn.DataType m_dataType;
		/// <summary>
		/// Stays null unless Load reads a Custom data type.
		/// </summary>
		private PrimitiveType m_primitiveType;
		private SeparatorDefn.SeparatorType m_separator;
		private string m_strSeparator;
		#endregion

		#region Property Methods
		internal string Name { get { return m_name; } }
		internal int ID { get { return m_ID; } }
		internal SeparatorDefn.SeparatorType Separator { get { return m_separator; } }
		internal string SepString { get { return m_strSeparator; } }
		internal FieldDefn.DataType DataType { get { return m_dataType; } }
		internal PrimitiveType PrimitiveType { get { return m_primitiveType; } }

		/// <summary>
		/// Does not check for no data - they could be zero length
		/// </summary>
		internal bool IsRowSeparatorDefined 
		{
			get
			{
				// Any separator other than String counts as defined, NotSpecified included; a
				// String separator counts only when its text is non-empty.
				if( SeparatorDefn.SeparatorType.String != m_separator ) return true;
				if( 0!=m_strSeparator.Length ) return true;
				return false;
			}
		}
		#endregion

		internal ArrayType() 
		{
			// Stays NotSpecified until Load runs.
			m_separator = SeparatorDefn.SeparatorType.NotSpecified;
			m_dataType = FieldDefn.DataType.String; // Default.
		}

		internal void Load( DefinitionStream stream, MessageWarehouseDefn warehouse )
		{            
			m_name = stream.ReadString();
			m_ID = stream.ReadInt();
			m_dataType = (FieldDefn.DataType) stream.ReadInt();
			// Only Custom entries carry an extra int, resolved through the warehouse; skipping it
			// would misalign every later read.
			if( FieldDefn.DataType.Custom == m_dataType ) 
			{
				int wh = stream.ReadInt();
				m_primitiveType = warehouse.GetPrimitiveType(wh);
			}
			
			int sep = stream.ReadInt();
			// Codes -1 and 17 are followed by the separator text; any other code is cast directly
			// to the enum.
			if( -1==sep || 17==sep )
			{
				m_strSeparator = stream.ReadString();
				m_separator=SeparatorDefn.SeparatorType.String;
			}
			else
			{
				m_separator = (SeparatorDefn.SeparatorType) sep;
			}
		}
	} // Implementation class: ArrayType
} // namespace
