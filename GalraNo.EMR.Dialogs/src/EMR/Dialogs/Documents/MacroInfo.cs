/*
 * Holds one macro's definition, checks it before it is stored, and writes it out as XML. The
 * constructor calls the virtual Clear to set defaults, so a subclass override of Clear runs from
 * here too. Validate applies rules that depend on InternalType and checks each attached
 * MacroTransInfo through that object's own Validate. WriteToXML emits a MACRO element and nests
 * each transaction's TRANS_INFO element inside it before closing it, so the writer must be at a
 * point where a MACRO element may begin.
 */
using System;
using System.Xml;

namespace GalraNo.EMR.Dialogs.Documents
{
	public class MacroInfo
	{
		public MacroInfo()
		{
			// Clear is virtual, so on a PropertyMacroInfo this call runs that class's override,
			// which also sets the property macro types.
			Clear();
		}

		/// <summary>
		/// Resets every field to its default. Type becomes "REGULAR" here rather than the empty
		/// string of the field initializer, so every constructed instance starts as REGULAR. Both
		/// timestamps take the local time at the moment of the call.
		/// </summary>
		public virtual void Clear()
		{
			_name				= string.Empty;
			_category			= string.Empty;
			_id					= string.Empty;
			_fieldId			= string.Empty;
			_fm					= false;
			_leadingText		= string.Empty;
			_trailingText		= string.Empty;
			_fieldId			= string.Empty;
			_fieldMask			= string.Empty;
			_description		= string.Empty;
			_template			= string.Empty;
			_templateField		= string.Empty;
			// A null transaction list is skipped by WriteToXML but fails Validate for standard
			// macros.
			_macroTransArray	= null;

			_createdBy			= 0;
			_modifiedBy			= 0;
			_createTimestamp	= DateTime.Now;
			_modifyTimestamp	= DateTime.Now;

			_internalMacroType	= Utilities.MacroType.MT_STANDARD;

			_type = "REGULAR";
			_subType = string.Empty;
			_templateFieldType = string.Empty;
		}

		/// <summary>
		/// Throws a plain Exception with a user-readable message at the first rule broken, so the
		/// order of the checks decides which message is shown. The name is checked first and the
		/// category only when it is non-empty. Standard and FM macros also need a template and a
		/// template field, and only standard macros need transactions. Any other InternalType
		/// passes once the name and category checks pass.
		/// </summary>
		public virtual void Validate()
		{
			Utilities.ValidateMacroName(_name);

			if (_category.Length > 0)
				Utilities.ValidateStringCharacters("Category", _category);

			if ((_internalMacroType == Utilities.MacroType.MT_STANDARD) || 
				(_internalMacroType == Utilities.MacroType.MT_FM))
			{
				if (_template.Length == 0)
					throw new Exception("Macro must be associated with a template.");

				if (_templateField.Length == 0)
					throw new Exception("Macro must be associated with a template field.");
			}

			if (_internalMacroType == Utilities.MacroType.MT_STANDARD)
			{
				if ((_macroTransArray == null) || (_macroTransArray.Length == 0))
					throw new Exception("Macro must contain at least one Value/Result operation.");

				// Transactions are validated in array order, and the first one that fails stops
				// the loop.
				foreach(MacroTransInfo macTrans in _macroTransArray)
					macTrans.Validate();
			}
		}

