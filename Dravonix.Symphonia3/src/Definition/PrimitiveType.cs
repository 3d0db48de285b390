using Dravonix.Utils;

namespace Dravonix.Symphonia3.Definition
{
	/// <summary >
	/// This is the implementation for the {@link PrimitiveType} interface. There should only be
	/// one of these objects for each primitive specified in the concrete syntax file, and the
	/// only way new ones should be created is in the {@link Definition#InsertPrimitiveType}
	/// function and in the {@link MVDefinition#MVDefinition internal} function.
	/// </summary >
	internal sealed class PrimitiveType
	{
		#region Member Variables

		/// <summary >
		/// The name of this primitive
		/// </summary >
		private string m_sName;

		/// <summary >
		/// A primitive type's ID is the unique identifier for that type.
		/// </summary >
		private int m_nID;

		/// <summary >
		/// The regular expression string for this primitive
		/// </summary >
		private string m_sRegExpr;

		/// <summary >
		/// Contains a listing of all allowed separators in the specified order.
		/// </summary >
		private bool[] m_barrAllowSeparators;

		/// <summary >
		/// The type that this type is derived from.
		/// </summary >
		private FieldDefn.DataType m_eBaseType;

		/// <summary >
		/// The start/end escape characters for this primitive type
		/// </summary >
		private byte m_eEscStart, m_eEscEnd;

		/// <summary >
		/// What character ranges this primitive type has
		/// </summary >
		private CharacterRanges m_ranges;

		/// <summary >
		/// Options for this primitive
		/// </summary >
		private Options m_flags;

		#endregion // Member Variables

		#region Public Properties

		/// <summary >
		/// Return the name for this type
		/// </summary >
		internal string Name
		{
			get
			{
				return m_sName;
			}
		}

		/// <summary >
		/// Return the ID for this primitive type
		/// </summary >
		internal int ID
		{
			get
			{
				return m_nID;
			}
		}

		/// <summary >
		/// Return the Regular expression attached to this type
		/// </summary >
		internal string RegExpr
		{
			get
			{
				return m_sRegExpr;
			}
		}

		/// <summary >
		/// Fetch if a specific separator is allowed
		/// </summary >
		internal bool[] AllowedSeparators
		{
			get
			{
				return m_barrAllowSeparators;
			}
		}

		/// <summary >
		/// Fetch the base type that this type is descended from.
		/// </summary >
		internal FieldDefn.DataType BaseType
		{
			get
			{
				return m_eBaseType;
			}
		}

		/// <summary >
		/// Retrieve if this is a simple type or not. 
		/// </summary >
		internal bool SimpleType
		{
			get
			{
				return (m_flags & Options.SimpleType) != 0;
			}
		}

		/// <summary >
		/// Retrieve if this type ignores regular expression validation
		/// </summary >
		internal bool NoValidate
		{
			get
			{
				return (m_flags & Options.NoValidation) != 0;
			}
		}

		internal bool UsingSpecialEscapeCharacters
		{
			get
			{
				return (m_flags & Options.UsesEscapeCharacters) != 0;
			}
		}

		internal SeparatorDefn.SeparatorType StartEscapeCharacter
		{
			get
			{
				return (SeparatorDefn.SeparatorType) m_eEscStart;
			}
		}

		internal SeparatorDefn.SeparatorType EndEscapeCharacter
		{
			get
			{
				return (SeparatorDefn.SeparatorType) m_eEscEnd;
			}
		}

		internal CharacterRanges CharacterRanges
		{
			get
			{
				return m_ranges;
			}
		}

		#endregion // Public Properties

		#region Public Methods

		internal PrimitiveType()
		{
			m_flags = Options.None;
			m_eBaseType = FieldDefn.DataType.String;
			// Every slot starts out false, so any separator not read from the file stays
			// disallowed.
			m_barrAllowSeparators = new bool[(int) SeparatorDefn.SeparatorType.NumSeparators];
			for (int i = 0; i < (int) SeparatorDefn.SeparatorType.NumSeparators; i++)
			{
				m_barrAllowSeparators[i] = false;
			}
		}

		#region Loaders

		/// <summary >
		/// Load a primitive type from a stream
		/// </summary >
		/// <param name="stream">Stream to read from</param >
		/// <param name="version">PCF version being read</param >
		internal void Load(DefinitionStream stream, int version)
		{
			// begin read process
			m_sName = stream.ReadString();
			m_nID = stream.ReadInt();
			m_eBaseType = (FieldDefn.DataType) stream.ReadInt();
			bool bSimpleType = stream.ReadBoolean();

			// If it's not a simple type, read in the rest of the info
			if (!bSimpleType)
			{
				int numsep = stream.ReadInt();
				// numsep comes from the file and has to be no more than NumSeparators, or the
				// array write goes out of range.
				for (int i = 0; i < numsep; ++i)
				{
					m_barrAllowSeparators[i] = stream.ReadBoolean();
				}
				// The flags are overwritten with the stored value, and the derived bits are then
				// set on top of it.
				m_flags = (Options) stream.ReadInt();
				m_sRegExpr = stream.ReadWideString();

				// Set whether or not this primitive allows separators
				for (int i = 0; i < (int) SeparatorDefn.SeparatorType.NumSeparators; ++i)
				{
					if (m_barrAllowSeparators[i])
					{
						// Flag if separators are allowed at all
						m_flags |= Options.AllowAnySeparators;
						break;
					}
				}

				// Set whether or not this primitive uses escape characters
				if (version >= 870)
				{
					bool bUseEscape = stream.ReadBoolean();
					if (bUseEscape)
					{
						m_flags |= Options.UsesEscapeCharacters;
						int sStartEsc = stream.ReadInt();
						int sEndEsc = stream.ReadInt();
						// Escape codes are stored as bytes and cast back to SeparatorType when
						// read.
						m_eEscStart = (byte) sStartEsc;
						m_eEscEnd = (byte) sEndEsc;
					}
				}

				// Read any character ranges
				if (version >= 873)
				{
					m_ranges = new CharacterRanges();
					m_ranges.Load(stream, version);
					// An empty range list is stored as null, so callers check for null and never
					// for an empty list.
					if (m_ranges.Count == 0)
						m_ranges = null;
				}
			}
			else
			{
				m_flags |= Options.SimpleType;
			}
		}

		#endregion // Loaders

		/// <summary >
		/// Retrieve whether or not separators are allowed at all
		/// </summary >
		internal bool IsAnySeparatorsAllowed
		{
			get
			{
				return (m_flags & Options.AllowAnySeparators) != 0;
			}
		}

		/// <summary >
		/// Fetch the separator of the given type
		/// </summary >
		/// <param name="eSep">The separator to look for</param >
		/// <returns >Is that separator allowed to be used within this primitive?</returns >
		internal bool AllowSeparator(SeparatorDefn.SeparatorType eSep)
		{
			// The cast makes NotSpecified (-1) an index outside the array.
			return m_barrAllowSeparators[(int) eSep];
		}

		#endregion // Public Methods

		/// <summary >
		/// Internal enum, used to store a series of state flags for this primitive type.
		/// </summary >
		private enum Options
		{
			None = 0,
			NoValidation = 1,
			SimpleType = 1 << 1,
			AllowAnySeparators = 1 << 2,
			UsesEscapeCharacters = 1 << 3
		}
	};
}
