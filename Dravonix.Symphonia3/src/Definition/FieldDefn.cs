/*
 * Holds one field's definition as read from a binary definition stream, branching throughout on
 * the stream's version number. Load reads the common settings and then either a basic field's data
 * type, alignment, format and validation table, or a composite's ID and its per-instance
 * overrides. For composites it leaves composite null and registers an
 * UpdateCompositeFieldInstances in the shared update map, and updateField later runs every updater
 * registered for this field, so it must follow Load. After the type-specific part, Load treats a
 * format starting with '@' as a formatter and one starting with '#' as a counting or length-field
 * rule, then reads user data and sets Tag. InitializeMetaViewer must run before MetaData is first
 * read, because MetaData builds and caches its description from m_metaViewer.
 */
using System;
using Dravonix.Utils;
using Dravonix.Symphonia3;
using Dravonix.Symphonia3.Static;
using Dravonix.Symphonia3.MessageComponents;
using Dravonix.Symphonia3.Serialization;
using Dravonix.Symphonia3.MetaElements;

namespace Dravonix.Symphonia3.Definition
{
/// <summary>	Refers to a Field and the message set definition where it is defined.	 </summary>
internal sealed class FieldDefn
{
	internal const int EV_BASIC = 0;
	internal const int EV_COMPOSITE = 1;
	internal const int EV_CUSTOM = 2;
	internal const int EV_ARRAY = 3;

	/// <summary>	The name of the field.	 </summary>
	public string name;
	/// <summary>
	/// Required and hidden flags and length limits as read by Load; of these, only Required can be
	/// changed afterwards, through its setter.
	/// </summary>
	bool m_bRequired;
	bool m_bHidden;
	int m_iMinLength;
	int m_iMaxLength;
	/// <summary>	Length of the minimum repeat on the field.	 </summary>
	public int minRepeat;
	/// <summary>	Length of the maximum repeat on the field.	 </summary>
	public int maxRepeat;
	/// <summary>
	/// Default value text; depending on the format prefix, Load may clear it, drop its first
	/// character, split off a count suffix or move it into m_sLengthField, and for basic fields it
	/// finally converts escape sequences in it.
	/// </summary>
	string m_sDefaultValue;

	/// <summary>	Kind of Field.	 </summary>
	internal enum FieldType : int
	{
		/// <summary>	It is not a composite.	 </summary>
		Basic,
		/// <summary>	It is a composite.	 </summary>
		Composite };
	/// <summary>	Kind of field.	 </summary>
	public FieldType fieldType;
	/// <summary>	Kind of data the field contains.	 </summary>
    internal enum DataType : int
    {
		/// <summary>	Short number.	 </summary>
		Short,
		/// <summary>	Long number.	 </summary>
		Long,
		/// <summary>	Floating point number.	 </summary>
		Float,
		/// <summary>	Double precision floating point number.	 </summary>
		Double,
		/// <summary>	Alphanumeric string.	 </summary>
		String,
		/// <summary>	Binary large data.	 </summary>
		Binary,
		/// <summary>	MIME encoding binary.	 </summary>
		BinaryMIME,
		/// <summary>	Unix to Unix encoding binary.	 </summary>
		BinaryUU,
		/// <summary>	Hexadecimal encoding binary.	 </summary>
		BinaryHex,
		/// <summary>	Simple Type specified by specification writer.	 </summary>
		Custom,
		/// <summary>	Collection of Simple types specified by specification writer.	 </summary>
		Array,
		/// <summary>	Variable field.	 </summary>
		Variable,
		/// <summary>	HIPAA long number	 </summary>
		HipaaLong,
		/// <summary>	HIPAA double floating point number	 </summary>
		HipaaDouble,
		/// <summary>	Quoted Alphanumeric string	 </summary>
		QuotedString };
    /// <summary>	The data type the field contains.	 </summary>
    public DataType dataType;
	/// <summary>	Kind of alignment the field have.	 </summary>
	public Alignment alignment;
	/// <summary>
	/// Format text; a leading '@' is removed and the rest builds m_formatter, while a leading '#'
	/// on a basic field makes the default value a counting or length rule. Composites always get an
	/// empty format.
	/// </summary>
	string m_sFormat;        
	/// <summary>	Composite actual definition if the field is a composite.	This member will be null if FieldType is not Composite.	 </summary>
	public CompositeDefn composite;
	/// <summary>	If the field is a simple field, this will return any validation table associated	 </summary>
	ValidationTableDefn m_validationTable;
	/// <summary>
	/// Read from the stream only for composite fields; basic fields keep 0.
	/// </summary>
	int m_nID;
	/// <summary>
	/// None unless Load applies a '#' rule to a Short, Long or HipaaLong field, which sets
	/// Specific, Segment, Group or Message.
	/// </summary>
	InternalElement.CountingTypes m_eCountType;
	FieldInstancesControl instances;
	/// <summary>	The message set where the field is defined.	 </summary>
	public MessageSetDefn msgset;
	/// <summary>
	/// Name of another field referenced by this one: a '+'-prefixed default value on integer types,
	/// kept with its '+', or the whole default value on Binary fields.
	/// </summary>
	string m_sLengthField;
	/// <summary>
	/// Assigned by InitializeMetaViewer; MetaData stores it, or its Composite for composite fields,
	/// in the cached description.
	/// </summary>
	public IMVField m_metaViewer;
	/// <summary>
	/// Built on the first MetaData read and returned unchanged afterwards.
	/// </summary>
	private MetaData m_metaData;
    /// <summary>	Define the aspect of a variable field.	 </summary>
    public VariableFieldDefn variableField;
    /// <summary>	Primitive Type of a Custom Basic field or VariableField.	If the DataType of a BasicField is Custom, or the Basicfield
	///  belongs to a Variable Field, then this field will point to that specific
	///  type. 	 </summary>
	public PrimitiveType primitiveType; // only if dataType is Custom or part of a variable field
    /// <summary>	The array type of a Basic Field that has a Custom DataType.	 </summary>
	public ArrayType arrayType;

