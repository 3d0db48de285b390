using Dravonix.Utils;

namespace Dravonix.Symphonia3.Definition
{
	/// <summary >
	/// Implementation of the SeparatorDefn class. Stores everything concernable about a separator
	/// defined in a version.dat/productdata.dat file.
	///	</summary >
	internal sealed class SeparatorDefn
	{
		#region Enums

		/// <summary >
		/// The various types of separators used in MV. The values set in these MUST
		/// map exactly where they are expected to in the eParseSegment enum,
		/// as well as in the validator's m_Seps enumeration.
		/// </summary >
		/// <remarks >
		/// All iteration loops in Symphonia assume the eparseSegment and validator separator
		/// enums are exactly the same as this one!
		/// </remarks >
		internal enum SeparatorType
		{
			NotSpecified = -1,
			Segment = 0,
			Repeat,
			Null,
			Decimal,
			Filler,
			Field1,
			Field2,
			Field3,
			Field4,
			Field5,
			User1,
			User2,
			User3,
			User4,
			User5,
			None,
			Auto,
			String,
			Message,
			Group,
			Length,
			CRLF,

			NumSeparators
			,
			// Other names the code uses for the bounds and for the carriage-return separator.
			FIRST = Segment,
			LAST = Group,
			RET = CRLF,
			Count = NumSeparators
			,
		};

		#endregion // Enums

		#region Member Variables

		/// <summary >
		/// What kind of separator is this? Segment, repeat, etc.
		/// </summary >
		private SeparatorUsage m_nType;

		/// <summary >
		/// The value for this separator (e.g. '*', '\\')
		/// </summary >
		private string m_sValue;

		/// <summary >
		/// Changed value for initiator
		/// </summary >
		private string m_sInit;

		/// <summary >
		/// Changed value for terminators
		/// </summary >
		private string m_sTerm;

		/// <summary >
		/// Specified under what condition the separator will be changed
		/// </summary >
		private string m_sReplacement;

		/// <summary >
		/// Replacement condition for the terminator
		/// </summary >
		private string m_sReplacementTerminator;

		/// <summary >
		/// If this is a dynamic separator, this variable dictates where the condition will be specified
		/// </summary >
		private Path m_fieldPath;

		/// <summary >
		/// Where this segment lies, relative to the fixed separator it replaces (is relative to)
		/// </summary >
		private int m_nPosition;

		/// <summary >
		/// Set for blank strings (optimization purposes, ctor should populate this string)
		/// </summary >
		private static readonly string s_sEmpty = "";

		/// <summary >
		/// For indexing purposes of separators
		/// </summary >
		internal static readonly int[] SeparatorPos =
			new int[] {2, 4, 17, 18, 19, 3, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 0, 1, 20, 0};

		#endregion // Member Variables

		#region Properties

		/// <summary >
		/// Publicly accessed variables for all member variables
		/// </summary >
		internal SeparatorUsage Type
		{
			get
			{
				return m_nType;
			}
			set
			{
				m_nType = value;
			}
		}

		internal string Value
		{
			get
			{
				return m_sValue;
			}
			set
			{
				m_sValue = value;
			}
		}

		internal string Initiator
		{
			get
			{
				return m_sInit;
			}
		}

		internal string Terminator
		{
			get
			{
				return m_sTerm;
			}
		}

		internal string Replacement
		{
			get
			{
				return m_sReplacement;
			}
		}

		internal string ReplacementTerminator
		{
			get
			{
				return m_sReplacementTerminator;
			}
		}

		internal Path FieldPath
		{
			get
			{
				return m_fieldPath;
			}
		}

		internal int Position
		{
			get
			{
				return m_nPosition;
			}
		}

		#endregion // Properties

		#region Public Methods

		/// <summary >
		/// Create the defn 
		/// </summary >
		internal SeparatorDefn()
		{
			m_nType = SeparatorUsage.Unused;
			m_nPosition = 0;
			// All strings start non-null, so a later Load can leave any of them unread without
			// them being null.
			m_sValue = m_sReplacement = m_sInit = m_sTerm = m_sReplacementTerminator = s_sEmpty;
			m_fieldPath = new Path();
		}

		#region Loaders