        /// <summary>
        /// Any failure is wrapped in an exception with this message, keeping the original as the
        /// inner exception. This includes a failure from a nested transaction, which has already
        /// been wrapped once there. The ref parameter is never reassigned.
        /// </summary>
        public virtual void WriteToXML(ref XmlTextWriter xmlWriter)
        {
            try
            {
                xmlWriter.WriteStartElement("MACRO");

                // The id is written twice: as the ID attribute of MACRO and again as an Id child
                // element.
                xmlWriter.WriteAttributeString("ID", this.Id);

                xmlWriter.WriteElementString("Name", this.Name);
                xmlWriter.WriteElementString("Category", this.Category);
                xmlWriter.WriteElementString("Id", this.Id);
                // The flag is written as "1" or "0", not as true or false.
                xmlWriter.WriteElementString("IsFm", this.IsFm == true ? "1" : "0");
                xmlWriter.WriteElementString("LeadingText", this.LeadingText);
                xmlWriter.WriteElementString("TrailingText", this.TrailingText);
                xmlWriter.WriteElementString("FieldId", this.FieldId);
                xmlWriter.WriteElementString("FieldMask", this.FieldMask);
                xmlWriter.WriteElementString("Description", this.Description);
                xmlWriter.WriteElementString("Template", this.Template);
                xmlWriter.WriteElementString("TemplateField", this.TemplateField);
                xmlWriter.WriteElementString("CreatedBy", this.CreatedBy.ToString());
                xmlWriter.WriteElementString("ModifiedBy", this.ModifiedBy.ToString());
                // DateTime.ToString() uses the current culture's format, so this text depends on
                // the machine's regional settings.
                xmlWriter.WriteElementString("CreateTimestamp", this.CreateTimestamp.ToString());
                xmlWriter.WriteElementString("ModifyTimestamp", this.ModifyTimestamp.ToString());
                xmlWriter.WriteElementString("Type", Type);
                xmlWriter.WriteElementString("SubType", SubType);
                xmlWriter.WriteElementString("TemplateFieldType", TemplateFieldType);

                // When there are no transactions nothing is nested, and the MACRO element still
                // closes normally.
                if (MacroTrans != null)
                {
                    foreach (MacroTransInfo mTrans in this.MacroTrans)
                        mTrans.WriteToXML(ref xmlWriter);
                }

                xmlWriter.WriteEndElement();

                // Flushing after each macro pushes its output to the underlying stream before the
                // method returns.
                xmlWriter.Flush();
            }
            catch (Exception err)
            {
                throw new Exception("Fail to write macro XML to file.", err);
            }
        }

		/* Properties */
		public string Name { get { return _name; } set { _name = value; } }
		public string Category { get { return _category; } set { _category = value; } }
		public string Id { get { return _id; } set { _id = value; } }
		public bool IsFm { get { return _fm; } set { _fm = value; } }
		public string LeadingText { get { return _leadingText; } set { _leadingText = value; } }
		public string TrailingText { get { return _trailingText; } set { _trailingText = value; } }
		public string FieldId { get { return _fieldId; } set { _fieldId = value; } }
		public string FieldMask { get { return _fieldMask; } set { _fieldMask = value; } }
		public string Description { get { return _description; } set { _description = value; } }
		public string Template { get { return _template; } set { _template = value; } }
		public string TemplateField { get { return _templateField; } set { _templateField = value; } }
		public Int32 CreatedBy { get { return _createdBy; } set { _createdBy = value; } }
		public Int32 ModifiedBy { get { return _modifiedBy; } set { _modifiedBy = value; } }
		public DateTime CreateTimestamp { get { return _createTimestamp; } set { _createTimestamp = value; } }
		public DateTime ModifyTimestamp { get { return _modifyTimestamp; } set { _modifyTimestamp = value; } }
		/// <summary>
		/// InternalType drives Validate, while Type is a separate free-text string that is only
		/// written to the XML.
		/// </summary>
		public Utilities.MacroType InternalType { get { return _internalMacroType; } set { _internalMacroType = value; } }
		public MacroTransInfo[] MacroTrans { get { return _macroTransArray; } set { _macroTransArray = value; } }
		public string Type { get { return _type; } set { _type = value; } }
		public string SubType { get { return _subType; } set { _subType = value; } }
		public string TemplateFieldType { get { return _templateFieldType; } set { _templateFieldType = value; } }

		/* Members */
		private bool			    _fm;
		private Int32		        _createdBy;
		private Int32		        _modifiedBy;

		private string		        _name               = string.Empty;
		private string		        _category           = string.Empty;
		private string		        _id                 = string.Empty;
		private string		        _fieldId            = string.Empty;
		private string		        _leadingText        = string.Empty;
		private string		        _trailingText       = string.Empty;
		private string		        _fieldMask          = string.Empty;
		private string		        _description        = string.Empty;
		private string		        _template           = string.Empty;
		private string		        _templateField      = string.Empty;
		private string		        _type               = string.Empty;
		private string		        _subType            = string.Empty;
		private string		        _templateFieldType  = string.Empty;
        
        private MacroTransInfo[]    _macroTransArray    = null;

		private DateTime		    _createTimestamp    = DateTime.Now;
		private DateTime		    _modifyTimestamp    = DateTime.Now;

		private Utilities.MacroType	_internalMacroType  = Utilities.MacroType.MT_STANDARD;
	}
}
