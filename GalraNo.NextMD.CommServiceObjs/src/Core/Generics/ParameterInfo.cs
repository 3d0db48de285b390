using System;
using System.Data;
using System.Xml;
using System.IO;
using GalraNo.Core.ExceptionHandling;
using GalraNo.NextMD.Data;

namespace GalraNo.Core.Generics
{
	/// <summary>
	/// READ DESCRIPTION:
	/// 
	/// Descendant types of GenericProperty are designed to describe GUI selectable parameters.
	/// CAUTION: The ParameterInfo type SHOULD NOT be used to hold generic data values, rather it should be used to hold
	///			 GUI selectable parameters to be later persisted.
	/// NOTE 1:  When adding a new property to this type you MUST modify the constructor sequence that initializes the parent 
	///			 object with the new type!!!!
	/// NOTE 2:  An addition or update to this class MUST be in agreement with the XML file GUISettings.Parameters.XML or the
	///			 GUT stream that generates the file.  If not, this type will simply not initialize properly!
	/// NOTE 3:  The XMLSchema EnumValuesType in the XML stream must be modified in uniformity with the enumeration found within
	///			 this class.
	/// </summary>
	public class ParameterInfo : GenericProperty, ICloneable {
		#region member_data

		private enumParamDataTypes m_ParamType;	//Data type associated with param set
		private string m_DefaultValue;	//Value to fall back on
		private	bool m_AllowNulls;	//Contextual - optional
		private string m_SectionName;	//Like [Adjudication] "Header Info" etc...
		private string m_FriendlyName;	//Optional description for display to UI
		private string m_AppName;		//Name of associated application this param pertains to
		private bool m_WrapInQuotes;//Indicates we want to format string as a quoted string (may contain embedded spaces)
		private OdbcDataSource	m_ODBCDSN;	//ODBC DataSourceEntry
		private object m_ListObject; //This UI object is for holding temporary generic object typically to conjugate DataViewComboBoxes
		#endregion

		#region construction

		/// <summary>
		/// Constructor to initialize all to null
		/// </summary>
		public ParameterInfo() 
		{
			Description = "";
			Name = "";
			 Value = "";
			 DefaultValue = "";
			 UserFriendlyName = "";
			 SectionName = "";
			 AppName		= "";
			 AllowNulls = false;
			ParamType = enumParamDataTypes.param_String;
		}

		/// <summary>
		/// Optionally CONSTRUCTS a generic dynamic type of this class from specified DataColumn attributes and value.
		/// (Useful for dynamically populating PropertyGrid objects from large result class objects.
		/// </summary>
		/// <param name="c"></param>
		/// <param name="val"></param>
		public ParameterInfo(DataColumn c, object val) {
			// ParamType and AllowNulls are left at their field defaults here, not set as in the
			// other constructors.
			Description = "";
			Name = c.ColumnName;
			SectionName = "Attributes";
			UserFriendlyName = c.ColumnName;
			AppName		= "";
			// Throws NullReferenceException when val is null, so DBNull.Value must be passed for a
			// null column value instead of null.
			DefaultValue = val.ToString();
			 Value = val;
		}

		/// <summary>
		/// Optionally CONSTRUCTS a generic dynamic type of this class from specified parameters. 
		/// </summary>
		/// <param name="id"></param>
		/// <param name="name"></param>
		/// <param name="user_friendly_name"></param>
		/// <param name="Desc"></param>
		/// <param name="val"></param>
		/// <param name="config_section"></param>
		public ParameterInfo(string id, string name, string user_friendly_name, string Desc, object val, string appname, string config_section):base(id, name, val, Desc)
		{
			AppName		= appname;
			SectionName	= config_section;
			// val must not be null; its text form becomes the fallback default, for example 5
			// gives the default "5".
			DefaultValue = val.ToString();
			 Value = val;
			 UserFriendlyName = user_friendly_name;
			 ParamType	= enumParamDataTypes.param_String;
		}
	
