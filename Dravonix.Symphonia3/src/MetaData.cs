/*
 * Carries descriptive facts about one meta-element: its kind, data type, name, child count, length
 * and repeat bounds, required, hidden and choice-group flags, plus a reference to the element
 * itself. Outside callers read each fact through a public getter from the interface. Code inside
 * the assembly fills each one in through the matching internal Set method, so the object is
 * read-only beyond the assembly. A new instance can also be made as a field-by-field copy of an
 * existing one.
 */
using Dravonix.Symphonia3.MetaElements;

namespace Dravonix.Symphonia3
{
	/// <summary >
	/// Holder for metadata associated with a meta-element (e.g. field, segment, element, group)
	/// </summary >
	internal sealed class MetaData : IMetaData
	{
		public MetaType Type
		{
			get
			{
				return type;
			}
		}

		/// <summary>
		/// Each internal setter simply overwrites its stored field with no checks, so any value,
		/// including negative lengths or repeats, is accepted as given.
		/// </summary>
		internal void SetType(MetaType type)
		{
			this.type = type;
		}

		public DataType DataType
		{
			get
			{
				return dataType;
			}
		}

		internal void SetDataType(DataType dataType)
		{
			this.dataType = dataType;
		}

		public string Name
		{
			get
			{
				return name;
			}
		}

		internal void SetName(string name)
		{
			this.name = name;
		}

		public int NumChildren
		{
			get
			{
				return numChildren;
			}
		}

		internal void SetNumChildren(int numChildren)
		{
			this.numChildren = numChildren;
		}

		public int MinLength
		{
			get
			{
				return minLength;
			}
		}

		internal void SetMinLength(int minLength)
		{
			this.minLength = minLength;
		}

		public int MaxLength
		{
			get
			{
				return maxLength;
			}
		}

		internal void SetMaxLength(int maxLength)
		{
			this.maxLength = maxLength;
		}

		public int MinRepeat
		{
			get
			{
				return minRepeat;
			}
		}

		internal void SetMinRepeat(int minRepeat)
		{
			this.minRepeat = minRepeat;
		}

		public int MaxRepeat
		{
			get
			{
				return maxRepeat;
			}
		}

		internal void SetMaxRepeat(int maxRepeat)
		{
			this.maxRepeat = maxRepeat;
		}

		public bool Required
		{
			get
			{
				return required;
			}
		}

		internal void SetRequired(bool required)
		{
			this.required = required;
		}

		public bool Hidden
		{
			get
			{
				return hidden;
			}
		}

		internal void SetHidden(bool hidden)
		{
			this.hidden = hidden;
		}

		public bool ChoiceGroup
		{
			get
			{
				return choiceGroup;
			}
		}

		internal void SetChoiceGroup(bool choiceGroup)
		{
			this.choiceGroup = choiceGroup;
		}

		public IMVMessageElement MetaElement
		{
			get
			{
				return metaElement;
			}
		}

		internal void SetMetaElement(IMVMessageElement metaElement)
		{
			this.metaElement = metaElement;
		}

		/// <summary>
		/// DataType starts as Invalid so that an unset data type can be told apart. Every other
		/// field keeps its language default (zero, false or null) until a setter runs.
		/// </summary>
		internal MetaData()
		{
			dataType = DataType.Invalid;
		}

		/// <summary>
		/// Copies each field through the source's public getters. The meta element is an interface
		/// reference, so both instances end up sharing the same element object.
		/// </summary>
		internal MetaData(MetaData m)
		{
			choiceGroup = m.ChoiceGroup;
			dataType = m.DataType;
			hidden = m.Hidden;
			maxLength = m.MaxLength;
			maxRepeat = m.MaxRepeat;
			minLength = m.MinLength;
			minRepeat = m.MinRepeat;
			name = m.Name;
			numChildren = m.NumChildren;
			metaElement = m.MetaElement;
			required = m.Required;
			type = m.Type;
		}

		#region Member Variables

		private MetaType type;
		private DataType dataType;
		private string name;
		private int numChildren;
		private int minLength;
		private int maxLength;
		private int minRepeat;
		private int maxRepeat;
		private bool required;
		private bool hidden;
		private bool choiceGroup;
		private IMVMessageElement metaElement;

		#endregion // Member Variables
	};
}