		internal void Load(DefinitionStream stream, int version)
		{
			// Type
			int temp = stream.ReadInt();
			// 0 is fixed, 1 is dynamic
			switch (temp)
			{
				case 0:
					m_nType = SeparatorUsage.Fixed;
					break;
				case 1:
					m_nType = SeparatorUsage.Variable;
					break;
			}
			// Value
			m_sValue = StringUtils.ChangeEscapes(stream.ReadString());
			m_sReplacement = StringUtils.ChangeEscapes(stream.ReadString());

			// If it's a Dynamic Separator...
			if ((m_nType & SeparatorUsage.Variable) != 0)
			{
				// field path for dynamic seps
				string path = stream.ReadString();
				m_nPosition = stream.ReadInt();

				// A variable separator with no path falls back to Fixed, or to Unused if it has no
				// value either.
				if (path.Length == 0)
				{
					if (m_sValue.Length == 0)
					{
						m_nType = SeparatorUsage.Unused;
						m_sReplacement = "";
					}
					else
					{
						m_nType = SeparatorUsage.Fixed;
					}
				}
				else
				{
					// As of Symphonia 2.5B0, all dynamic separator dat files now use / instead of .
					path = path.Replace('.', '/');
				}

				m_fieldPath.ItemPath = path;
			}
			else
			{
				// if it's a fixed seperator...
				if ((m_nType & SeparatorUsage.Fixed) != 0)
				{
					// next make sure that we don't have a separator with a null value that 
					// is defined as fixed and not dynamic.  if so, if there is no dynamic
					// reference set it as unused
					if (m_sValue.Length == 0)
						m_nType = SeparatorUsage.Unused;
				}
			}

			// Before 784 the file has no usage field, so every separator counts as a plain
			// Separator.
			if (version >= 784)
			{
				// Types of separators usages, new as of 7.8.4.  Defaults to separator
				// if this product.dat is previous to 7.8.4
				int type = stream.ReadInt();
				switch (type)
				{
					case 0:
						m_nType |= SeparatorUsage.Initiator;
						break;
					case 1:
						m_nType |= SeparatorUsage.Separator;
						break;
					case 2:
						m_nType |= SeparatorUsage.Terminator;
						break;
					case 3:
						m_nType |= SeparatorUsage.Multiple;
						break;
				}
			}
			else
			{
				// if no version is given, the usage is the separator, so set it
				m_nType |= SeparatorUsage.Separator;
			}

			if (version >= 864)
			{
				// does this separator have different start and end characters
				bool bHasChangeChars = stream.ReadBoolean();

				// custom start/end characters will be set, so set type
				if (bHasChangeChars)
				{
					// Separate initiator and terminator values are rejected for variable
					// separators.
					if ((m_nType & SeparatorUsage.Variable) != 0)
						throw new InvalidFileException(
							"Invalid PCF: A separator with different initiator, separator, and terminator values cannot be variable");
					m_nType |= SeparatorUsage.Changes;

					// start and end char
					m_sInit = StringUtils.ChangeEscapes(stream.ReadString());
					m_sTerm = StringUtils.ChangeEscapes(stream.ReadString());

					if (version >= 867)
					{
						// replacement terminator is a new element and goes hand-in-hand w/ same new
						// element for replacement start character
						m_sReplacementTerminator = StringUtils.ChangeEscapes(stream.ReadString());
					}
				}
			}

			// Default to simple replacement -- don't get this set otherwise
			if ((m_nType & SeparatorUsage.Changes) == 0)
			{
				m_sReplacementTerminator = m_sReplacement;
			}
		}

		#endregion // Loaders

		#endregion // Public Methods

		#region Member Enums

		/// <summary >
		/// This defines if a separator is in fact being used
		/// </summary >
		internal enum SeparatorUsage
		{
			/// <summary >
			/// The separator is not defined for proper use -- this happens when
			/// a .dat file does not define a separator, but still wants to tell MV/Symphonia
			/// not use the default one (if the type is defined as such).
			/// </summary >
			Unused = 1,

			/// <summary >
			/// The separator is fixed, and will not use different dynamic separators other than the one defined in its
			/// value
			/// </summary >
			Fixed = 2,

			/// <summary >
			/// The Fixed definition (as defined in Productdata.dat) is located in the MetaConfiguration table,
			/// and the value of the Fixed definition is completely dependent on the value of the Fixed separator's
			/// value where the separator is found
			/// </summary >
			Variable = 4,

			// Different types of separators
			Initiator = 1 << 4,
			/// <summary>
			/// Usage flags start at bit 4 so they can be combined with Unused, Fixed and Variable.
			/// </summary>
			Separator = 1 << 5,
			Terminator = 1 << 6,
			Multiple = Initiator | Separator | Terminator,
			Changes = 1 << 7,
			// Separator roles the definition marks: element and sub-element separators have a fixed
			// value; a separator marked Interactive or Partial ends a composite without carrying data.
			Element = Fixed,
			SubElement = Fixed,
			Interactive = 1 << 8,
			Partial = 1 << 9,
		}

		#endregion // Member Enums
	};
}