	// field flags
	internal enum FieldFlags : int
	{
		/// <summary>
		/// Each member is a distinct bit so several can be combined in m_flags.
		/// </summary>
		None              = 0x0,
		CustomArrayVariableType = 0x1,
		TypeFieldOfVariableField = 0x2,
		TypeFieldAfterVariableField = 0x4,
		HasValidationEquation = 0x8,
		ExpectsPresenceIndicator = 0x10,
		TypeFieldRepeats  = 0x20,
	};
	/// <summary>
	/// CustomArrayVariableType and ExpectsPresenceIndicator are set only in Load; the other bits
	/// can also be changed through their property setters.
	/// </summary>
	FieldFlags m_flags;

    /// <summary>	Flag that describe if the field has instances to point to. Used Internally	 </summary>
	public bool hasInstances;
	/// <summary>
	/// True for Binary, BinaryMIME, BinaryUU and BinaryHex basic fields, set in Load from the data
	/// type.
	/// </summary>
	internal bool isBinary;

	/// <summary>
	/// The field name, unless the user data holds a string under the warehouse's "Tag" index, in
	/// which case that string; set at the end of Load.
	/// </summary>
	internal string Tag
	{
		get
		{
			return tag;
		}
	}

	internal FieldInstancesControl Instances
	{
		get
		{
			return instances;
		}
		set
		{
			instances = value;
		}
	}

    /// <summary>
    /// Maps the internal data type onto the public one: all four binary encodings become Binary,
    /// HipaaLong becomes Long, HipaaDouble becomes Double and QuotedString becomes String.
    /// </summary>
    internal Symphonia3.DataType MetaDataType
    {
        get
        {
            switch (dataType)
            {
                case DataType.Binary:
                case DataType.BinaryMIME:
                case DataType.BinaryUU:
                case DataType.BinaryHex:
                    return Symphonia3.DataType.Binary;
                case DataType.Custom:
                    return Symphonia3.DataType.Custom;
                case DataType.Array:
                    return Symphonia3.DataType.Array;
                case DataType.Variable:
                    return Symphonia3.DataType.Variable;
                case DataType.HipaaLong:
                    return Symphonia3.DataType.Long;
                case DataType.HipaaDouble:
                    return Symphonia3.DataType.Double;
                case DataType.QuotedString:
                    return Symphonia3.DataType.String;
                default:
                    // The remaining members are cast by numeric value, so Short, Long, Float,
                    // Double and String must hold the same positions in both enums.
                    return (Symphonia3.DataType)dataType;
            }
        }
    }

