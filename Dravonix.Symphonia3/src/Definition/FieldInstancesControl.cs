/*
 * Holds optional per-instance overrides of field properties for one segment or composite
 * definition, and resolves each property by walking a path of field indexes. Every lookup takes
 * indexes[it] and asks that slot's override first. If the override gives no answer and more
 * indexes remain under a composite field, the lookup continues in that field's Instances object;
 * otherwise it falls back to the FieldDefn's own value. Slots stay null until addFieldInstance
 * fills them. The two sealed subclasses, chosen by createFieldInstances, supply the field count
 * and definitions from a SegmentDefn or a CompositeDefn.
 */
using System;
using Dravonix.Symphonia3.Definition.SyntaxRules;
using Dravonix.Symphonia3.MessageComponents;
using Dravonix.Symphonia3.MetaElements;
using Dravonix.FixIt;
using Dravonix.Utils;

namespace Dravonix.Symphonia3.Definition
{
	internal abstract class FieldInstancesControl
	{
	#region Private Fields

		/// <summary>
		/// One slot per field of the owning definition, sized once in the constructor; a null slot
		/// means that field has no instance-level override.
		/// </summary>
		private IFieldInstancesBase[] fields;
	#endregion

		/// <summary>
		/// Power-of-two values, so several can be OR-ed into the one flags argument that
		/// addFieldInstance passes on to the stored override.
		/// </summary>
		internal enum DataFlags
		{
			None					= 0,
			DefaultValue			= 0x0001,
			Formatter				= 0x0002,
			ValidationTable			= 0x0004,
			Required				= 0x0008,
			Hidden					= 0x0010,
			Condition				= 0x0020,
			AdvancedValidation		= 0x0040,
			MinLength				= 0x0080,
			MaxLength				= 0x0100,
			CountItem				= 0x0200
		}

		protected internal abstract CompositeDefn getComposite(int index);

		protected internal abstract FieldDefn getField(int index);

		protected internal abstract int NumFields { get; }

		/// <summary>
		/// Scans the slots and stops at the first non-null one; a definition with zero fields
		/// yields false.
		/// </summary>
		internal bool IsAnyInstanceData
		{
			get
			{
				for (int i = 0; i < fields.Length; i++)
				{
					if (fields[i] != null)
						return true;
				}

				return false;
			}
		}

		/// <summary>
		/// All numFields slots start null; the subclasses pass their definition's NumFields here,
		/// so the slot count matches the indexes that getField accepts.
		/// </summary>
		protected internal FieldInstancesControl(int numFields)
		{
			fields = new IFieldInstancesBase[numFields];
		}

		internal static FieldInstancesControl createFieldInstances(SegmentDefn segment)
		{
			return new SegmentFieldInstancesControl(segment);
		}

		internal static FieldInstancesControl createFieldInstances(CompositeDefn composite)
		{
			return new CompositeFieldInstancesControl(composite);
		}

		/// <summary>
		/// Resolves a default value along the path starting at indexes[it]. For example, with
		/// indexes [2,0] and it 0, i is 2 and it becomes 1. An override in slot 2 for the remaining
		/// path wins. Otherwise, because it is still below Count and field 2 is a composite, the
		/// lookup continues in field 2's Instances with it 1. With indexes [3], it reaches Count,
		/// so field 3's DefaultValue is returned.
		/// </summary>
		internal string getDefaultValue(IntList indexes, int it)
		{
			// Rejects a path already used up or an index past the field count, so fields[i] and
			// getField(i) below stay in range.
			if (it >= indexes.Count || indexes[it] >= NumFields)
				throw new ArgumentException("Internal error");
			int i = indexes[it++];
			string result;
			if (fields[i] != null && fields[i].getDefaultValue(indexes, it, out result))
				return result;
			if (it >= indexes.Count)
				return getField(i).DefaultValue;
			if (getField(i).fieldType == FieldDefn.FieldType.Composite)
			{
				return getField(i).Instances.getDefaultValue(indexes, it);
			}
			return getField(i).DefaultValue;
		}
	
