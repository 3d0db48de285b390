/*
 * Holds the values of one PRV segment as five strings and one C035 composite for the specialty
 * part, and renders them as a PROVIDER_INFORMATION XML element. Each non-empty value becomes a
 * child element, in field order. DataElements passes this object to RetrieveProperties, which it
 * inherits from X12Item.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Xml.Serialization;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
  /// <summary>
  /// PRV
  /// </summary>
  [Serializable()]
  [ComVisible(true)]
  [ClassInterface(ClassInterfaceType.None)]
  public class PRV : X12Item, iPRV
  {
    //Constructor
    public PRV()
    {
	              // String fields start empty, so a new PRV renders only its wrapper tags, plus
	              // whatever the C035 composite produces.
	              providerCode = string.Empty;
	              referenceIdentificationQualifier = string.Empty;
	              referenceIdentification = string.Empty;
	              stateOrProvinceCode = string.Empty;
	              // The composite is created here because the XML getter calls
	              // providerSpecialtyInformation.XML with no null check. Assigning null through
	              // ProviderSpecialtyInformation makes XML throw.
	              providerSpecialtyInformation = new C035();
	              providerOrganizationCode = string.Empty;

					}

		  private string providerCode;
	 	private string referenceIdentificationQualifier;
	 	private string referenceIdentification;
	 	private string stateOrProvinceCode;
	 	private C035 providerSpecialtyInformation;
	 	private string providerOrganizationCode;

		  //Properties
	
		/// <summary>
		/// providerCode
		/// </summary>
		public string ProviderCode
		{
		get 
		  {
		    return providerCode;
		  }
		  set 
		  {
		    providerCode = value;
		  }
		}

			        /// <summary>
		/// referenceIdentificationQualifier
		/// </summary>
		public string ReferenceIdentificationQualifier
		{
		get 
		  {
		    return referenceIdentificationQualifier;
		  }
		  set 
		  {
		    referenceIdentificationQualifier = value;
		  }
		}

			        /// <summary>
		/// referenceIdentification
		/// </summary>
		public string ReferenceIdentification
		{
		get 
		  {
		    return referenceIdentification;
		  }
		  set 
		  {
		    referenceIdentification = value;
		  }
		}

			        /// <summary>
		/// stateOrProvinceCode
		/// </summary>
		public string StateOrProvinceCode
		{
		get 
		  {
		    return stateOrProvinceCode;
		  }
		  set 
		  {
		    stateOrProvinceCode = value;
		  }
		}

			        /// <summary>
		/// providerSpecialtyInformation
		/// </summary>
		public C035 ProviderSpecialtyInformation
		{
		get 
		  {
		    return providerSpecialtyInformation;
		  }
		  set 
		  {
		    providerSpecialtyInformation = value;
		  }
		}

			        /// <summary>
		/// providerOrganizationCode
		/// </summary>
		public string ProviderOrganizationCode
		{
		get 
		  {
		    return providerOrganizationCode;
		  }
		  set 
		  {
		    providerOrganizationCode = value;
		  }
		}

			                          /// <summary>
                              /// XML Data Format
                              /// </summary>
                              public override string  XML 
			  {
                              get
			    {
                                       // Elements appear in field order, not in the order the
                                       // values were set. For example, ProviderCode "AB" and
                                       // ReferenceIdentification "123", with nothing else set,
                                       // give
                                       // <PROVIDER_INFORMATION><PROVIDER_CODE>AB</PROVIDER_CODE><REFERENCE_IDENTIFICATION>123</REFERENCE_IDENTIFICATION></PROVIDER_INFORMATION>.
                                       // A specialty element is added only when C035 returns
                                       // non-empty XML.
                                       StringBuilder xmlObject = new StringBuilder("<PROVIDER_INFORMATION>");
 	                              // IsNullOrEmpty skips both null and empty values, but a value
 	                              // made only of spaces is still written as an element.
 	                              if (!string.IsNullOrEmpty(providerCode))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "PROVIDER_CODE", providerCode);
 			                }
 	                              if (!string.IsNullOrEmpty(referenceIdentificationQualifier))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "REFERENCE_IDENTIFICATION_QUALIFIER", referenceIdentificationQualifier);
 			                }
 	                              if (!string.IsNullOrEmpty(referenceIdentification))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "REFERENCE_IDENTIFICATION", referenceIdentification);
 			                }
 	                              if (!string.IsNullOrEmpty(stateOrProvinceCode))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "STATE_OR_PROVINCE_CODE", stateOrProvinceCode);
 			                }
 	                              // The composite's XML goes inside a
 	                              // PROVIDER_SPECIALTY_INFORMATION wrapper, so this field adds two
 	                              // levels of nesting.
 	                              if (!string.IsNullOrEmpty(providerSpecialtyInformation.XML))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "PROVIDER_SPECIALTY_INFORMATION", providerSpecialtyInformation.XML);
 			                }
 	                              if (!string.IsNullOrEmpty(providerOrganizationCode))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "PROVIDER_ORGANIZATION_CODE", providerOrganizationCode);
 			                }
 
                                            // The closing tag is always appended, so an object
                                            // with no string values still yields the
                                            // PROVIDER_INFORMATION pair, plus any specialty XML.
                                            xmlObject.Append("</PROVIDER_INFORMATION>");
                                            return xmlObject.ToString();
			    }
			  }

                              /// <summary>
                              /// Retrieves a collection of the object's properties and its children's properties (if any)
                              /// </summary>
                              public List<string> DataElements
                              {
                                get
                                {
                                  return RetrieveProperties(this);
                                }
                              }
        } // End of Particular Class
}
