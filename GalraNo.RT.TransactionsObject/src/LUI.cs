/*
 * Holds the five data elements of an enrollee language segment as strings and renders the
 * non-empty ones as a LANGUAGE_USE XML fragment.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using System.Linq;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// 
	///  Enrollee Language Competency
	///  
	/// </summary>
    [Serializable, ComVisible(true), ClassInterface(ClassInterfaceType.None)]
	public class LUI : X12Item, iLUI
	{
		/// <summary>
		/// Each element starts as an empty string, so an unset element is left out of the XML. An
		/// element assigned null is also left out, since the checks use IsNullOrEmpty.
		/// </summary>
		string qualifier = string.Empty;
		string code = string.Empty;
		string description = string.Empty;
		string useIndicator = string.Empty;
		string proficiencyIndicator = string.Empty;

		public LUI() { }

		public string Qualifier
		{
			get { return qualifier; }
			set { qualifier = value; }
		}

		public string Code
		{
			get { return code; }
			set { code = value; }
		}

		public string Description
		{
			get { return description; }
			set { description = value; }
		}

		public string UseIndicator
		{
			get { return useIndicator; }
			set { useIndicator = value; }
		}

		public string ProficiencyIndicator
		{
			get { return proficiencyIndicator; }
			set { proficiencyIndicator = value; }
		}

        public override string XML
        {
            get
            {
                // Elements are written in the fixed order qualifier, code, description, use
                // indicator, proficiency indicator, with values inserted unescaped. With all five
                // empty the result is just <LANGUAGE_USE></LANGUAGE_USE>.
                StringBuilder sb = new StringBuilder("<LANGUAGE_USE>");
                
                if (!String.IsNullOrEmpty(qualifier))
                    sb.AppendFormat("<{0}>{1}</{0}>", "QUALIFIER", qualifier);
                if (!String.IsNullOrEmpty(code))
                    sb.AppendFormat("<{0}>{1}</{0}>", "CODE", code);
                if (!String.IsNullOrEmpty(description))
                    sb.AppendFormat("<{0}>{1}</{0}>", "DESCRIPTION", description);
                if (!String.IsNullOrEmpty(useIndicator))
                    sb.AppendFormat("<{0}>{1}</{0}>", "USE_INDICATOR", useIndicator);
                if (!String.IsNullOrEmpty(proficiencyIndicator))
                    sb.AppendFormat("<{0}>{1}</{0}>", "PROFICIENCY_INDICATOR", proficiencyIndicator);

                sb.Append("</LANGUAGE_USE>");
                return sb.ToString();
            }
        }

        /// <summary>
        /// The list is produced by the base class helper from this instance; the XML getter does
        /// not use it.
        /// </summary>
        public List<string> DataElements
        {
            get { return base.RetrieveProperties(this); }
        }
	}
}