	/// <summary>
	/// Builds the description lazily under a lock on this instance, so concurrent readers share one
	/// object. Basic fields report no children and the mapped data type; composites report the
	/// composite's field count and an Invalid data type.
	/// </summary>
	internal MetaData MetaData
	{
		get
		{
			lock (this)
			{
				if (m_metaData == null)
				{
					m_metaData = new MetaData();
					if (fieldType == FieldType.Basic)
					{
						m_metaData.SetType(MetaType.Field);
						m_metaData.SetNumChildren(0);
						m_metaData.SetDataType(MetaDataType);
						m_metaData.SetMetaElement(m_metaViewer);
					}
					else
					{
						m_metaData.SetType(MetaType.Composite);
						// Load leaves composite null for composite fields, so it has to be
						// attached before MetaData is first read for one.
						m_metaData.SetNumChildren(composite.NumFields);
						m_metaData.SetDataType(Symphonia3.DataType.Invalid);
						m_metaData.SetMetaElement(m_metaViewer.Composite);
					}
					m_metaData.SetName(name);
					m_metaData.SetMinLength(m_iMinLength);
					m_metaData.SetMaxLength(m_iMaxLength);
					// Repeat counts are reported as 1 regardless of minRepeat and maxRepeat.
					m_metaData.SetMinRepeat(1);
					m_metaData.SetMaxRepeat(1);
					m_metaData.SetRequired(m_bRequired);
					m_metaData.SetHidden(m_bHidden);
					m_metaData.SetChoiceGroup(false);
				}
				return m_metaData;
			}
		}
	}
	/// <summary>	Returns if the field is required.	If the field is part of a instances control, then this value is altered
	///  with information from the instance control. 	 </summary>
	internal bool Required
	{
		get
		{
			return m_bRequired;
		}
        // Changes only m_bRequired: minRepeat, raised by Load for required fields, is not
        // adjusted, and an already built MetaData keeps the old value.
        set
        {
            m_bRequired = value;
        }
	}

	internal bool Hidden
	{
		get
		{
			return m_bHidden;
		}
	}

	/// <summary>
	/// Empty after an '@' format; after a '#' count rule it holds the text before the count suffix.
	/// </summary>
	internal string DefaultValue
	{
		get
		{
			return m_sDefaultValue;
		}
	}

	/// <summary>
	/// Null unless Load found an '@' format: a SectionedNumberFormatter for numeric basic types, a
	/// StringValidator for strings and composites.
	/// </summary>
	internal IFormatter Formatter
	{
		get
		{
			return m_formatter;
		}
	}

	/// <summary>
	/// Set by Load for basic fields, from the message set's validation map, when a stream at
	/// version 515 or later names a table.
	/// </summary>
	internal ValidationTableDefn ValidationTable
	{
		get
		{
			return m_validationTable;
		}
	}

	internal String LengthField
	{
		get
		{
			return m_sLengthField;
		}
	}

	internal InternalElement.CountingTypes CountType
	{
		get
		{
			return m_eCountType;
		}
	}

	internal int MinLength
	{
		get
		{
			return m_iMinLength;
		}
	}

	internal int MaxLength
	{
		get
		{
			return m_iMaxLength;
		}
	}

	/// <summary>
	/// True for Array and Variable fields and for Custom fields whose primitive type is not simple;
	/// set only for streams at version 853 or later.
	/// </summary>
	internal bool CustomArrayVariableType
	{
		get
		{
			return ((m_flags & FieldFlags.CustomArrayVariableType) != 0);
		}
	}

	internal bool TypeFieldOfVariableField
	{
		get
		{
			return ((m_flags & FieldFlags.TypeFieldOfVariableField) != 0);
		}
		set
		{
			// Sets or clears only this bit and leaves the other flags untouched; the setters below
			// work the same way.
			if (value)
				m_flags |= FieldFlags.TypeFieldOfVariableField;
			else
				m_flags &= ~FieldFlags.TypeFieldOfVariableField;
		}
	}

	internal bool HasTypeFieldAfterVariableField
	{
		get
		{
			return ((m_flags & FieldFlags.TypeFieldAfterVariableField) != 0);
		}
		set
		{
			if (value)
				m_flags |= FieldFlags.TypeFieldAfterVariableField;
			else
				m_flags &= ~FieldFlags.TypeFieldAfterVariableField;
		}
	}