		/// <summary>
		/// Single-level lookup with no path: the slot's override wins when it supplies a value,
		/// otherwise the definition's default is used.
		/// </summary>
		internal string getDefaultValue(int nIndex)
		{
			string sDeflt;
			if (fields[nIndex] != null && fields[nIndex].getDefaultValue(out sDeflt))
					return sDeflt;
			return getField(nIndex).DefaultValue;
		}

		/// <summary>
		/// The path in indexes leads through composites, and nIndex names the field inside the last
		/// one reached. Example: indexes [1], nIndex 2, it 0 first asks slot 1's override with
		/// nIndex 2. If the override does not answer and field 1 is a composite, the call continues
		/// there with it 1, where the path is used up, so getDefaultValue(2) answers at that level.
		/// This overload has no range guard.
		/// </summary>
		internal string getDefaultValue(IntList indexes, int nIndex, int it)
		{
			if (it >= indexes.Count)
				return getDefaultValue(nIndex);
			int i = indexes[it++];
			string result;
			if (fields[i] != null && fields[i].getDefaultValue(indexes, it, nIndex, out result))
				return result;
			if (getField(i).fieldType == FieldDefn.FieldType.Composite)
			{
				return getField(i).Instances.getDefaultValue(indexes, nIndex, it);
			}
			return getField(i).DefaultValue;
		}

		/// <summary>
		/// Same override, then descend, then definition walk as the path-based getDefaultValue,
		/// applied to the formatter.
		/// </summary>
		internal IFormatter getFormatter(IntList indexes, int it)
		{
			if (it >= indexes.Count || indexes[it] >= NumFields)
				throw new ArgumentException("Internal error");
			int i = indexes[it++];
			IFormatter result;
			if (fields[i] != null && fields[i].getFormatter(indexes, it, out result))
				return result;
			if (it >= indexes.Count)
				return getField(i).Formatter;
			if (getField(i).fieldType == FieldDefn.FieldType.Composite)
			{
				return getField(i).Instances.getFormatter(indexes, it);
			}
			return getField(i).Formatter;
		}

		/// <summary>
		/// Same walk as getFormatter, for the validation table.
		/// </summary>
		internal ValidationTableDefn getValidationTable(IntList indexes, int it)
		{
			if (it >= indexes.Count || indexes[it] >= NumFields)
				throw new ArgumentException("Internal error");
			int i = indexes[it++];
			ValidationTableDefn result;
			if (fields[i] != null && fields[i].getValidationTable(indexes, it, out result))
				return result;
			if (it >= indexes.Count)
				return getField(i).ValidationTable;
			if (getField(i).fieldType == FieldDefn.FieldType.Composite)
			{
				return getField(i).Instances.getValidationTable(indexes, it);
			}
			return getField(i).ValidationTable;
		}

		/// <summary>
		/// Same walk, for the counting type of the element.
		/// </summary>
		internal Dravonix.Symphonia3.MessageComponents.InternalElement.CountingTypes getCountType(IntList indexes, int it)
		{
			if (it >= indexes.Count || indexes[it] >= NumFields)
				throw new ArgumentException("Internal error");
			int i = indexes[it++];
			Dravonix.Symphonia3.MessageComponents.InternalElement.CountingTypes result;
			if (fields[i] != null && fields[i].getCountType(indexes, it, out result))
				return result;
			if (it >= indexes.Count)
				return getField(i).CountType;
			if (getField(i).fieldType == FieldDefn.FieldType.Composite)
			{
				return getField(i).Instances.getCountType(indexes, it);
			}
			return getField(i).CountType;
		}

		/// <summary>
		/// Same walk, for the required flag.
		/// </summary>
		internal bool isRequired(IntList indexes, int it)
		{
			if (it >= indexes.Count || indexes[it] >= NumFields)
				throw new ArgumentException("Internal error");
			int i = indexes[it++];
			bool result;
			if (fields[i] != null && fields[i].isRequired(indexes, it, out result))
				return result;
			if (it >= indexes.Count)
				return getField(i).Required;
			if (getField(i).fieldType == FieldDefn.FieldType.Composite)
			{
				return getField(i).Instances.isRequired(indexes, it);
			}
			return getField(i).Required;
		}

