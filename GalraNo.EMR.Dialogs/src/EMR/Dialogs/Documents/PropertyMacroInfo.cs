/*
 * A macro whose Type is PROPERTY and whose InternalType is MT_PROPERTY. It adds a template file
 * path and property-specific validation, and its XML output comes from the base class unchanged.
 * DocProperties is a separate plain holder for a template file, a property name and value, and a
 * macro id.
 */
using System;

namespace GalraNo.EMR.Dialogs.Documents
{
	public class PropertyMacroInfo : MacroInfo
	{
		public class DocProperties
		{
			public string TemplateFile = string.Empty;
			public string PropertyName = string.Empty;
			public string PropertyValue = string.Empty;
			public string MacroId = string.Empty;						
		}

		public const string PROPERTY_MACROS = "PROPERTY";
		public const string PROPERTY_NAME_DESCRIPTION = "DESCRIPTION";
		public const string PROPERTY_NAME_CATEGORIES = "CATEGORIES";

		private string _templateFile = string.Empty;

		public string TemplateFile
		{
			get 
			{ 
				return _templateFile; 
			}
			set 
			{ 
				// Null is stored as an empty string, so the getter never returns null.
				if (value != null)
				{
					_templateFile = value;
				}
				else
				{
					_templateFile = string.Empty;
				}
			}
		}

		/// <summary>
		/// The base constructor has already run Clear through virtual dispatch, which lands in the
		/// override below. This second call leaves the same state.
		/// </summary>
		public PropertyMacroInfo() : base()
		{
			Clear();
		}

		/// <summary>
		/// Runs the base reset first, then replaces its REGULAR type and MT_STANDARD internal type.
		/// </summary>
		public override void Clear()
		{
			base.Clear();

			InternalType = Utilities.MacroType.MT_PROPERTY;
			Type = PROPERTY_MACROS;
		}

		/// <summary>
		/// Applies the same rules as the base class, except that MT_PROPERTY also needs a template,
		/// a template field and at least one valid transaction.
		/// </summary>
		public override void Validate()
		{
			Utilities.ValidateMacroName(Name);

			if (Category.Length > 0) Utilities.ValidateStringCharacters("Category", Category);
			

			if (InternalType == Utilities.MacroType.MT_STANDARD || 
				InternalType == Utilities.MacroType.MT_FM || 
				InternalType == Utilities.MacroType.MT_PROPERTY)
			{
				if (Template.Length == 0)
					throw new Exception("Macro must be associated with a template.");

				if (TemplateField.Length == 0)
					throw new Exception("Macro must be associated with a template field.");
			}

			if (InternalType == Utilities.MacroType.MT_STANDARD || InternalType == Utilities.MacroType.MT_PROPERTY)
			{
				if ((MacroTrans == null) || (MacroTrans.Length == 0))
					throw new Exception("Macro must contain at least one Value/Result operation.");

				foreach(MacroTransInfo macTrans in MacroTrans) macTrans.Validate();
			}
		}

        public override void WriteToXML(ref System.Xml.XmlTextWriter xmlWriter)
        {
            base.WriteToXML(ref xmlWriter);
        }

	}
}