		/// <summary>
		/// Constructs a parameter object from a standardized XML XmlElement substream
		/// </summary>
		/// <param name="elemNamedProc"></param>
		public ParameterInfo(XmlElement elemNamedProc) {
			// Each attribute read here is required except app_name; a missing one makes
			// Attributes[...] return null and the Value access throws, so the element must carry
			// all of them.
			string dt = elemNamedProc.Attributes["data_type"].Value.ToString();

			Description = elemNamedProc.Attributes[XML_DESCRIPTION_FLD].Value.ToString();
			Name = elemNamedProc.Attributes[XML_NAME_FLD].Value.ToString();
			Value = elemNamedProc.Attributes[XML_VALUE_FLD].Value;
			// Value and DefaultValue start from the same attribute, so a freshly loaded parameter
			// always equals its own default.
			DefaultValue = elemNamedProc.Attributes[XML_VALUE_FLD].Value;
			UserFriendlyName = elemNamedProc.Attributes["item_friendly_name"].Value.ToString();
			SectionName = elemNamedProc.Attributes["section_name"].Value.ToString();
			if ( elemNamedProc.HasAttribute("app_name")){
				AppName	= elemNamedProc.Attributes["app_name"].Value.ToString();
			}
			AllowNulls = false;
			// Convert.ToBoolean accepts only "True" or "False" in any case; any other text in the
			// inquotes attribute throws FormatException.
			m_WrapInQuotes = Convert.ToBoolean( elemNamedProc.Attributes["inquotes"].Value);

			// Matching is case-insensitive, so "Bool" and "BOOL" both map. Any unknown data_type
			// falls back to param_String instead of failing.
			switch(dt.ToUpper())
			{
				case "YESNO":
					ParamType = enumParamDataTypes.param_YesNo;
					break;
				case "BOOL":
					ParamType = enumParamDataTypes.param_TrueFalse;
					break;
				case "BOOLEAN":
					ParamType = enumParamDataTypes.param_TrueFalse;
					break;
				case "DIR_PATH":
					ParamType = enumParamDataTypes.param_DirectoryPath;
					break;
				case "FILE_PATH":
					ParamType = enumParamDataTypes.param_FilePath;
					break;
				case "STRING":
					ParamType = enumParamDataTypes.param_String;
					break;
				case "INTEGER":
					ParamType = enumParamDataTypes.param_Numeric;
					break;
				case "LONG":
					ParamType = enumParamDataTypes.param_Numeric;
					break;
				case "DSN":
					ParamType = enumParamDataTypes.param_DSNEntry;
					break;
				default:
					ParamType = enumParamDataTypes.param_String;
					break;
			}//switch
			// Cleared last because the property setters above may mark the object dirty; a freshly
			// parsed parameter should count as unchanged.
			IsDirty  = false;
		}

		#endregion

		#region properties

		/// <summary>
		/// Data type associated with the parameter
		/// </summary>
		public enumParamDataTypes ParamType
		{
			get
			{
				return m_ParamType;
			}
			set
			{
				m_ParamType = value;
			}
		}

		/// <summary>
		/// Special case attribute handling only valid when the param holds a bool true/false type attribute.
		/// Allows you to conditionalize based on tested conditions that are not typically cast-able to bool.
		/// For example the string "Yes" (case insensitive) would test positive in this case rather than
		/// resort to a runtime exception because String("Yes") cannot be cast to bool by the compiler
		/// pending strict rules on the language.
		/// </summary>
		public bool ParamValueBooleanCast 
		{
			get
			{
				// Only "0", "false" and "no" read as false, in any case. Any other text, including
				// "" and "off", reads as true. A null m_Value throws.
				switch (m_Value.ToString().ToLower())
				{
					case "0":
						return false;
					case "false":
						return false;
					case "no":
						return false;
					default:
						return true;
				}
			}
		}

		/// <summary>
		/// Value to be used if the current value was not properly typed - not indicated - set or otherwise
		/// </summary>
		public string DefaultValue
		{
			get
			{
				return m_DefaultValue;
			}
			set
			{
				m_DefaultValue = value;
			}
		}

		/// <summary>
		/// Gets set parameter's null permission flag - If true, the value of the parameter MAY be null
		/// </summary>
		public bool AllowNulls
		{
			get
			{
				return m_AllowNulls;
			}
			set
			{
				m_AllowNulls = value;
			}
		}

		/// <summary>
		/// Associated Config file section name - for ini files
		/// </summary>
		public string SectionName
		{
			get
			{
				return m_SectionName;
			}
			set
			{
				m_SectionName = value;
			}
		}

