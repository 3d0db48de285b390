/*
 * Stores per-message overrides for the fields of one composite as a sparse tree: each slot of
 * fields is null, a nested FieldInstances for a composite field, or a FieldInstance for a leaf.
 * Every lookup takes an index path (IntList) and a cursor it. Each level reads indexes[it],
 * advances the cursor and delegates to the child in that slot, so the walk stops either at the
 * node the path names or with false at the first empty slot. The flags mask records which stored
 * settings were actually overridden, so a false return means no override is recorded.
 * addFieldInstance grows the tree along a path, creating flagless placeholder composites for
 * intermediate levels.
 */
using System;
using System.Diagnostics.CodeAnalysis;

using Dravonix.Utils;
using Dravonix.Symphonia3.MessageComponents;

namespace Dravonix.Symphonia3.Definition
{
	/// <summary>
	/// Encapsulates a Composite for a Message instance
	/// </summary>
	internal sealed class FieldInstances : IFieldInstancesBase
	{
		/// <summary>
		/// The child array is sized to the composite's field count, so every path index used at
		/// this level must be below composite.NumFields; the flags decide which of the other
		/// arguments count as overrides.
		/// </summary>
		internal FieldInstances(CompositeDefn composite, FieldInstancesControl.DataFlags flags, bool required, bool hidden,
			BooleanExpression condition, int minlength, int maxlength)
		{
			fields = new IFieldInstancesBase[composite.NumFields];
			this.flags = flags;
			this.required = required;
			this.hidden = hidden;
            m_condition = condition;
            m_iMinLength = minlength;
            m_iMaxLength = maxlength;
        }

        /// <summary>
        /// Only walks the path, since a composite has no default of its own: once it reaches
        /// indexes.Count the answer is false. For example, path [2,0] with it = 0 moves to child 2
        /// with it = 1, and that child resolves its slot 0.
        /// </summary>
        public bool getDefaultValue(IntList indexes, int it, out string defaultValue)
		{
			if (it < indexes.Count)
			{
				int fldIndex = indexes[it++];
				if (fields[fldIndex] != null)
					return fields[fldIndex].getDefaultValue(indexes, it, out defaultValue);
				}

			defaultValue = null;
			return false;
		}

        /// <summary>
        /// A composite never carries a default value, so this overload always reports none.
        /// </summary>
        public bool getDefaultValue(out string defaultValue)
        {
            defaultValue = null;
            return false;
        }

        /// <summary>
        /// Here the path names the parent composite and nIndex picks the field inside it: when the
        /// path is used up, the field at nIndex answers through its parameterless getDefaultValue.
        /// </summary>
        public bool getDefaultValue(IntList indexes, int it, int nIndex, out string defaultValue)
        {
            if (it < indexes.Count)
            {
                int fldIndex = indexes[it++];
                if (fields[fldIndex] != null)
                    return fields[fldIndex].getDefaultValue(indexes, it, nIndex, out defaultValue);
            }
            else
                if (fields[nIndex] != null)
                    return fields[nIndex].getDefaultValue(out defaultValue);

            defaultValue = null;
            return false;
        }

        /// <summary>
        /// Same walk as getDefaultValue; formatters exist only on leaves, so a path that ends at a
        /// composite yields false.
        /// </summary>
        public bool getFormatter(IntList indexes, int it, out IFormatter formatter)
		{
			if (it < indexes.Count)
			{
				int fldIndex = indexes[it++];
				if (fields[fldIndex] != null)
					return fields[fldIndex].getFormatter(indexes, it, out formatter);
			}

			formatter = null;
			return false;
		}

		public bool getValidationTable(IntList indexes, int it, out ValidationTableDefn validationTable)
		{
			if (it < indexes.Count)
			{
				int fldIndex = indexes[it++];
				if (fields[fldIndex] != null)
					return fields[fldIndex].getValidationTable(indexes, it, out validationTable);
			}

			validationTable = null;
			return false;
		}

        /// <summary>
        /// When no leaf on the path supplies a counting type, the result is CountingTypes.None
        /// rather than a null-like value.
        /// </summary>
        public bool getCountType(IntList indexes, int it, out InternalElement.CountingTypes countType)
		{
			if (it < indexes.Count)
			{
				int fldIndex = indexes[it++];
				if (fields[fldIndex] != null)
					return fields[fldIndex].getCountType(indexes, it, out countType);
			}

			countType = InternalElement.CountingTypes.None;
			return false;
		}

		/// <summary>
		/// At the end of the path the composite answers for itself, but only if its Required bit is
		/// set; otherwise the stored required value is ignored and false is returned.
		/// </summary>
		public bool isRequired(IntList indexes, int it, out bool required)
		{
			if (it < indexes.Count)
			{
				int fldIndex = indexes[it++];
				if (fields[fldIndex] != null)
					return fields[fldIndex].isRequired(indexes, it, out required);
			}
			else if ((flags & FieldInstancesControl.DataFlags.Required) != 0)
			{
				required = this.required;
				return true;
			}

			required = false;
			return false;
		}

        /// <summary>
        /// Mirrors isRequired, using the Hidden bit and the stored hidden value.
        /// </summary>
        public bool isHidden(IntList indexes, int it, out bool hidden)
        {
            if (it < indexes.Count)
            {
                int fldIndex = indexes[it++];
                if (fields[fldIndex] != null)
                    return fields[fldIndex].isHidden(indexes, it, out hidden);
            }
            else if ((flags & FieldInstancesControl.DataFlags.Hidden) != 0)
            {
                hidden = this.hidden;
                return true;
            }

            hidden = false;
            return false;
        }

