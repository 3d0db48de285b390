/*
 * Holds the settings for one field instance. The constructor decodes them once from raw definition
 * values and a DataFlags bitmask that says which settings were supplied. It turns a '#'-prefixed
 * numeric default into a count item with a count type, unescapes other defaults, and builds a
 * formatter from an '@'-prefixed formatter string. Each getter returns whether the matching flag
 * bit is set and hands back the stored value, or a neutral default when the bit is clear. The
 * index arguments are never read, so the answer is the same at every position, and adding further
 * instances is refused.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using Dravonix.Symphonia3.MessageComponents;
using CountingTypes = Dravonix.Symphonia3.MessageComponents.InternalElement.CountingTypes;
using Dravonix.Utils;
using Dravonix.Symphonia3;

namespace Dravonix.Symphonia3.Definition
{
	internal sealed class FieldInstance: IFieldInstancesBase
	{
		internal FieldInstance(FieldDefn field, FieldInstancesControl.DataFlags flags, string defaultValue, string formatter, string validationTable, bool required,
							    bool hidden, BooleanExpression condition, AdvancedValidation validation, int minlength, int maxlength)
		{			

			// A zero mask would leave every getter returning false, so it is rejected as an
			// internal error.
			if (flags == 0) throw new ArgumentException("Internal error");
			this.flags = flags;
			if ((flags&FieldInstancesControl.DataFlags.DefaultValue) != 0)
			{
				this.defaultValue = defaultValue;
				// Custom types are judged by their primitive base type, so a custom type built on
				// Long, Short or HipaaLong can also be a count item.
				FieldDefn.DataType fieldType = field.dataType;				
				if (FieldDefn.DataType.Custom == fieldType)
					fieldType = field.primitiveType.BaseType;
					
				// A leading '#' on a numeric default marks a count item: "#5" leaves default "5"
				// with count type Specific, and "#3#s" leaves default "3" with count type Segment.
				if (this.defaultValue.Length != 0 && this.defaultValue[0] == '#' &&
					(fieldType == FieldDefn.DataType.Long || fieldType == FieldDefn.DataType.Short || fieldType == FieldDefn.DataType.HipaaLong))
				{
					this.flags |= FieldInstancesControl.DataFlags.CountItem;
					this.defaultValue = this.defaultValue.Substring(1);
					int index;
                    if ((index = this.defaultValue.IndexOf('#')) != -1)
					{							
						string s = this.defaultValue.Substring(index+1);
						this.defaultValue = this.defaultValue.Substring(0,index);
						// Only the first character after the second '#' is read,
						// case-insensitively, so "#3#Seg" also gives Segment; "#3#" with nothing
						// after it throws InvalidFileException.
						if (s.Length > 0)
						{
                            switch(s[0])
                            {
								case 'S':
								case 's':
									this.countType = Dravonix.Symphonia3.MessageComponents.InternalElement.CountingTypes.Segment;
									break;
								case 'G':
								case 'g':
									this.countType = Dravonix.Symphonia3.MessageComponents.InternalElement.CountingTypes.Group;
									break;
								case 'M':
								case 'm':
									this.countType = Dravonix.Symphonia3.MessageComponents.InternalElement.CountingTypes.Message;
									break;
								// Any letter other than S, G or M in either case is rejected.
								default:
									throw new InvalidFileException("Invalid count type on field instances");
							}

						}
						else
                            throw new InvalidFileException("No count type on field instances");
                    }
                    else
						this.countType = CountingTypes.Specific;
				}
				else if (this.defaultValue.Length != 0)
					this.defaultValue = Dravonix.Utils.StringUtils.ChangeEscapes(this.defaultValue);				
			}
			// A formatter object is built only when the string starts with '@'; without it the
			// Formatter bit stays set but the field stays null, so getFormatter returns true with
			// null.
			if ((flags&FieldInstancesControl.DataFlags.Formatter) != 0 && formatter.Length > 0 && formatter[0] == '@')
			{
				// An '@' formatter always turns on the DefaultValue bit. The check below uses the
				// original flags parameter, not this.flags, so when the caller gave no default the
				// raw defaultValue argument is stored without the '#' or escape handling above.
				this.flags |= FieldInstancesControl.DataFlags.DefaultValue; 
				if ((flags&FieldInstancesControl.DataFlags.DefaultValue) == 0)
					this.defaultValue = defaultValue;
				formatter = formatter.Substring(1); 			
				// Relies on enum order: basic fields whose data type sorts before Long get a
				// sectioned number formatter, while composites, strings and quoted strings get a
				// string validator. Any other type gets no formatter.
				if (FieldDefn.FieldType.Basic == field.fieldType && FieldDefn.DataType.Long > field.dataType)
					this.formatter = new SectionedNumberFormatter(formatter);
				else if (field.fieldType == FieldDefn.FieldType.Composite || field.dataType == FieldDefn.DataType.String || 
					field.dataType == FieldDefn.DataType.QuotedString)
				{
					// A pattern that StringValidator rejects with ArgumentException leaves the
					// formatter null instead of failing the whole definition.
					try
					{
						this.formatter = new StringValidator(formatter);
					}
					catch (ArgumentException)
					{
						this.formatter = null;
					}
				}
			}
			// The name is looked up in the message set's validation map and cast; an empty name
			// leaves the table null even though the flag is set.
			if ((flags&FieldInstancesControl.DataFlags.ValidationTable) != 0 && validationTable.Length > 0)			
				this.validationTable = (ValidationTableDefn)field.msgset.validationmap[validationTable];
			if ((flags&FieldInstancesControl.DataFlags.Required) != 0)
				this.required = required;
			if ((flags&FieldInstancesControl.DataFlags.Hidden) != 0)
				this.hidden = hidden;
			if ((flags&FieldInstancesControl.DataFlags.Condition) != 0)			
				m_condition = condition;
			if ((flags&FieldInstancesControl.DataFlags.AdvancedValidation) != 0)
                m_validation = validation;
			if ((flags&FieldInstancesControl.DataFlags.MinLength) != 0)
				m_iMinLength = minlength;
			if ((flags&FieldInstancesControl.DataFlags.MaxLength) != 0)
				m_iMaxLength = maxlength;
		}

		/// <summary>
		/// Both index arguments are ignored; all three getDefaultValue overloads give the same
		/// answer.
		/// </summary>
		public bool getDefaultValue(IntList indexes, int it/*ignored*/, out string defaultValue)
		{
			if ((flags&FieldInstancesControl.DataFlags.DefaultValue) != 0)
			{
				defaultValue = this.defaultValue;
				return true;
			}
			defaultValue = null;
			return false;
		}

		public bool getDefaultValue(out string defaultValue)
		{
			if ((flags&FieldInstancesControl.DataFlags.DefaultValue) != 0)
			{
				defaultValue = this.defaultValue;
				return true;
			}
			defaultValue = null;
			return false;		
		}

		public bool getDefaultValue(IntList indexes, int it, int nIndex, out string defaultValue)
		{
			if ((flags&FieldInstancesControl.DataFlags.DefaultValue) != 0)
			{
				defaultValue = this.defaultValue;
				return true;
			}
			defaultValue = null;
			return false;		
		}

		public bool getFormatter(IntList indexes, int it/*ignored*/, out Dravonix.Symphonia3.Definition.IFormatter formatter)
		{
			if ((flags&FieldInstancesControl.DataFlags.Formatter) != 0)
			{
				formatter = this.formatter;
				return true;
			}
			formatter = null;
			return false;		
		}
		
		public bool getValidationTable(IntList indexes, int it/*ignored*/, out ValidationTableDefn validationTable)
		{
			if ((flags&FieldInstancesControl.DataFlags.ValidationTable) != 0)
			{
				validationTable = this.validationTable;
				return true;
			}
			validationTable = null;
			return false;		
		}
				
		/// <summary>
		/// Only count items built from a '#' default carry the CountItem bit; for any other field
		/// this returns false with None.
		/// </summary>
		public bool getCountType(IntList indexes, int it, out CountingTypes countType)
		{
			if ((flags&FieldInstancesControl.DataFlags.CountItem) != 0)
			{
				countType = this.countType;
				return true;
			}
			countType = CountingTypes.None;
			return false;
		}

		public bool isRequired(IntList indexes, int it/*ignored*/, out bool required)
		{
			if ((flags&FieldInstancesControl.DataFlags.Required) != 0)
			{
				required = this.required;
				return true;
			}
			required = false;
			return false;
		}


		public bool isHidden(IntList indexes, int it/*ignored*/, out bool hidden)
		{
			if ((flags&FieldInstancesControl.DataFlags.Hidden) != 0)
			{
				hidden =  this.hidden;
				return true;
			}
			hidden = false;
			return false;
		}

		public bool isRequired(IntList indexes, int it/*ignored*/, int fldIndex, out bool required)
		{
			if ((flags&FieldInstancesControl.DataFlags.Required) != 0)
			{
				required = this.required;
				return true;
			}
			required = false;
			return false;			
		}

		public bool isRequired(out bool required)
		{			
			if ((flags&FieldInstancesControl.DataFlags.Required) != 0)
			{
				required = this.required;
				return true;
			}
			required = false;
			return false;
		}

		public bool getMinLength (IntList indexes, int it /*ignored*/, out int minlength)
		{
			if ((flags&FieldInstancesControl.DataFlags.MinLength) != 0)
			{
				minlength = m_iMinLength;
				return true;
			}
			minlength = 0;
			return false;
		}

		public bool getMaxLength (IntList indexes, int it /*ignored*/, out int maxlength)
		{
			if ((flags&FieldInstancesControl.DataFlags.MaxLength) != 0)
			{
				maxlength = m_iMaxLength;
				return true;
			}
			maxlength = 0;
			return false;
		}

		public bool getCondition(IntList indexes, int it /*ignored*/, out BooleanExpression condition)
		{
			if ((flags&FieldInstancesControl.DataFlags.Condition) != 0)
			{
				condition = m_condition;
				return true;
			}
			condition = null;
			return false;
		}

		public bool getCondition(out BooleanExpression condition)
		{
			if ((flags&FieldInstancesControl.DataFlags.Condition) != 0)
			{
				condition = m_condition;
				return true;
			}
			condition = null;
			return false;
		}
		
		public bool getAdvancedValidation(IntList indexes, int it /*ignored*/, out AdvancedValidation validation)
		{
			if ((flags&FieldInstancesControl.DataFlags.AdvancedValidation) != 0)
			{
				validation = m_validation;
				return true;
			}
			validation = null;
			return false;
		}

		/// <summary>
		/// Always throws: this type holds one fixed set of settings, so callers must not add
		/// instances to it.
		/// </summary>
		public void addFieldInstance(CompositeDefn composite, IntList indexes, int it, FieldInstancesControl.DataFlags flags, string defaultValue, string formatter, string validationTable, 
			bool required, bool hidden, BooleanExpression condition, AdvancedValidation validation, int minlength, int maxlength)
		{
			throw new InvalidOperationException("Internal error");
		}


		/// <summary>
		/// Bitmask of the settings supplied, which may include CountItem and DefaultValue bits
		/// added by the constructor beyond those passed in.
		/// </summary>
		private FieldInstancesControl.DataFlags flags;
		private string defaultValue;
		private IFormatter formatter;
		private ValidationTableDefn validationTable;
        private CountingTypes countType;
		private bool required;
		private bool hidden;
		private BooleanExpression m_condition;
        private AdvancedValidation m_validation;
		private int m_iMinLength;
		private int m_iMaxLength;

	}
}
