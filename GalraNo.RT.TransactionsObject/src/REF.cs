/*
 * Holds one REF segment as four strings and renders the non-empty ones, in field order, as
 * children of a REFERENCE_IDENTIFICATION element. DataElements passes this object to the inherited
 * RetrieveProperties.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Xml.Serialization;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
  /// <summary>
  /// REF
  /// </summary>
  [Serializable()]
  [ComVisible(true)]
  [ClassInterface(ClassInterfaceType.None)]
  public class REF : X12Item, iREF
  {
    //Constructor
    public REF()
    {
	              // All four fields start empty, so an untouched REF renders exactly
	              // <REFERENCE_IDENTIFICATION></REFERENCE_IDENTIFICATION>.
	              qualifier = string.Empty;
	              rEFValue = string.Empty;
	              description = string.Empty;
	              referenceIdentifier = string.Empty;

					}

		  private string qualifier;
	 	/// <summary>
	 	/// This field is exposed as the Value property and written under the VALUE tag.
	 	/// </summary>
	 	private string rEFValue;
	 	private string description;
	 	private string referenceIdentifier;

		  //Properties
	
		/// <summary>
		/// qualifier
		/// </summary>
		public string Qualifier
		{
		get 
		  {
		    return qualifier;
		  }
		  set 
		  {
		    qualifier = value;
		  }
		}

			        /// <summary>
		/// rEFValue
		/// </summary>
		public string Value
		{
		get 
		  {
		    return rEFValue;
		  }
		  set 
		  {
		    rEFValue = value;
		  }
		}

			        /// <summary>
		/// description
		/// </summary>
		public string Description
		{
		get 
		  {
		    return description;
		  }
		  set 
		  {
		    description = value;
		  }
		}

			        /// <summary>
		/// referenceIdentifier
		/// </summary>
		public string ReferenceIdentifier
		{
		get 
		  {
		    return referenceIdentifier;
		  }
		  set 
		  {
		    referenceIdentifier = value;
		  }
		}

			                          /// <summary>
                              /// XML Data Format
                              /// </summary>
                              public override string  XML 
			  {
                              get
			    {
                                       // For example, Qualifier "EA" and Value "12345" give
                                       // <REFERENCE_IDENTIFICATION><QUALIFIER>EA</QUALIFIER><VALUE>12345</VALUE></REFERENCE_IDENTIFICATION>.
                                       // Description and ReferenceIdentifier, left empty, add
                                       // nothing.
                                       StringBuilder xmlObject = new StringBuilder("<REFERENCE_IDENTIFICATION>");
 	                              // Each test uses IsNullOrEmpty, so setting a property to null or
 	                              // "" removes its element, while whitespace still produces one.
 	                              if (!string.IsNullOrEmpty(qualifier))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "QUALIFIER", qualifier);
 			                }
 	                              if (!string.IsNullOrEmpty(rEFValue))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "VALUE", rEFValue);
 			                }
 	                              if (!string.IsNullOrEmpty(description))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "DESCRIPTION", description);
 			                }
 	                              if (!string.IsNullOrEmpty(referenceIdentifier))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "REFERENCE_IDENTIFIER", referenceIdentifier);
 			                }
 
                                            xmlObject.Append("</REFERENCE_IDENTIFICATION>");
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
