/*
 * Holds the three ST header values as strings and renders the non-empty ones, in field order, as
 * children of a TRANSACTION_SET_HEADER element. DataElements passes this object to the inherited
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
  /// ST
  /// </summary>
  [Serializable()]
  [ComVisible(true)]
  [ClassInterface(ClassInterfaceType.None)]
  public class ST : X12Item, iST
  {
    //Constructor
    public ST()
    {
	              transactionSetIdentifierCode = string.Empty;
	              transactionSetControlNumber = string.Empty;
	              // Starts empty here. ClaimStatusResponse.SetDefaults fills it in for the header
	              // that class owns, so the value a new ST carries depends on which object created
	              // it.
	              implementationConventionReference = string.Empty;

					}

		  private string transactionSetIdentifierCode;
	 	private string transactionSetControlNumber;
	 	private string implementationConventionReference;

		  //Properties
	
		/// <summary>
		/// transactionSetIdentifierCode
		/// </summary>
		public string TransactionSetIdentifierCode
		{
		get 
		  {
		    return transactionSetIdentifierCode;
		  }
		  set 
		  {
		    transactionSetIdentifierCode = value;
		  }
		}

			        /// <summary>
		/// transactionSetControlNumber
		/// </summary>
		public string TransactionSetControlNumber
		{
		get 
		  {
		    return transactionSetControlNumber;
		  }
		  set 
		  {
		    transactionSetControlNumber = value;
		  }
		}

			        /// <summary>
		/// implementationConventionReference
		/// </summary>
		public string ImplementationConventionReference
		{
		get 
		  {
		    return implementationConventionReference;
		  }
		  set 
		  {
		    implementationConventionReference = value;
		  }
		}

			                          /// <summary>
                              /// XML Data Format
                              /// </summary>
                              public override string  XML 
			  {
                              get
			    {
                                       // For example, identifier code "277" and control number
                                       // "0001", with an empty reference, give
                                       // <TRANSACTION_SET_HEADER><TRANSACTION_SET_IDENTIFIER_CODE>277</TRANSACTION_SET_IDENTIFIER_CODE><TRANSACTION_SET_CONTROL_NUMBER>0001</TRANSACTION_SET_CONTROL_NUMBER></TRANSACTION_SET_HEADER>.
                                       // With no values set, only the wrapper pair remains, never
                                       // an empty string.
                                       StringBuilder xmlObject = new StringBuilder("<TRANSACTION_SET_HEADER>");
 	                              if (!string.IsNullOrEmpty(transactionSetIdentifierCode))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "TRANSACTION_SET_IDENTIFIER_CODE", transactionSetIdentifierCode);
 			                }
 	                              if (!string.IsNullOrEmpty(transactionSetControlNumber))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "TRANSACTION_SET_CONTROL_NUMBER", transactionSetControlNumber);
 			                }
 	                              // A reference set to null or empty drops only this element. The
 	                              // header wrapper is still written.
 	                              if (!string.IsNullOrEmpty(implementationConventionReference))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "IMPLEMENTATION_CONVENTION_REFERENCE", implementationConventionReference);
 			                }
 
                                            xmlObject.Append("</TRANSACTION_SET_HEADER>");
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