	internal bool HasValidationEquation
	{
		get
		{
			return ((m_flags & FieldFlags.HasValidationEquation) != 0);
		}
		set
		{
			if (value)
				m_flags |= FieldFlags.HasValidationEquation;
			else
				m_flags &= ~FieldFlags.HasValidationEquation;
		}
	}

	/// <summary>
	/// Set by Load from a boolean found only in streams at version 865 or later.
	/// </summary>
	internal bool ExpectsPresenceIndicator
	{
		get
		{
			return ((m_flags & FieldFlags.ExpectsPresenceIndicator) != 0);
		}
	}

	internal bool TypeFieldRepeating
	{
		get
		{
			return ((m_flags & FieldFlags.TypeFieldRepeats) != 0);
		}
		set
		{
			if (value)
				m_flags |= FieldFlags.TypeFieldRepeats;
			else
				m_flags &= ~FieldFlags.TypeFieldRepeats;
		}
	}

	internal int ID
	{
		get
		{
			return m_nID;
		}
	}

    #region constructors
    /// <summary>
    /// hasInstances starts true; Load reads it from version 802 on, clears it below 800 and leaves
    /// it true for 800 and 801.
    /// </summary>
    internal FieldDefn()
    {
        m_bHidden = false;
        m_eCountType = InternalElement.CountingTypes.None;
        hasInstances = true;
		m_flags = FieldFlags.None;
        isBinary = false;
    }	
    #endregion