		/// <summary>
		/// User Friendly description useful for filling UI displays such as combo boxes
		/// </summary>
		public string UserFriendlyName
		{
			get
			{
				return m_FriendlyName;
			}
			set
			{
				m_FriendlyName = value;
			}
		}

		/// <summary>
		/// Indicates the Application space this param pertains to in cases with multiple app spaces - some parameters are really
		/// intended to be associated with the executable domain rather than the context of a single application. - So the default
		/// 'executable domain' should be 'none'.
		/// </summary>
		public string AppName
		{
			get
			{
				return m_AppName;
			}
			set
			{
				m_AppName = value;
			}
		}

		/// <summary>
		/// Indicates whether we want to format the native parameter value as a quoted string (may have embedded spaces)
		/// when applying the parameter - Applicable mainly when using parameters to produce config files
		/// </summary>
		public bool WrapInQuotes
		{
			get
			{
				return m_WrapInQuotes;
			}
			set
			{
				m_WrapInQuotes = value;
			}
		}

		/// <summary>
		/// gets or sets
		/// the OdbcDataSource object for parameters holding a DSN connection string pertaining to a DSN Configuration
		/// </summary>
		public OdbcDataSource ODBCDsnEntry
		{
			get
			{
				return m_ODBCDSN;
			}
			set
			{
				m_ODBCDSN = value;
			}
		}

		/// <summary>
		/// Placeholder for temporary prior use of ghost iList object
		/// </summary>
		public object ListObject
		{
			get
			{
				return m_ListObject;
			}
			set
			{
				m_ListObject = value;
			}
		}

		#endregion

		/// <summary>
		/// Indicates the CLI System data type that best describes our parametric type for later database 
		/// usage
		/// </summary>
		/// <returns></returns>
		public Type SystemDataType()
		{
			// The numeric type always maps to Int64 whether the XML said INTEGER or LONG. DSN
			// entries map to string like plain strings.
			switch (m_ParamType)
			{
				case enumParamDataTypes.param_YesNo:
					return typeof(bool);
				case enumParamDataTypes.param_TrueFalse:
					return typeof(bool);
				case enumParamDataTypes.param_DirectoryPath:
					return typeof(DirectoryInfo);
				case enumParamDataTypes.param_FilePath:
					return typeof(FileInfo);
				case enumParamDataTypes.param_String:
					return typeof(string);
				case enumParamDataTypes.param_Numeric:
					return typeof(Int64);
				case enumParamDataTypes.param_DSNEntry:
					return typeof(string);
				default:
					return typeof(string);
			}//switch
		}//proc DataType()

		/// <summary>
		/// Generates an INI ready string for writing to a native style '.INI' file
		/// </summary>
		/// <returns></returns>
		public string ToINIString()
		{
			try{
				// Builds "name=value;\n", for example "Timeout=30;\n". No quoting is added here
				// even when WrapInQuotes is set.
				string ini_string = m_Name + "=" + m_Value.ToString() + ";\n";
				return ini_string;
			}
			catch (Exception e) {
				ExceptionHandler.HandleException(e);
				return "";
			}
		}

		/// <summary>
		/// Checks varieties of parameter typed values for conforming data - returns an error message on failure
		/// or an empty string otherwise.
		/// </summary>
		/// <returns></returns>
		public string ValidateParam()
		{
			// No case checks anything yet, so this currently always returns "".
			try{
			switch (m_ParamType)
			{
				case enumParamDataTypes.param_String:
					break;
				case enumParamDataTypes.param_Numeric:
					break;
				case enumParamDataTypes.param_DirectoryPath:
					break;
				case enumParamDataTypes.param_FilePath:
					break;
				case enumParamDataTypes.param_TrueFalse:						
					break;
				case enumParamDataTypes.param_YesNo:						
					break;
				case enumParamDataTypes.param_DSNEntry:
						break;
			}//switch
			}
			catch (Exception e) {
				ExceptionHandler.HandleException(e);
				return (e.Message);
			}
			return "";
		}//ValidateParam

		#region ICloneable Members

		/// <summary>
		/// The copy is shallow: ODBCDsnEntry, ListObject and a reference-typed Value stay shared
		/// with the source.
		/// </summary>
		public override object Clone()
		{
			return this.MemberwiseClone();
		}		

		#endregion
	}//class

}//namespace
