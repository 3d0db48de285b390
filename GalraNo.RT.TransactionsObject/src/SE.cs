/*
 * Holds the two SE trailer values as strings and renders the non-empty ones as children of a
 * TRANSACTION_SET_TRAILER element. DataElements passes this object to the inherited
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
  /// SE
  /// </summary>
  [Serializable()]
  [ComVisible(true)]
  [ClassInterface(ClassInterfaceType.None)]
  public class SE : X12Item, iSE
  {
    //Constructor
    public SE()
    {
	              // The segment count is kept as text. Nothing here parses it or checks it against
	              // the segments actually present, or compares the control number with the
	              // header's.
	              numberOfIncludedSegments = string.Empty;
	              transactionSetControlNumber = string.Empty;

					}

		  private string numberOfIncludedSegments;
	 	private string transactionSetControlNumber;

		  //Properties
	
		/// <summary>
		/// numberOfIncludedSegments
		/// </summary>
		public string NumberOfIncludedSegments
		{
		get 
		  {
		    return numberOfIncludedSegments;
		  }
		  set 
		  {
		    numberOfIncludedSegments = value;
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
                              /// XML Data Format
                              /// </summary>
                              public override string  XML 
			  {
                              get
			    {
                                       // For example, count "12" and control number "0001" give
                                       // <TRANSACTION_SET_TRAILER><NUMBER_OF_INCLUDED_SEGMENTS>12</NUMBER_OF_INCLUDED_SEGMENTS><TRANSACTION_SET_CONTROL_NUMBER>0001</TRANSACTION_SET_CONTROL_NUMBER></TRANSACTION_SET_TRAILER>.
                                       // The wrapper tags are written even when both values are
                                       // empty, so the result is never an empty string.
                                       StringBuilder xmlObject = new StringBuilder("<TRANSACTION_SET_TRAILER>");
 	                              if (!string.IsNullOrEmpty(numberOfIncludedSegments))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "NUMBER_OF_INCLUDED_SEGMENTS", numberOfIncludedSegments);
 			                }
 	                              if (!string.IsNullOrEmpty(transactionSetControlNumber))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "TRANSACTION_SET_CONTROL_NUMBER", transactionSetControlNumber);
 			                }
 
                                            xmlObject.Append("</TRANSACTION_SET_TRAILER>");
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