		/// <summary>
		/// Like the nIndex variant of getDefaultValue: once the path is used up, the field at
		/// fldIndex answers through its own parameterless isRequired, which on a composite checks
		/// that composite's Required bit.
		/// </summary>
		public bool isRequired(IntList indexes, int it, int fldIndex, out bool required)
		{
			if (it < indexes.Count)
			{
				int index = indexes[it++];
				if (fields[index] != null)
					return fields[index].isRequired(indexes, it, fldIndex, out required);
			}
			else
				if (fields[fldIndex] != null)
					return fields[fldIndex].isRequired(out required);

			required = false;
			return false;
		}

		public bool isRequired(out bool required)
		{
			if ((flags & FieldInstancesControl.DataFlags.Required) != 0)
			{
				required = this.required;
				return true;
			}

			required = false;
			return false;
		}

		/// <summary>
		/// When no override is set the result is 0 with false, so 0 is not a "no limit" marker
		/// here; callers must check the return value. getMaxLength below behaves the same way.
		/// </summary>
		public bool getMinLength(IntList indexes, int it, out int minlength)
		{
			if (it < indexes.Count)
			{
				int fldIndex = indexes[it++];
				if (fields[fldIndex] != null)
					return fields[fldIndex].getMinLength(indexes, it, out minlength);
			}
			else if ((flags & FieldInstancesControl.DataFlags.MinLength) != 0)
			{
				minlength = m_iMinLength;
				return true;
			}

			minlength = 0;
			return false;
		}

		public bool getMaxLength(IntList indexes, int it, out int maxlength)
		{
			if (it < indexes.Count)
			{
				int fldIndex = indexes[it++];
				if (fields[fldIndex] != null)
					return fields[fldIndex].getMaxLength(indexes, it, out maxlength);
			}
			else if ((flags & FieldInstancesControl.DataFlags.MaxLength) != 0)
			{
				maxlength = m_iMaxLength;
				return true;
			}

			maxlength = 0;
			return false;
		}

		/// <summary>
		/// At the end of the path the composite's own condition is returned only when the Condition
		/// bit is set.
		/// </summary>
		public bool getCondition(IntList indexes,int it, out BooleanExpression condition)
		{
			if (it < indexes.Count)
			{
				int fldIndex = indexes[it++];
				if (fields[fldIndex] != null)
					return fields[fldIndex].getCondition(indexes, it, out condition);
			}
			else if ((flags & FieldInstancesControl.DataFlags.Condition) != 0)
			{
				condition = m_condition;
				return true;
			}

			condition = null;
			return false;
		}

		public bool getCondition(out BooleanExpression condition)
		{
			if ((flags & FieldInstancesControl.DataFlags.Condition) != 0)
			{
				condition = m_condition;
				return true;
			}

			condition = null;
			return false;
		}

        /// <summary>
        /// Advanced validation is stored only on leaves, so a path ending at a composite yields
        /// false.
        /// </summary>
        public bool getAdvancedValidation(IntList indexes, int it, out AdvancedValidation validation)
        {
            if (it < indexes.Count)
            {
                int fldIndex = indexes[it++];
                if (fields[fldIndex] != null)
                    return fields[fldIndex].getAdvancedValidation(indexes, it,out validation);
            }

            validation = null;
            return false;
        }

		/// <summary>
		/// Requires it &lt; indexes.Count, since indexes[it] is read first. On the last index the
		/// slot is overwritten with a new node, discarding any earlier override and its children.
		/// Otherwise a flagless placeholder composite is created only if the slot is empty, and the
		/// call recurses one level down. Example: path [1,3] from the root makes an empty composite
		/// at slot 1, which then stores the new node at its slot 3.
		/// </summary>
		public void addFieldInstance(CompositeDefn composite, IntList indexes, int it,
			FieldInstancesControl.DataFlags flags, string defaultValue, string formatter,
			string validationTable, bool required, bool hidden, BooleanExpression condition, AdvancedValidation validation, 
			int minlength, int maxlength)
		{
			int fldIndex = indexes[it++];
			if (it >= indexes.Count)
			{
				// Composite targets keep only flags, required, hidden, condition and lengths; the
				// default value, formatter, validation table and advanced validation are dropped
				// for them.
				if (composite.getField(fldIndex).fieldType == FieldDefn.FieldType.Composite)
				{
					fields[fldIndex] = new FieldInstances(composite.getField(fldIndex).composite,
						flags, required, hidden, condition, minlength, maxlength);
				}
				else
				{
					fields[fldIndex] = new FieldInstance(composite.getField(fldIndex), flags, defaultValue,
						formatter, validationTable, required, hidden, condition, validation, minlength, maxlength);
				}
			}
			else
			{
				if (fields[fldIndex] == null)
				{
					fields[fldIndex] = new FieldInstances(composite.getField(fldIndex).composite,
						FieldInstancesControl.DataFlags.None, false, false, null, 0, 0);
				}
				fields[fldIndex].addFieldInstance(composite.getField(fldIndex).composite, indexes, it,
					flags, defaultValue, formatter, validationTable, required, hidden,condition,
                    validation, minlength, maxlength);
			}
		}

		/// <summary>
		/// Indexed by field position within the composite; null means nothing is overridden at or
		/// below that field.
		/// </summary>
		private IFieldInstancesBase[] fields;
		/// <summary>
		/// Bit mask of which of the fields below carry real override values.
		/// </summary>
		private FieldInstancesControl.DataFlags flags;
		private bool required;
		private bool hidden;
		private BooleanExpression  m_condition;
		private int m_iMinLength;
		private int m_iMaxLength;
	}
}
