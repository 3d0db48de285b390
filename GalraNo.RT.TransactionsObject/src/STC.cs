/*
 * Holds one STC segment: three C043 status composites, plus dates, an action code, two amounts,
 * payment details and a message, all kept as strings. The XML property renders them as a
 * STATUS_INFORMATION element. Each non-empty value or composite becomes a child element in field
 * order, with composites nested inside a numbered wrapper tag. DataElements passes this object to
 * the inherited RetrieveProperties.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Xml.Serialization;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
  /// <summary>
  /// STC
  /// </summary>
  [Serializable()]
  [ComVisible(true)]
  [ClassInterface(ClassInterfaceType.None)]
  public class STC : X12Item, iSTC
  {
    //Constructor
    public STC()
    {
	              // Three C043 composites are created, one for each status slot, because the XML
	              // getter reads .XML on each of them with no null check. Setting any of the three
	              // to null through its property makes XML throw.
	              healthCareClaimStatus1 = new C043();
	              // The dates, amounts and check number are plain strings. Nothing here parses,
	              // validates or formats them, so the text assigned is the text written.
	              date1 = string.Empty;
	              actionCode = string.Empty;
	              monetaryAmount1 = string.Empty;
	              monetaryAmount2 = string.Empty;
	              date2 = string.Empty;
	              paymentMethodCode = string.Empty;
	              date3 = string.Empty;
	              checkNumber = string.Empty;
	              healthCareClaimStatus2 = new C043();
	              healthCareClaimStatus3 = new C043();
	              freeFormMessageText = string.Empty;

					}

		  private C043 healthCareClaimStatus1;
	 	private string date1;
	 	private string actionCode;
	 	private string monetaryAmount1;
	 	private string monetaryAmount2;
	 	private string date2;
	 	private string paymentMethodCode;
	 	private string date3;
	 	private string checkNumber;
	 	private C043 healthCareClaimStatus2;
	 	private C043 healthCareClaimStatus3;
	 	private string freeFormMessageText;

		  //Properties
	
		/// <summary>
		/// healthCareClaimStatus1
		/// </summary>
		public C043 HealthCareClaimStatus1
		{
		get 
		  {
		    return healthCareClaimStatus1;
		  }
		  set 
		  {
		    healthCareClaimStatus1 = value;
		  }
		}

			        /// <summary>
		/// date1
		/// </summary>
		public string Date1
		{
		get 
		  {
		    return date1;
		  }
		  set 
		  {
		    date1 = value;
		  }
		}

			        /// <summary>
		/// actionCode
		/// </summary>
		public string ActionCode
		{
		get 
		  {
		    return actionCode;
		  }
		  set 
		  {
		    actionCode = value;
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
		/// date2
		/// </summary>
		public string Date2
		{
		get 
		  {
		    return date2;
		  }
		  set 
		  {
		    date2 = value;
		  }
		}

			        /// <summary>
		/// paymentMethodCode
		/// </summary>
		public string PaymentMethodCode
		{
		get 
		  {
		    return paymentMethodCode;
		  }
		  set 
		  {
		    paymentMethodCode = value;
		  }
		}

			        /// <summary>
		/// date3
		/// </summary>
		public string Date3
		{
		get 
		  {
		    return date3;
		  }
		  set 
		  {
		    date3 = value;
		  }
		}

			        /// <summary>
		/// checkNumber
		/// </summary>
		public string CheckNumber
		{
		get 
		  {
		    return checkNumber;
		  }
		  set 
		  {
		    checkNumber = value;
		  }
		}

			        /// <summary>
		/// healthCareClaimStatus2
		/// </summary>
		public C043 HealthCareClaimStatus2
		{
		get 
		  {
		    return healthCareClaimStatus2;
		  }
		  set 
		  {
		    healthCareClaimStatus2 = value;
		  }
		}

			        /// <summary>
		/// healthCareClaimStatus3
		/// </summary>
		public C043 HealthCareClaimStatus3
		{
		get 
		  {
		    return healthCareClaimStatus3;
		  }
		  set 
		  {
		    healthCareClaimStatus3 = value;
		  }
		}

			        /// <summary>
		/// freeFormMessageText
		/// </summary>
		public string FreeFormMessageText
		{
		get 
		  {
		    return freeFormMessageText;
		  }
		  set 
		  {
		    freeFormMessageText = value;
		  }
		}

			                          /// <summary>
                              /// XML Data Format
                              /// </summary>
                              public override string  XML 
			  {
                              get
			    {
                                       // Elements follow the field order: status 1, the dates,
                                       // action code and amounts, the payment details, then
                                       // statuses 2 and 3 and the message. For example,
                                       // MonetaryAmount1 "150" and CheckNumber "A1" give
                                       // <STATUS_INFORMATION><MONETARY_AMOUNT1>150</MONETARY_AMOUNT1><CHECK_NUMBER>A1</CHECK_NUMBER></STATUS_INFORMATION>,
                                       // with status elements added only where a C043 returns
                                       // non-empty XML.
                                       StringBuilder xmlObject = new StringBuilder("<STATUS_INFORMATION>");
 	                              // Each status slot has its own numbered tag, so a reader can
 	                              // tell slot 2 from slot 3 even when slot 1 is left out.
 	                              if (!string.IsNullOrEmpty(healthCareClaimStatus1.XML))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "HEALTH_CARE_CLAIM_STATUS1", healthCareClaimStatus1.XML);
 			                }
 	                              // IsNullOrEmpty skips null and empty values alike, but a value
 	                              // of spaces is still written.
 	                              if (!string.IsNullOrEmpty(date1))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "DATE1", date1);
 			                }
 	                              if (!string.IsNullOrEmpty(actionCode))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "ACTION_CODE", actionCode);
 			                }
 	                              if (!string.IsNullOrEmpty(monetaryAmount1))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "MONETARY_AMOUNT1", monetaryAmount1);
 			                }
 	                              if (!string.IsNullOrEmpty(monetaryAmount2))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "MONETARY_AMOUNT2", monetaryAmount2);
 			                }
 	                              if (!string.IsNullOrEmpty(date2))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "DATE2", date2);
 			                }
 	                              if (!string.IsNullOrEmpty(paymentMethodCode))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "PAYMENT_METHOD_CODE", paymentMethodCode);
 			                }
 	                              if (!string.IsNullOrEmpty(date3))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "DATE3", date3);
 			                }
 	                              if (!string.IsNullOrEmpty(checkNumber))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "CHECK_NUMBER", checkNumber);
 			                }
 	                              // The second and third statuses come after the check number, not
 	                              // next to the first status. Readers that depend on element order
 	                              // see them here.
 	                              if (!string.IsNullOrEmpty(healthCareClaimStatus2.XML))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "HEALTH_CARE_CLAIM_STATUS2", healthCareClaimStatus2.XML);
 			                }
 	                              if (!string.IsNullOrEmpty(healthCareClaimStatus3.XML))
			                {
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "HEALTH_CARE_CLAIM_STATUS3", healthCareClaimStatus3.XML);
 			                }
 	                              if (!string.IsNullOrEmpty(freeFormMessageText))
			                {
                                           // The free text is escaped, so markup characters in the
                                           // message stay literal text in the XML.
                                           xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "FREE_FORM_MESSAGE_TEXT", System.Security.SecurityElement.Escape(freeFormMessageText));
 			                }
 
                                            // The closing tag is always appended, so an STC with
                                            // nothing set still yields the STATUS_INFORMATION
                                            // pair, plus any composite XML.
                                            xmlObject.Append("</STATUS_INFORMATION>");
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
