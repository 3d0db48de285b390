/*
 * Holds one TRN trace segment as four strings and renders the non-empty ones, in field order, as
 * children of a TRACE element. Every value passes through SecurityElement.Escape before it is
 * written, so markup characters in trace numbers or identifiers stay literal text. DataElements
 * passes this object to the inherited RetrieveProperties.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Xml.Serialization;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
  /// <summary>
  /// TRN
  /// </summary>
  [Serializable()]
  [ComVisible(true)]
  [ClassInterface(ClassInterfaceType.None)]
  public class TRN : X12Item, iTRN
  {
    //Constructor
    public TRN()
    {
                  // All four fields start empty, so an untouched TRN renders exactly
                  // <TRACE></TRACE>.
                  traceTypeCode = string.Empty;
                  referenceIdentification1 = string.Empty;
                  originatingCompanyIdentifier = string.Empty;
                  referenceIdentification2 = string.Empty;

                                        }

                          private string traceTypeCode;
                                    /// <summary>
                                    /// The two reference identifications are kept apart and written
                                    /// under numbered tags, so their order in the output does not
                                    /// depend on which one was set first.
                                    /// </summary>
                                    private string referenceIdentification1;
                                    private string originatingCompanyIdentifier;
                                    private string referenceIdentification2;

                          //Properties

                /// <summary>
                /// traceTypeCode
                /// </summary>
                public string TraceTypeCode
                {
                get 
                  {
                    return traceTypeCode;
                  }
                  set 
                  {
                    traceTypeCode = value;
                  }
                }

                                                                /// <summary>
                                /// referenceIdentification1
                                /// </summary>
                                public string ReferenceIdentification1
                                {
                                get 
                                  {
                                    return referenceIdentification1;
                                  }
                                  set 
                                  {
                                    referenceIdentification1 = value;
                                  }
                                }

                                                                                /// <summary>
                                                /// originatingCompanyIdentifier
                                                /// </summary>
                                                public string OriginatingCompanyIdentifier
                                                {
                                                get 
                                                  {
                                                    return originatingCompanyIdentifier;
                                                  }
                                                  set 
                                                  {
                                                    originatingCompanyIdentifier = value;
                                                  }
                                                }

                                                                                                /// <summary>
                                                                /// referenceIdentification2
                                                                /// </summary>
                                                                public string ReferenceIdentification2
                                                                {
                                                                get 
                                                                  {
                                                                    return referenceIdentification2;
                                                                  }
                                                                  set 
                                                                  {
                                                                    referenceIdentification2 = value;
                                                                  }
                                                                }

                              /// <summary>
                              /// XML Data Format
                              /// </summary>
                              public override string XML
                              {
                                get
                                {
                                  // For example, TraceTypeCode "1" and ReferenceIdentification1
                                  // "A<1" give
                                  // <TRACE><TRACE_TYPE_CODE>1</TRACE_TYPE_CODE><REFERENCE_IDENTIFICATION1>A&lt;1</REFERENCE_IDENTIFICATION1></TRACE>.
                                  // The empty identifier fields add nothing.
                                  StringBuilder xmlObject = new StringBuilder("<TRACE>");

                                  // The emptiness test runs on the raw value, before escaping.
                                  // Null and "" drop the element, but a value of spaces is
                                  // written, and Escape leaves spaces unchanged.
                                  if (!string.IsNullOrEmpty(traceTypeCode))
                                  {
                                    // SecurityElement.Escape replaces <, >, &, " and ' with their
                                    // entities. A reader that unescapes the element text gets the
                                    // original value back.
                                    xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "TRACE_TYPE_CODE", System.Security.SecurityElement.Escape(traceTypeCode));
                                  }

                                  if (!string.IsNullOrEmpty(referenceIdentification1))
                                  {
                                    xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "REFERENCE_IDENTIFICATION1", System.Security.SecurityElement.Escape(referenceIdentification1));
                                  }

                                  if (!string.IsNullOrEmpty(originatingCompanyIdentifier))
                                  {
                                    // The originating company identifier gets the same escaping,
                                    // so an ampersand in it is written as &amp;.
                                    xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "ORIGINATING_COMPANY_IDENTIFIER", System.Security.SecurityElement.Escape(originatingCompanyIdentifier));
                                  }

                                  if (!string.IsNullOrEmpty(referenceIdentification2))
                                  {
                                    xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "REFERENCE_IDENTIFICATION2", System.Security.SecurityElement.Escape(referenceIdentification2));
                                  }

                                  // The closing tag is appended whatever came before, so the
                                  // result is always a complete TRACE element.
                                  xmlObject.Append("</TRACE>");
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