		/// <summary>
		/// Same walk, for the hidden flag.
		/// </summary>
		internal bool isHidden(IntList indexes, int it)
		{
			if (it >= indexes.Count || indexes[it] >= NumFields)
				throw new ArgumentException("Internal error");
			int i = indexes[it++];
			bool result;
			if (fields[i] != null && fields[i].isHidden(indexes, it, out result))
				return result;
			if (it >= indexes.Count)
				return getField(i).Hidden;
			if (getField(i).fieldType == FieldDefn.FieldType.Composite)
			{
				return getField(i).Instances.isHidden(indexes, it);
			}
			return getField(i).Hidden;
		}

		/// <summary>
		/// Path-plus-field form of the required lookup, shaped like the three-argument
		/// getDefaultValue: once the path is used up, the answer comes from the private
		/// single-level isRequired for fldIndex.
		/// </summary>
		internal bool isRequired(IntList indexes, int fldIndex, int it)
		{
            if (it >= indexes.Count)
				return isRequired(fldIndex);
			int i = indexes[it++];
			bool result;
			if (fields[i] != null && fields[i].isRequired(indexes, it, fldIndex, out result))
				return result;
			if (getField(i).fieldType == FieldDefn.FieldType.Composite)
			{
				return getField(i).Instances.isRequired(indexes, fldIndex, it);
			}
			return getField(i).Required;
		}

		private bool isRequired(int fldIndex)
		{
			bool result;
			if (fields[fldIndex] != null && fields[fldIndex].isRequired(out result))
				return result;
			return getField(fldIndex).Required;
		}

		/// <summary>
		/// True when any field met along the path from it onward has the Variable data type; a
		/// used-up path gives false. Each non-Variable field reached has its Instances asked about
		/// the next index, including the last field, whose call then returns false at once.
		/// </summary>
		internal bool isVariableTypeField(IntList indexes, int it)
		{
			if (it >= indexes.Count)	
				return false;
			if (getField(indexes[it]).dataType == FieldDefn.DataType.Variable)
				return true;
			return getField(indexes[it]).Instances.isVariableTypeField(indexes, it + 1);
		}
		
		/// <summary>
		/// Unlike the lookups above, this one has no definition-level fallback: when neither an
		/// override nor a deeper composite yields a condition, the result is null. It also has no
		/// range guard.
		/// </summary>
		internal BooleanExpression getCondition(IntList indexes, int it)
		{
			int i = indexes[it++];
			BooleanExpression result;
			if (fields[i] != null && fields[i].getCondition(indexes, it, out result))
				return result;
			if (it < indexes.Count && FieldDefn.FieldType.Composite == getField(i).fieldType)
				return getField(i).Instances.getCondition(indexes, it);
			return null;
		}
		
		/// <summary>
		/// Single-level condition, null when the slot has no override or the override holds no
		/// condition.
		/// </summary>
		internal BooleanExpression getCondition(int nIndex)
		{
			BooleanExpression result;
			if (fields[nIndex] != null && fields[nIndex].getCondition(out result))
				return result;
			return null;
		}

		/// <summary>
		/// Same shape as getCondition: override, then composite descent, otherwise null.
		/// </summary>
		internal AdvancedValidation getAdvancedValidation(IntList indexes, int it)
		{
			int i = indexes[it++];
			AdvancedValidation result;
			if (fields[i] != null && fields[i].getAdvancedValidation(indexes, it, out result))
				return result;
			if (it < indexes.Count && FieldDefn.FieldType.Composite == getField(i).fieldType)
				return getField(i).Instances.getAdvancedValidation(indexes, it);
			return null;
		}

		/// <summary>
		/// Descends only when the field is a composite and more indexes remain; otherwise the
		/// field's own MinLength answers.
		/// </summary>
		internal int getMinLength(IntList indexes, int it)
		{
			if (it >= indexes.Count || indexes[it] >= NumFields)
				throw new ArgumentException("Internal error");
			int i = indexes[it++];
			int result;
			if (fields[i] != null && fields[i].getMinLength(indexes, it, out result))
				return result;
			if (getField(i).fieldType == FieldDefn.FieldType.Composite && it < indexes.Count)
				return getField(i).Instances.getMinLength(indexes, it);
			return getField(i).MinLength;
		}

