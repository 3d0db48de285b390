/*
 * Holds one SVC service-line segment: two C003 procedure composites and plain strings for amounts,
 * a product or service id and two quantities. The XML property renders them as a
 * SERVICE_LINE_INFORMATION element. Non-empty values appear in field order, and each composite's
 * XML is nested inside a numbered wrapper tag. DataElements passes this object to the inherited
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
  /// SVC
  /// </summary>
  [Serializable()]
  [ComVisible(true)]
  [ClassInterface(ClassInterfaceType.None)]
  public class SVC : X12Item, iSVC
  {
    //Constructor
    public SVC()
    {
	              // Both composites are created here because the XML getter reads .XML on each
	              // with no null check. Assigning null through either property makes XML throw.
	              compositeMedicalProcedureIdentifier1 = new C003();
	              // Amounts and quantities are kept as strings and written as given. Nothing here
	              // converts, rounds or checks them.
	              monetaryAmount1 = string.Empty;
	              monetaryAmount2 = string.Empty;
	              productServiceId = string.Empty;
	              quantity1 = string.Empty;
	              compositeMedicalProcedureIdentifier2 = new C003();
	              quantity2 = string.Empty;

					}

		  private C003 compositeMedicalProcedureIdentifier1;
	 	private string monetaryAmount1;
	 	private string monetaryAmount2;
	 	private string productServiceId;
	 	private string quantity1;
	 	private C003 compositeMedicalProcedureIdentifier2;
	 	private string quantity2;

		  //Properties
	
		/// <summary>
		/// compositeMedicalProcedureIdentifier1
		/// </summary>
		public C003 CompositeMedicalProcedureIdentifier1
		{
		get 
		  {
		    return compositeMedicalProcedureIdentifier1;
		  }
		  set 
		  {
		    compositeMedicalProcedureIdentifier1 = value;
		  }
		}

			        /// <summary>
		/// monetaryAmount1
		/// </summary>
		public string MonetaryAmount1
		{
		get 
		  {
		    return monetaryAmount1;
		  }
		  set 
		  {
		    monetaryAmount1 = value;
		  }
		}

			        /// <summary>
		/// monetaryAmount2
		/// </summary>
		public string MonetaryAmount2
		{
		get 
		  {
		    return monetaryAmount2;
		  }
		  set 
		  {
		    monetaryAmount2 = value;
		  }
		}

			        /// <summary>
		/// productServiceId
		/// </summary>
		public string ProductServiceId
		{
		get 
		  {
		    return productServiceId;
		  }
		  set 
		  {
		    productServiceId = value;
		  }
		}

			        /// <summary>
		/// quantity1
		/// </summary>
		public string Quantity1
		{
		get 
		  {
		    return quantity1;
		  }
		  set 
		  {
		    quantity1 = value;
		  }
		}

			        /// <summary>
		/// compositeMedicalProcedureIdentifier2
		/// </summary>
		public C003 CompositeMedicalProcedureIdentifier2
		{
		get 
		  {
		    return compositeMedicalProcedureIdentifier2;
		  }
		  set 
		  {
		    compositeMedicalProcedureIdentifier2 = value;
		  }
		}

			        /// <summary>
		/// quantity2
		/// </summary>
		public string Quantity2
		{
		get 
		  {
		    return quantity2;
		  }
		  set 
		  {
		    quantity2 = value;
		  }
		}

			                          /// <summary>
                              /// XML Data Format
                              /// </summary>
                              public override string  XML 
			  {
                              get
			    {
                                       // For example, MonetaryAmount1 "100", MonetaryAmount2 "80"
                                       // and Quantity1 "2" give
                                       // <SERVICE_LINE_INFORMATION><MONETARY_AMOUNT1>100</MONETARY_AMOUNT1><MONETARY_AMOUNT2>80</MONETARY_AMOUNT2><QUANTITY1>2</QUANTITY1></SERVICE_LINE_INFORMATION>,
                                       // plus procedure elements where a C003 returns non-empty
                                       // XML.
                                       StringBuilder xmlObject = new StringBuilder("<SERVICE_LINE_INFORMATION>");
 	                              // The first procedure is written first, under a tag numbered 1,
 	                              // so it stays apart from the second procedure written later.
 	                              if (!string.IsNullOrEmpty(compositeMedicalProcedureIdentifier1.XML))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "COMPOSITE_MEDICAL_PROCEDURE_IDENTIFIER1", compositeMedicalProcedureIdentifier1.XML);
 			                }
 	                              // IsNullOrEmpty drops null and empty values alike, while
 	                              // whitespace is still written.
 	                              if (!string.IsNullOrEmpty(monetaryAmount1))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "MONETARY_AMOUNT1", monetaryAmount1);
 			                }
 	                              if (!string.IsNullOrEmpty(monetaryAmount2))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "MONETARY_AMOUNT2", monetaryAmount2);
 			                }
 	                              if (!string.IsNullOrEmpty(productServiceId))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "PRODUCT_SERVICE_ID", productServiceId);
 			                }
 	                              if (!string.IsNullOrEmpty(quantity1))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "QUANTITY1", quantity1);
 			                }
 	                              // The second procedure comes after Quantity1 and before
 	                              // Quantity2, following the field order.
 	                              if (!string.IsNullOrEmpty(compositeMedicalProcedureIdentifier2.XML))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "COMPOSITE_MEDICAL_PROCEDURE_IDENTIFIER2", compositeMedicalProcedureIdentifier2.XML);
 			                }
 	                              if (!string.IsNullOrEmpty(quantity2))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "QUANTITY2", quantity2);
 			                }
 
                                            // The closing tag is always appended, so with no
                                            // values set the result is still the
                                            // SERVICE_LINE_INFORMATION pair, plus any composite
                                            // XML.
                                            xmlObject.Append("</SERVICE_LINE_INFORMATION>");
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
