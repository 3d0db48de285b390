/*
 * Tracks which concrete type a variable-type field currently holds, resolved from a type-name
 * string. DetermineFieldType records the name and checks the field's type maps, then the
 * warehouse's primitive and array types and the message set's composites, keeping the matching
 * definition. IsTypeChanged compares a new name with the recorded one. Serialization stores the
 * kind, the name and a numeric type id, but deserialization restores only the kind, name and id.
 * PostLoadUpdate must therefore run afterward to reattach the field definition and turn the id
 * back into an object.
 */
using System;
using System.Runtime.Serialization;
using System.Security.Permissions;
using Dravonix.Symphonia3.MetaElements;
using Dravonix.Symphonia3.Definition;
using Dravonix.Symphonia3.Element;
using Dravonix.Utils;
using Dravonix.FixIt;

namespace Dravonix.Symphonia3.MessageComponents
{
	[Serializable]
	sealed class VariableFieldImplInfo : ISerializable
	{
		#region Private Fields

		private VariableFieldDefn m_varFldDefn;

		private VariableTypeField m_eCurrType;
		private string m_sType;
		private CompositeDefn m_composite;
		private PrimitiveType m_primitiveType;
		private ArrayType m_arrayType;
		private FieldDefn.DataType m_eBasicType;

		/// <summary>
		/// Type id read during deserialization; it stays unused until PostLoadUpdate looks it up.
		/// </summary>
		private int id;

		#endregion

		#region Internal - Accessor Methods

		internal VariableTypeField CurrentFieldType
		{
			get
			{
				return m_eCurrType;
			}
		}

		internal CompositeDefn CompositeType
		{
			get
			{
				return m_composite;
			}
		}

		internal PrimitiveType PrimitiveType
		{
			get
			{
				return m_primitiveType;
			}
		}

		internal ArrayType ArrayType
		{
			get
			{
				return m_arrayType;
			}
		}

		internal FieldDefn.DataType BasicType
		{
			get
			{
				return m_eBasicType;
			}
		}

		internal VariableFieldDefn VariableFieldDefn
		{
			get
			{
				return m_varFldDefn;
			}
		}
		#endregion

		#region Internal - Constructor

		/// <summary>
		/// Starts as a Basic string with no recorded type name, so IsTypeChanged reports true for
		/// the first value.
		/// </summary>
		internal VariableFieldImplInfo(VariableFieldDefn defn)
		{
			m_varFldDefn = defn;
			m_eCurrType = VariableTypeField.Basic;
			m_eBasicType = FieldDefn.DataType.String;
		}

		/// <summary>
		/// Copies the references, so both instances point at the same definition objects; id is not
		/// copied.
		/// </summary>
		internal VariableFieldImplInfo(VariableFieldImplInfo copy)
		{
			m_varFldDefn = copy.m_varFldDefn;
			m_eCurrType = copy.m_eCurrType;
			m_sType = copy.m_sType;
			m_composite = copy.m_composite;
			m_primitiveType = copy.m_primitiveType;
			m_arrayType = copy.m_arrayType;
			m_eBasicType = copy.m_eBasicType;
		}
		#endregion

