/*
 * Holds the six data elements of a name segment as strings and renders the non-empty ones, in
 * declaration order, as a NAME XML fragment. Unset elements default to empty and are omitted.
 * DataElements hands this instance to the base class helper to list its elements.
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
	/// Loop NameLoop
	///
	///  Subscriber Name
	///
	///  Notes: 1     This segment (and the segments within this loop) identify the name 
	///               and location of the sponsor group that represents the sponsor        
	///               division or group number.
	///
	///         2     At least one (1) occurrence of the entity line (REF '1L') is 
	///               required. The first occurrence must contain the Group Number 
	///               (reference qualifier = 'F6').
	///
	/// </summary>
	[Serializable, ComVisible(true),ClassInterface(ClassInterfaceType.None)]
	public class N1 : X12Item, iN1
	{
		string entityIdentifierCode = string.Empty;
		string name = string.Empty;
		string identificationCodeQualifier = string.Empty;
		string identificationCode = string.Empty;
		string entityRelationshipCode = string.Empty;
		/// <summary>
		/// A second entity identifier element, written under its own ENTITY_IDENTIFIER_CODE2 tag
		/// after the relationship code.
		/// </summary>
		string entityIdentifierCode2 = string.Empty;

		public N1() { }

		public string EntityIdentifierCode
		{
			get { return entityIdentifierCode; }
			set { entityIdentifierCode = value; }
		}

		public string Name
		{
			get { return name; }
			set { name = value; }
		}

		public string IdentificationCodeQualifier
		{
			get { return identificationCodeQualifier; }
			set { identificationCodeQualifier = value; }
		}

		public string IdentificationCode
		{
			get { return identificationCode; }
			set { identificationCode = value; }
		}

		public string EntityRelationshipCode
		{
			get { return entityRelationshipCode; }
			set { entityRelationshipCode = value; }
		}

		public string EntityIdentifierCode2
		{
			get { return entityIdentifierCode2; }
			set { entityIdentifierCode2 = value; }
		}
        public override string XML
        {
            get
            {
                // The wrapper tag is NAME and the name element inside it is also NAME, so a
                // segment with only the name set renders as <NAME><NAME>...</NAME></NAME>.
                StringBuilder sb = new StringBuilder("<NAME>");
                
                if (!String.IsNullOrEmpty(entityIdentifierCode))
                    sb.AppendFormat("<{0}>{1}</{0}>", "ENTITY_IDENTIFIER_CODE", entityIdentifierCode);
                // Only the name is passed through SecurityElement.Escape, which turns &, <, >,
                // quotes and apostrophes into entities, so a name A&B is written as A&amp;B. The
                // code elements are inserted as given.
                if (!String.IsNullOrEmpty(name))
                    sb.AppendFormat("<{0}>{1}</{0}>", "NAME", System.Security.SecurityElement.Escape(name));
                if (!String.IsNullOrEmpty(identificationCodeQualifier))
                    sb.AppendFormat("<{0}>{1}</{0}>", "IDENTIFICATION_CODE_QUALIFIER", identificationCodeQualifier);
                if (!String.IsNullOrEmpty(identificationCode))
                    sb.AppendFormat("<{0}>{1}</{0}>", "IDENTIFICATION_CODE", identificationCode);
                if (!String.IsNullOrEmpty(entityRelationshipCode))
                    sb.AppendFormat("<{0}>{1}</{0}>", "ENTITY_RELATIONSHIP_CODE", entityRelationshipCode);
                if (!String.IsNullOrEmpty(entityIdentifierCode2))
                    sb.AppendFormat("<{0}>{1}</{0}>", "ENTITY_IDENTIFIER_CODE2", entityIdentifierCode2);
                
                sb.Append("</NAME>");
                return sb.ToString();
            }
        }


        /// <summary>
        /// Filled by the base class helper from this instance; the order and content of the list
        /// depend on that helper, not on the XML getter.
        /// </summary>
        public List<string> DataElements
        {
            get { return base.RetrieveProperties(this); }
        }
	}
}
