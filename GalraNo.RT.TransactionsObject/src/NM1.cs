/*
 * Holds the twelve data elements of an individual or organization name segment as strings and
 * renders the non-empty ones as an INDIVIDUAL_OR_ORGANIZATION_NAME XML fragment. Each property
 * only stores and returns its field, so values reach the output exactly as assigned except where
 * the getter escapes them. The XML getter reads the fields in declaration order. DataElements
 * defers to the base class helper with this instance.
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
	///  Provider Information
	///
	///  Notes: 1     An entity identifier code (NM101) should be prefixed to this segment 
	///               under a generic name (i.e., plan sponsor) when the name of the entity
	///               is not known.
	///
	///         2     This implementation convention requires a 1/n (single/multiple) 
	///               identification code qualifier (NM108). For most reports using this 
	///               transaction, a payor identification number is expected. Valid 
	///               values for identification code qualifier are '46','FI', and 'XV'.
	///
	///
	///  Provider Information - NM1
	///
	/// </summary>
    [Serializable, ComVisible(true), ClassInterface(ClassInterfaceType.None)]
	public class NM1 : X12Item, iNM1
	{
		/// <summary>
		/// All twelve elements default to string.Empty. The getter skips empty and null alike, so
		/// an element that is never set produces no tag.
		/// </summary>
		string entityIdentifierCode = string.Empty;
		string entityTypeQualifier = string.Empty;
		string name = string.Empty;
		string firstName = string.Empty;
		string middleName = string.Empty;
		string namePrefix = string.Empty;
		string nameSuffix = string.Empty;
		string identificationCodeQualifier = string.Empty;
		string identificationCode = string.Empty;
		string entityRelationshipCode = string.Empty;
		string entityIdentifierCode2 = string.Empty;
		/// <summary>
		/// A second last or organization name, written last, under its own tag after the second
		/// entity identifier code.
		/// </summary>
		string nameLastOrOrganizationName2 = string.Empty;

		public NM1() { }

		public string EntityIdentifierCode
		{
			get { return entityIdentifierCode; }
			set { entityIdentifierCode = value; }
		}

		public string EntityTypeQualifier
		{
			get { return entityTypeQualifier; }
			set { entityTypeQualifier = value; }
		}
		
		public string Name
		{
			get { return name; }
			set { name = value; }
		}

		public string FirstName
		{
			get { return firstName; }
			set { firstName = value; }
		}

		public string MiddleName
		{
			get { return middleName; }
			set { middleName = value; }
		}


		public string NamePrefix
		{
			get { return namePrefix; }
			set { namePrefix = value; }
		}


		public string NameSuffix
		{
			get { return nameSuffix; }
			set { nameSuffix = value; }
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

		public string NameLastOrOrganizationName2
		{
			get { return nameLastOrOrganizationName2; }
			set { nameLastOrOrganizationName2 = value; }
		}

        public override string XML
        {
            get
            {
                StringBuilder sb = new StringBuilder("<INDIVIDUAL_OR_ORGANIZATION_NAME>");
                if (!String.IsNullOrEmpty(entityIdentifierCode))
                    sb.AppendFormat("<{0}>{1}</{0}>", "ENTITY_IDENTIFIER_CODE", entityIdentifierCode);
                if (!String.IsNullOrEmpty(entityTypeQualifier))
                    sb.AppendFormat("<{0}>{1}</{0}>", "ENTITY_TYPE_QUALIFIER", entityTypeQualifier);
                // The name and the second last or organization name pass through
                // SecurityElement.Escape, which replaces &, <, >, quotes and apostrophes with
                // entities. An NM1 with only the name A&B set renders as
                // <INDIVIDUAL_OR_ORGANIZATION_NAME><NAME>A&amp;B</NAME></INDIVIDUAL_OR_ORGANIZATION_NAME>.
                if (!String.IsNullOrEmpty(name))
                    sb.AppendFormat("<{0}>{1}</{0}>", "NAME", System.Security.SecurityElement.Escape(name));
                // First name, middle name, prefix and suffix are inserted as given, without
                // escaping.
                if (!String.IsNullOrEmpty(firstName))
                    sb.AppendFormat("<{0}>{1}</{0}>", "FIRST_NAME", firstName);
                if (!String.IsNullOrEmpty(middleName))
                    sb.AppendFormat("<{0}>{1}</{0}>", "MIDDLE_NAME", middleName);
                if (!String.IsNullOrEmpty(namePrefix))
                    sb.AppendFormat("<{0}>{1}</{0}>", "NAME_PREFIX", namePrefix);
                if (!String.IsNullOrEmpty(nameSuffix))
                    sb.AppendFormat("<{0}>{1}</{0}>", "NAME_SUFFIX", nameSuffix);
                // The identification code qualifier and the identification code are tested
                // separately, so the code can appear without its qualifier if only the code is
                // set.
                if (!String.IsNullOrEmpty(identificationCodeQualifier))
                    sb.AppendFormat("<{0}>{1}</{0}>", "IDENTIFICATION_CODE_QUALIFIER", identificationCodeQualifier);
                if (!String.IsNullOrEmpty(identificationCode))
                    sb.AppendFormat("<{0}>{1}</{0}>", "IDENTIFICATION_CODE", identificationCode);
                if (!String.IsNullOrEmpty(entityRelationshipCode))
                    sb.AppendFormat("<{0}>{1}</{0}>", "ENTITY_RELATIONSHIP_CODE", entityRelationshipCode);
                // The second entity identifier code is written after the relationship code and
                // before the second name.
                if (!String.IsNullOrEmpty(entityIdentifierCode2))
                    sb.AppendFormat("<{0}>{1}</{0}>", "ENTITY_IDENTIFIER_CODE2", entityIdentifierCode2);
                if (!String.IsNullOrEmpty(nameLastOrOrganizationName2))
                    sb.AppendFormat("<{0}>{1}</{0}>", "NAME_LAST_OR_ORGANIZATION_NAME2", System.Security.SecurityElement.Escape(nameLastOrOrganizationName2));

                sb.Append("</INDIVIDUAL_OR_ORGANIZATION_NAME>");
                return sb.ToString();
            }
        }
        /// <summary>
        /// Built by the base class helper from this instance; the XML getter does not use it.
        /// </summary>
        public List<string> DataElements
        {
            get { return base.RetrieveProperties(this); }
        }
    }//end class   

}//end namespace