		/// <summary>
		/// With type maps, a type-map hit gives an index, which is tried as a composite, then a
		/// primitive, then an array, and falls back to a Basic string. A basic-type-map hit sets
		/// the basic type directly. Without a hit, the name itself is looked up as a primitive, an
		/// array, then a composite, again falling back to a Basic string.
		/// </summary>
		internal VariableTypeField DetermineFieldType(string sValue, MessageSetDefn msgSet)
		{
			m_sType = sValue;
			if (m_varFldDefn.HasTypeMaps)
			{
				int i;
				if (m_varFldDefn.IsInTypeMap(sValue, out i))
				{
					m_composite = msgSet.getComposite(i);
					if (m_composite != null)
					{
						m_eCurrType = VariableTypeField.Composite;
					}
					else
					{
						m_primitiveType = msgSet.warehouse.GetPrimitiveType(i);
						if (m_primitiveType != null)
						{
							m_eCurrType = VariableTypeField.Custom;
							// A simple primitive makes the caller see Basic, while
							// CurrentFieldType and serialization still see Custom.
							if (m_primitiveType.SimpleType)
								return VariableTypeField.Basic;
						}
						else
						{
							m_arrayType = msgSet.warehouse.GetArrayType(i);					
							if (m_arrayType != null)
							{
								m_eCurrType = VariableTypeField.Array;
							}
							else
							{
								//Just to be consistent to enable variable
								//type fields to "look" up typemap and
								//decide if its a certain predefined type
								m_eCurrType = VariableTypeField.Basic;
								m_eBasicType = FieldDefn.DataType.String;
							}
						}
					}
					return m_eCurrType;
				} 
				else if (m_varFldDefn.IsInBasicTypeMap(sValue, out m_eBasicType))
				{
					// IsInBasicTypeMap has already written m_eBasicType through its out argument
					// in the condition above.
					m_eCurrType = VariableTypeField.Basic;
					return VariableTypeField.Basic;
				}
			}
			// Reached without type maps or after both map lookups missed; after a miss, the out
			// argument of IsInBasicTypeMap has still overwritten m_eBasicType, as any out
			// parameter must be assigned.
			m_primitiveType = msgSet.warehouse.GetPrimitiveType(sValue);
			if (m_primitiveType != null)
			{
				m_eCurrType = VariableTypeField.Custom;
				if (m_primitiveType.SimpleType)
					return VariableTypeField.Basic;
			}
			else
			{
				m_arrayType = msgSet.warehouse.GetArrayType(sValue);
				if (m_arrayType != null)
				{
					m_eCurrType = VariableTypeField.Array;
				}
				else
				{
					m_composite = msgSet.getComposite(sValue);
					if (m_composite != null)
					{
						m_eCurrType = VariableTypeField.Composite;
					}
					else
					{
						m_eCurrType = VariableTypeField.Basic;
						m_eBasicType = FieldDefn.DataType.String;
					}
				}
			}
			return m_eCurrType;
		}

		/// <summary>
		/// A null recorded name counts as a change; the comparison is ordinal and case-sensitive.
		/// </summary>
		internal bool IsTypeChanged(string sValue)
		{
			return (m_sType == null || !m_sType.Equals(sValue));
		}

		/// <summary>
		/// The meaning of "typeid" depends on "type": for Basic it holds the DataType value,
		/// otherwise the ID of the primitive, array or composite definition.
		/// </summary>
		[SecurityPermission(SecurityAction.Demand, SerializationFormatter = true)]
		public void GetObjectData(SerializationInfo info, StreamingContext context)
		{
			info.AddValue("type", (int)m_eCurrType);

			if (m_sType != null)
			{
				info.AddValue("typeField", m_sType);
			}

			switch (m_eCurrType)
			{
				case VariableTypeField.Basic:
					info.AddValue("typeid", (int)m_eBasicType);
					break;
				case VariableTypeField.Custom:
					info.AddValue("typeid", m_primitiveType.ID);
					break;
				case VariableTypeField.Array:
					info.AddValue("typeid", m_arrayType.ID);
					break;
				case VariableTypeField.Composite:
					info.AddValue("typeid", m_composite.ID);
					break;
			}
		}

		/// <summary>
		/// A missing "typeField" makes GetString throw SerializationException, which is caught,
		/// leaving m_sType null. m_varFldDefn and the definition references stay null until
		/// PostLoadUpdate.
		/// </summary>
		private VariableFieldImplInfo(SerializationInfo info, StreamingContext context)
		{
			m_eCurrType = (VariableTypeField)info.GetInt32("type");
			try
			{
				m_sType = info.GetString("typeField");
			}
			catch (SerializationException)
			{
				//The type field is optional in serialized data
			}
			switch (m_eCurrType)
			{
				case VariableTypeField.Basic:
					m_eBasicType = (FieldDefn.DataType)info.GetInt32("typeid");
					break;
				case VariableTypeField.Custom:
				case VariableTypeField.Array:
				case VariableTypeField.Composite:
					id = info.GetInt32("typeid");
					break;
			}
		}

		/// <summary>
		/// Basic needs no lookup because its DataType was restored directly from the stream.
		/// </summary>
		internal void PostLoadUpdate(FieldDefn fieldDefn, MessageWarehouseDefn warehouse)
		{
			m_varFldDefn = fieldDefn.variableField;
			switch (m_eCurrType)
			{
				case VariableTypeField.Custom:
					m_primitiveType = warehouse.GetPrimitiveType(id);
					break;
				case VariableTypeField.Array:
					m_arrayType = warehouse.GetArrayType(id);
					break;
				case VariableTypeField.Composite:
					m_composite = fieldDefn.msgset.getComposite(id);
					break;
			}
		}
	}
}