	/// <summary>
	/// Every read follows the writer's layout for the given version, so moving or skipping a read
	/// shifts all later values.
	/// </summary>
	internal void Load(MessageSetDefn msgset, DefinitionStream stream, int version, MultiMap updatefieldmap)
	{
		this.msgset = msgset;

		name = stream.ReadString();
        m_bRequired = stream.ReadBoolean();
		m_iMinLength = stream.ReadInt();
		m_iMaxLength = stream.ReadInt();
		minRepeat = stream.ReadInt();
        maxRepeat = stream.ReadInt();
        // Streams at version 832 or later store the default value as a wide string.
        if (version >= 832)
            m_sDefaultValue = stream.ReadWideString();
        else
            m_sDefaultValue = stream.ReadString();
        // A required field must occur at least once, so a minimum repeat of zero is raised to 1.
        if ((m_bRequired) && (minRepeat == 0))
        {
            minRepeat = 1;
        }

        if (version >= 516)
            m_bHidden = stream.ReadBoolean();
        if (version >= 802)
            hasInstances = stream.ReadBoolean();
        else if (version < 800)
            hasInstances = false;
		// The integer is cast directly to FieldType, where Basic is 0 and Composite is 1.
		fieldType = (FieldType)stream.ReadInt();
		String sValName;

		switch (fieldType)
		{
			case FieldType.Basic:
                dataType = (DataType)stream.ReadInt();
                isBinary = DataType.Binary == dataType || DataType.BinaryHex == dataType ||
                    DataType.BinaryMIME == dataType || DataType.BinaryUU == dataType;
                // Only streams at version 853 or later carry the extra type reference; older
                // streams leave primitiveType, arrayType and variableField unset.
                if (version >= 853)
                {
                    switch (dataType)
                    {
                        case DataType.Custom:
                            // The integer is an index that the warehouse resolves to a primitive
                            // type; a primitive that is not simple marks the field as a custom
                            // array or variable type.
                            primitiveType = msgset.warehouse.GetPrimitiveType(stream.ReadInt());
                            if (!primitiveType.SimpleType)
                                m_flags |= FieldFlags.CustomArrayVariableType;
                            break;
                        case DataType.Array:
                            m_flags |= FieldFlags.CustomArrayVariableType;
                            arrayType = msgset.warehouse.GetArrayType(stream.ReadInt());
                            break;
                        case DataType.Variable:
                            m_flags |= FieldFlags.CustomArrayVariableType;
                            variableField = new VariableFieldDefn();
                            variableField.Load(stream, version);
                            break;
                        default:
                            break;
                    }
                }
				alignment = (Alignment)stream.ReadInt();
                if (version >= 832)
                    m_sFormat = stream.ReadWideString();
                else
                    m_sFormat = stream.ReadString();
				if (version >= 515)
				{
					// An empty name means the field has no validation table.
					sValName = stream.ReadString();
					if (sValName.Length != 0)
					{
						m_validationTable = (ValidationTableDefn)(msgset.validationmap[sValName]);
					}
				}

				break;
			case FieldType.Composite:
				// has co-dependencies
				composite = null;
				// With an empty format, the '@' and '#' handling after the switch does nothing for
				// composites.
				m_sFormat = "";
				m_nID = stream.ReadInt();
			    // The updater is registered before any instance data is read, so it is in the map
			    // even when the stream holds none.
			    var upinst = new UpdateCompositeFieldInstances();
				updatefieldmap.Insert(this, upinst);
                // Instance data exists only after version 784; from 801 on it begins with a block
                // of overrides for the composite itself.
                if (version > 784)
                {
                    if (version >= 801)
                    {
                        // Flags are a short from version 871 and a byte before; each set flag is
                        // followed by its value in the order Required, Hidden, MinLength,
                        // MaxLength.
                        UpdateCompositeFieldInstances.InstanceData compdata = new UpdateCompositeFieldInstances.InstanceData();
                        if (version >= 871)
                            compdata.flags = (FieldInstancesControl.DataFlags)stream.ReadShort();
                        else
                            compdata.flags = (FieldInstancesControl.DataFlags)stream.ReadByte();
                        if ((compdata.flags & FieldInstancesControl.DataFlags.Required) != 0)
                            compdata.required = stream.ReadBoolean();
                        if ((compdata.flags & FieldInstancesControl.DataFlags.Hidden) != 0)
                            compdata.hidden = stream.ReadBoolean();
                        if (version >= 871)
                        {
                            if ((compdata.flags & FieldInstancesControl.DataFlags.MinLength) != 0)
                                compdata.minlength = stream.ReadInt();
                            if ((compdata.flags & FieldInstancesControl.DataFlags.MaxLength) != 0)
                                compdata.maxlength = stream.ReadInt();
                        }
                        // From version 868 on, a Condition flag on the composite itself makes the
                        // load fail.
                        if (version >= 868)
                        {
                            if ((compdata.flags & FieldInstancesControl.DataFlags.Condition) != 0)
                                throw new InvalidFileException("Fields instances on composites do not support situational fields");
                        }
                        // The composite-level entry is added only when some flag is set, and it is
                        // stored under index -3.
                        if (compdata.flags != 0)
                        {
                            // -3 == composite
                            compdata.index = -3;
                            upinst.addFieldInstance(compdata);
                        }
                    }
                    
					// Field instances follow as a list of indexes ended by -1; an entry with index
					// -2 carries no data and is added with default values.
					for (int index = stream.ReadInt(); index != -1; index = stream.ReadInt())
					{
                        var data = new UpdateCompositeFieldInstances.InstanceData();
                        data.index = index;
						if (index != -2)
						{
							// notSaved picks what follows: when false, a default value, formatter
							// and validation table may also appear; when true, only required,
							// hidden and the length limits.
							bool notSaved = stream.ReadBoolean();
                            if (version >= 801)
                            {
                                if (version >= 871)
                                    data.flags = (FieldInstancesControl.DataFlags)stream.ReadShort();
                                else
                                    data.flags = (FieldInstancesControl.DataFlags)stream.ReadByte();
                            }
						    if (!notSaved)
						    {
                                // Older streams read the flags here, and only for saved entries,
                                // so their unsaved entries keep default flags.
                                if (version < 801)
                                    data.flags = (FieldInstancesControl.DataFlags)stream.ReadByte();
							    if ((data.flags & FieldInstancesControl.DataFlags.DefaultValue) != 0)
                                {
                                    if (version >= 832)
                                        data.defaultValue = stream.ReadWideString();
                                    else
								        data.defaultValue = stream.ReadString();
                                }
							    if ((data.flags & FieldInstancesControl.DataFlags.Formatter) != 0)
                                {
                                    if (version >= 832)
                                        data.formatter = stream.ReadWideString();
                                    else
								        data.formatter = stream.ReadString();
                                }
							    // The validation table is stored by name and always as a narrow
							    // string, unlike the default value and formatter.
							    if ((data.flags & FieldInstancesControl.DataFlags.ValidationTable) != 0)
								    data.validationTable = stream.ReadString();
                                if (version >= 801)
                                {
                                    if ((data.flags & FieldInstancesControl.DataFlags.Required) != 0)
                                        data.required = stream.ReadBoolean();
                                }
                                if (version >= 803)
                                {
                                    if ((data.flags & FieldInstancesControl.DataFlags.Hidden) != 0)
                                        data.hidden = stream.ReadBoolean();
                                }
                                if (version >= 868)
                                {
                                    if ((data.flags & FieldInstancesControl.DataFlags.Condition) != 0)
                                        throw new InvalidFileException("Fields instances on composites do not support situational fields");
                                    if ((data.flags & FieldInstancesControl.DataFlags.AdvancedValidation) != 0)
                                        throw new InvalidFileException("Fields instances on composites do not support advanced validation");
                                }
                                if (version >= 871)
                                {
                                    if ((data.flags & FieldInstancesControl.DataFlags.MinLength) != 0)
                                        data.minlength = stream.ReadInt();
                                    if ((data.flags & FieldInstancesControl.DataFlags.MaxLength) != 0)
                                        data.maxlength = stream.ReadInt();
                                }
						    }
						    else 
						    {
                                if (version >= 801)
                                {
                                    if ((data.flags & FieldInstancesControl.DataFlags.Required) != 0)
                                        data.required = stream.ReadBoolean();
                                }
                                if (version >= 803)
                                {
                                    if ((data.flags & FieldInstancesControl.DataFlags.Hidden) != 0)
                                        data.hidden = stream.ReadBoolean();
                                }
                                if (version >= 868)
                                {
                                    if ((data.flags & FieldInstancesControl.DataFlags.Condition) != 0)
                                        throw new InvalidFileException("Fields instances on composites do not support situational fields");
                                }
                                if (version >= 871)
                                {
                                    if ((data.flags & FieldInstancesControl.DataFlags.MinLength) != 0)
                                        data.minlength = stream.ReadInt();
                                    if ((data.flags & FieldInstancesControl.DataFlags.MaxLength) != 0)
                                        data.maxlength = stream.ReadInt();
                                }
						    }
						}
					    upinst.addFieldInstance(data);
					}
				}
				break;
		}
        // From version 519 on, a format beginning with '@' clears the default value and strips the
        // '@'. Custom fields are judged by their primitive's base type. Numeric types, those
        // ordered before String (Short, Long, Float, Double), get a SectionedNumberFormatter;
        // strings and composites get a StringValidator; other types, such as binary ones, get no
        // formatter.
        if (version > 518 && m_sFormat.Length != 0 && m_sFormat[0] == '@')
        {
            m_sDefaultValue = "";
            m_sFormat = m_sFormat.Substring(1);
            DataType eType = dataType;
            if (DataType.Custom == eType)
                eType = primitiveType.BaseType;
            if (fieldType == FieldType.Basic && eType < DataType.String)
            {
                m_formatter = new SectionedNumberFormatter(m_sFormat);
            }
            else if (fieldType == FieldType.Composite || eType == DataType.String || eType == DataType.QuotedString)
            {
                // If StringValidator rejects the format with ApplicationException, the field loads
                // with no formatter and an empty format instead of failing.
                try
                {
                    m_formatter = new StringValidator(m_sFormat);
                }
                catch (ApplicationException)
                {
                    m_formatter = null;
                    m_sFormat = "";
                }
            }
        }
        // From version 769 on, a basic field whose format begins with '#' treats its default value
        // as a count or length rule, with Custom fields judged by their base type.
        if (version > 768 && fieldType == FieldType.Basic)
        {
            DataType eType = dataType;
            if (DataType.Custom == eType)
                eType = primitiveType.BaseType;
            if (m_sFormat.Length != 0 && m_sFormat[0] == '#')
            {
                if (eType == DataType.Short || eType == DataType.Long || eType == DataType.Binary ||
                    DataType.HipaaLong == eType)
                {
                    // The first character of the default value is dropped before the rest is
                    // examined.
                    m_sDefaultValue = m_sDefaultValue.Substring(1);
                    if (eType == DataType.Short || eType == DataType.Long || DataType.HipaaLong == eType)
                    {
                        // A leading '+' makes the remainder, plus sign included, the length field
                        // name and clears the default value.
                        if (m_sDefaultValue[0] == '+')
                        {
                            m_sLengthField = m_sDefaultValue;
                            m_sDefaultValue = "";
                        }
                        else
                        {
                            // Without another '#' the text is a specific count; with one, the part
                            // before it stays as the default and the first letter after it selects
                            // segment, group or message counting, e.g. "#5#G" leaves "5" and
                            // Group. Any other letter, or nothing after the '#', fails the load.
                            int index = m_sDefaultValue.IndexOf('#');
                            if (index == -1)
                            {
                                m_eCountType = InternalElement.CountingTypes.Specific;
                            }
                            else
                            {
                                string suffix = m_sDefaultValue.Substring(index+1);
                                m_sDefaultValue = m_sDefaultValue.Substring(0, index);
                                if (suffix.Length != 0)
                                {
                                    switch (suffix[0])
                                    {
                                        case 'S':
                                        case 's':
                                            m_eCountType = InternalElement.CountingTypes.Segment;
                                            break;
                                        case 'G':
                                        case 'g':
                                            m_eCountType = InternalElement.CountingTypes.Group;
                                            break;
                                        case 'M':
                                        case 'm':
                                            m_eCountType = InternalElement.CountingTypes.Message;
                                            break;
                                        default:
                                            throw new InvalidFileException("Invalid count type on field " + name);
                                    }
                                }
                                else
                                    throw new InvalidFileException("No count type on field " + name);
                            }
                        }
                    }
                    else if (eType == DataType.Binary)
                    {
                        // The trimmed default value becomes the length field name and also stays
                        // as the default.
                        m_sLengthField = m_sDefaultValue;
                    }
                }
            }
            // A raw Binary basic field must name a length field through the '#' rule; the other
            // binary encodings are exempt.
            if (eType == DataType.Binary && m_sLengthField == null)
                throw new InvalidFileException("Raw binary field " + name + " has no length field");
        }
        // Escape conversion runs after the '#' parsing, so the '+' and the count suffix are
        // examined in the raw text.
        if (fieldType == FieldType.Basic && m_sDefaultValue.Length != 0)
            m_sDefaultValue = StringUtils.ChangeEscapes(m_sDefaultValue);
        if (version >= 855)
        {
            // User data is a count followed by that many pairs of a small-int key and a wide
            // string; the table is created only for a positive count, so otherwise mapUserData
            // stays null.
            int numUserData = stream.ReadSmallInt();
            if (numUserData > 0)
            {
                mapUserData = new System.Collections.Hashtable(numUserData);
                for (int i = 0; i < numUserData; i++)
                {
                    int indexKey = stream.ReadSmallInt();
                    string dat = stream.ReadWideString();
                    mapUserData[indexKey] = dat;
                }
            }
        }
        if (version >= 865)
        {
            if (stream.ReadBoolean())
                m_flags |= FieldFlags.ExpectsPresenceIndicator;
        }
        // The field name is used unless user data exists, the warehouse knows a "Tag" index, and
        // an entry is stored under it.
        tag = name;
        if (mapUserData != null)
        {
            int tagindex = msgset.warehouse.GetUserDataIndex("Tag");
            if (tagindex != -1)
            {
                object o = mapUserData[tagindex];
                if (o != null)
                    tag = (string)o;
            }
        }
	}

	/// <summary>
	/// Runs each updater registered for this field in the order they were added; a field with no
	/// entries is left unchanged.
	/// </summary>
	internal void updateField(MultiMap updatefieldmap)
	{
		System.Collections.ArrayList entries = updatefieldmap[this];
		if (entries != null)
		{
			for (int i = 0; i < entries.Count; i++)
			{
				IUpdateFieldDefn updater = (IUpdateFieldDefn)(entries[i]);
				updater.processUpdate(this);
			}
		}
	}
	/// <summary>
	/// Null is rejected with ArgumentException; MetaData reads this viewer, or its Composite, when
	/// it first builds the description.
	/// </summary>
	internal void InitializeMetaViewer(IMVField meta)
	{
		if (meta == null)
			throw new ArgumentException();
		m_metaViewer = meta;
	}

	private string tag;
    private IFormatter m_formatter;
    /// <summary>
    /// Keyed by the user-data index read from the stream; null when the stream holds no user data.
    /// </summary>
    public System.Collections.Hashtable mapUserData;
};

}