		/// <summary>
		/// Mirror of getMinLength for the maximum length.
		/// </summary>
		internal int getMaxLength(IntList indexes, int it)
		{
			if (it >= indexes.Count || indexes[it] >= NumFields)
				throw new ArgumentException("Internal error");
			int i = indexes[it++];
			int result;
			if (fields[i] != null && fields[i].getMaxLength(indexes, it, out result))
				return result;
			if (getField(i).fieldType == FieldDefn.FieldType.Composite && it < indexes.Count)
				return getField(i).Instances.getMaxLength(indexes, it);
			return getField(i).MaxLength;
		}

		/// <summary>
		/// Stores an override at the end of the given path. For a path such as [4,1], slot 4 gets a
		/// FieldInstances container, created if missing or reused, and that container handles the
		/// rest of the path from it 1. getComposite throws when field 4 is not a composite. A
		/// single-index path replaces whatever the slot held.
		/// </summary>
		internal void addFieldInstance(IntList indexes, DataFlags flags, string defaultValue, string formatter,
			string validationTable, bool required, bool hidden, BooleanExpression condition, AdvancedValidation validation,
			int minlength, int maxlength)
		{
			int it = 0;
			if (it >= indexes.Count || indexes[it] >= NumFields)
				throw new ArgumentException("Internal error");
			if (indexes.Count > 1)
			{
				int fldIndex = indexes[it];
				it++;
				if (fields[fldIndex] == null)
				{
					// The container is created with DataFlags.None and neutral values, so that the
					// nested override has a holder at this level.
					fields[fldIndex] = new FieldInstances(getComposite(fldIndex), DataFlags.None, false, false, null, 0, 0);
				}

				fields[fldIndex].addFieldInstance(getComposite(fldIndex), indexes, it, flags, defaultValue, formatter,
					validationTable, required, hidden, condition, validation, minlength, maxlength);
			}
			else
			{
				// A composite field keeps the flags, required, hidden, condition and length limits
				// in a FieldInstances. The default value, formatter, validation table and advanced
				// validation go only to a simple field's FieldInstance.
				if (getField(indexes[it]).fieldType == FieldDefn.FieldType.Composite)
					fields[indexes[it]] = new FieldInstances(getField(indexes[it]).composite, flags, required, hidden, condition, minlength, maxlength);
				else
					fields[indexes[it]] = new FieldInstance(getField(indexes[it]), flags, defaultValue, formatter, validationTable, required, hidden, condition, validation, minlength, maxlength);
			}
		}
	}

	/// <summary>
	/// Supplies field count and definitions from a SegmentDefn, for overrides at segment level.
	/// </summary>
	internal sealed class SegmentFieldInstancesControl : FieldInstancesControl
	{
		#region Private Fields

		private SegmentDefn segment;

		#endregion
		protected internal override int NumFields
		{
			get
			{
				return segment.NumFields;
			}
		}

		public SegmentFieldInstancesControl(SegmentDefn segment) : base(segment.NumFields)
		{
			this.segment = segment;
		}

		/// <summary>
		/// Throws for a non-composite field; addFieldInstance relies on this when a multi-index
		/// path passes through a field that has no children.
		/// </summary>
		protected internal override CompositeDefn getComposite(int index)
		{
			if (segment.getField(index).fieldType == FieldDefn.FieldType.Composite)
			{
				return segment.getField(index).composite;
			}
			throw new ArgumentException("Internal error");
		}

		protected internal override FieldDefn getField(int index)
		{
			return segment.getField(index);
		}
	}

	/// <summary>
	/// Supplies field count and definitions from a CompositeDefn; this is the kind of object the
	/// recursive lookups reach through a composite field's Instances.
	/// </summary>
	internal sealed class CompositeFieldInstancesControl : FieldInstancesControl
	{
		#region Private Fields

		private CompositeDefn composite;
		#endregion
		protected internal override int NumFields
		{
			get
			{
				return composite.NumFields;
			}
		}

		public CompositeFieldInstancesControl(CompositeDefn composite) : base(composite.NumFields)
		{
			this.composite = composite;
		}

		protected internal override CompositeDefn getComposite(int index)
		{
			if (composite.getField(index).fieldType == FieldDefn.FieldType.Composite)
			{
				return composite.getField(index).composite;
			}
			throw new ArgumentException("Internal error");
		}

		protected internal override FieldDefn getField(int index)
		{
			return composite.getField(index);
		}
	}
}
