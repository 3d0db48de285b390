/*
 * Meta-view wrappers over two definition objects: an exclusive syntax rule and an array type. The
 * exclusive rule finds its fields on demand through the owning MVSyntaxRuleCollection, using
 * indexes stored in the rule, and caches each one by position. It also acts as the
 * IMVFieldCollection behind its own MVFieldCollection. The array wrapper computes its separator,
 * public data type and custom type from the array definition and its field's message set.
 */
using System;

using Dravonix.Symphonia3.Definition.SyntaxRules;

namespace Dravonix.Symphonia3.MetaElements
{
    /// <summary>
    /// See interface
    /// </summary>
    internal sealed class MVExclusiveSyntaxRuleImpl : IMVExclusiveSyntaxRule, IMVFieldCollection
    {
        internal MVExclusiveSyntaxRuleImpl(
			MVSyntaxRuleCollection syntaxRules,
			ExclusiveSyntaxRule rule
			)
        {
            m_syntaxRules = syntaxRules;
            m_rule = rule;
            // One cache slot per exclusive field; each stays null until GetField fills it.
            m_ArrFields = new IMVField[rule.ExclusiveFields.Length];
			// Passing this as the backing collection means MVFieldCollection reads go through
			// GetField(int) and FieldCount below.
			m_fieldCollection = new MVFieldCollection(this);
		}

        /// <summary>
        /// Gets the i-th exclusive field
        /// </summary>
        public IMVField GetField(int nIndex)
        {
            if (nIndex < 0)
            {
                throw new ArgumentOutOfRangeException("nIndex", nIndex, "Specified index " + nIndex + " is less than zero");
            }

            if (nIndex >= m_rule.ExclusiveFields.Length)
            {
                throw new ArgumentOutOfRangeException("nIndex", nIndex, "Specified index " + nIndex + " is too high");
            }

            // A filled slot is returned without asking m_syntaxRules again.
            if (m_ArrFields[nIndex] != null)
            {
                return m_ArrFields[nIndex];
            }

            // ExclusiveFields holds indexes that m_syntaxRules.GetField accepts, not positions in
            // this rule. For example, with ExclusiveFields = {4, 7}, GetField(1) fetches field 7
            // and stores it in slot 1.
            int nFieldIndex = m_rule.ExclusiveFields[nIndex];
            IMVField pField = m_syntaxRules.GetField(nFieldIndex);
            m_ArrFields[nIndex] = pField;

            return m_ArrFields[nIndex];
        }

        /// <summary>
        /// Throws
        /// </summary>
        public IMVField GetField(string name)
		{
			// Only lookup by position is supported here, so MVFieldCollection users must stick to
			// index access.
			throw new InvalidOperationException("Cannot call GetField(string) on an exclusive syntax rule");
		}

		/// <summary>
		/// See super.
		/// </summary>
		public int FieldCount
		{
			get
			{
				return m_rule.ExclusiveFields.Length;
			}
		}

		/// <summary>
		/// Provides efficient access to the fields contained
		/// in a rule. 
		/// </summary>
		public MVFieldCollection ExclusiveFields
		{
			get
			{
				return m_fieldCollection;
			}
		}

		/// <summary>
		/// See parent.
		/// </summary>
		public SyntaxRuleType Type
		{
			get
			{
				return SyntaxRuleType.Exclusive;
			}
		}

        private IMVField[] m_ArrFields;
		private MVFieldCollection m_fieldCollection;

        private ExclusiveSyntaxRule m_rule;
        private MVSyntaxRuleCollection m_syntaxRules;
    }

    /// <summary>
    /// Arrays
    /// </summary>
	internal sealed class MVArrayImpl: IMVArray
    {
        internal MVArrayImpl(Definition.FieldDefn field, Definition.ArrayType arrayType)
        {
            m_field = field;
            m_arrayType = arrayType;
		    // The name is copied once here, so this property keeps the value read at construction.
		    name = m_arrayType.Name;
            m_pCustom = null;
        }

        public string Name
        {
            get{ return name; }
        }

        public string MessageSetName
        {
            get{ return m_field.msgset.name; }
        }

        public string ArraySeparator
        {
            get{
                // A String separator uses the literal SepString. Every other SeparatorType value
                // is cast to int and used as an index into the message set's separators array.
                if (m_arrayType.Separator == Definition.SeparatorDefn.SeparatorType.String)
                    return m_arrayType.SepString;

                return m_field.msgset.separators[(int)m_arrayType.Separator].Value;
            }
        }

        public DataType DataType
        {
            get
            {
                Definition.FieldDefn.DataType type = m_arrayType.DataType;
                // The four binary encodings all map to Binary, Custom stays Custom, and the Hipaa
                // and quoted types map to Long, Double and String. Any other value is cast
                // straight across, so the two enums must share numeric values for those members.
                if( type == Definition.FieldDefn.DataType.Binary		 ||
                    type == Definition.FieldDefn.DataType.BinaryMIME	 ||
                    type == Definition.FieldDefn.DataType.BinaryUU	 ||
                    type == Definition.FieldDefn.DataType.BinaryHex      )
                    return DataType.Binary;

                if(type == Definition.FieldDefn.DataType.Custom)
                    return DataType.Custom;

                if ( type == Definition.FieldDefn.DataType.HipaaLong)
                    return DataType.Long;
                if (type == Definition.FieldDefn.DataType.HipaaDouble)
                    return DataType.Double;
                if (type == Definition.FieldDefn.DataType.QuotedString)
                    return DataType.String;

                return (DataType)type;
            }
        }

        public MetaType MetaType
        {
            get{ return MetaType.Field; }
        }

        /// <summary>
        /// See interface
        /// </summary>
        public IMVCustom CustomType
        {
            get
            {
				// This guard comes before the cache check, so a non-custom array throws every time
				// and never builds an MVCustomImpl.
				if (m_arrayType.DataType != Definition.FieldDefn.DataType.Custom)
				{
					throw new InvalidOperationException("The datatype within the array is not a custom primitive type");
				}
                // The wrapper is built on first access and the same instance is returned
                // afterwards.
                if (m_pCustom == null)
                {
                    m_pCustom = new MVCustomImpl(m_field, m_arrayType.PrimitiveType);
                }
                return m_pCustom;
            }
        }

        Definition.ArrayType m_arrayType;
        Definition.FieldDefn m_field;
        MVCustomImpl m_pCustom;

        private string name;
    }
}
