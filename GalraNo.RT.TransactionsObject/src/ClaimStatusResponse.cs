/*
 * Holds one claim status response as objects: a header, a BHT, a collection of 2000A loops and a
 * trailer, plus a payer id, the raw X12 text, two acknowledgment objects and a transaction guid.
 * The XML property renders them as one nested string. The constructor fills every member with an
 * empty object or value and then calls SetDefaults, which writes the implementation convention
 * reference into the header. The XML getter asks each child for its own XML and wraps each
 * non-empty result in a tag under CLAIM_STATUS_RESPONSE, so the output follows the nesting of the
 * objects. Children replaced through the setters are used exactly as given, so SetDefaults must be
 * called again if a new ST should carry the default reference.
 */
using System;
using System.Text;
using System.Xml.Serialization;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
  /// <summary>
  /// ClaimStatusResponse
  /// </summary>
  [Serializable()]
  [ComVisible(true)]
  [ClassInterface(ClassInterfaceType.None)]
  public class ClaimStatusResponse : X12Item, iClaimStatusResponse
  {
    //Constructor
    public ClaimStatusResponse()
    {
                  // Every reference member is created here rather than left null, because the XML
                  // getter reads sT.XML, bHT.XML, loop_2000A.XML, sE.XML and
                  // functionalAcknowledgment.XML with no null check, and SetDefaults writes into
                  // sT. Any of these later set to null through its property makes those reads
                  // throw NullReferenceException.
                  sT = new ST();
                  bHT = new BHT();
                  loop_2000A = new X12Collection<LOOP_277_2000A>();
                  sE = new SE();
                                    // String members start empty, so the XML getter leaves out
                                    // their elements until a value is assigned. IsNullOrEmpty
                                    // treats a null assigned later the same way.
                                    ngPayerId = string.Empty;
                  x12 = string.Empty;
                  functionalAcknowledgment = new FunctionalAcknowledgment();
                  implementationAcknowledgment = new ImplementationAcknowledgment();
                                    // Guid.Empty stands for a guid that has not been set. Nothing
                                    // in this class assigns another value, and the guid never
                                    // reaches the XML.
                                    transactionGuid = System.Guid.Empty;

                // SetDefaults must run after sT is created, because it writes a property of sT.
                // Called before that assignment, it would throw.
                SetDefaults();
                                          }

                          private ST sT;
                                    private BHT bHT;
                                    /// <summary>
                                    /// Unlike the other members, this collection gets its use
                                    /// bounds from the Loop_2000A getter, not at construction.
                                    /// </summary>
                                    private X12Collection<LOOP_277_2000A> loop_2000A;
                                    private SE sE;
                                    private string ngPayerId;
                                    private string x12;
                                    private FunctionalAcknowledgment functionalAcknowledgment;
                                    private ImplementationAcknowledgment implementationAcknowledgment;
                                    private Guid transactionGuid;

                          //Properties

                /// <summary>
                /// sT
                /// </summary>
                public ST ST
                {
                get 
                  {
                    return sT;
                  }
                  set 
                  {
                    sT = value;
                  }
                }

                                                                /// <summary>
                                /// bHT
                                /// </summary>
                                public BHT BHT
                                {
                                get 
                                  {
                                    return bHT;
                                  }
                                  set 
                                  {
                                    bHT = value;
                                  }
                                }

                                                                                                /// <summary>
                                                                /// loop_277_2000A
                                                                /// </summary>
                                                                public X12Collection<LOOP_277_2000A> Loop_2000A
                                                                {
                                                                get 
                                                                  {
                                                                    // The bounds are set again on every read through
                                                                    // this property. A collection assigned by the setter
                                                                    // therefore picks up MinUse 1 and MaxUse 99 only
                                                                    // once it is read here. The XML getter reads the
                                                                    // field directly and does not apply them.
                                                                    loop_2000A.MinUse = 1;
                                                                    loop_2000A.MaxUse = 99;

                                                                    return loop_2000A;
                                                                  }
                                                                  set 
                                                                  {
                                                                    // The collection is stored as given. A null value
                                                                    // here makes the XML getter throw when it reads
                                                                    // loop_2000A.XML.
                                                                    loop_2000A = value;
                                                                  }
                                                                }

                                                                                                                                /// <summary>
                                                                                /// sE
                                                                                /// </summary>
                                                                                public SE SE
                                                                                {
                                                                                get 
                                                                                  {
                                                                                    return sE;
                                                                                  }
                                                                                  set 
                                                                                  {
                                                                                    sE = value;
                                                                                  }
                                                                                }

                                                /// <summary>
                                                /// NgPayerId
                                                /// </summary>
                                                public string NgPayerId
                                                {
                                                get 
                                                  {
                                                    return ngPayerId;
                                                  }
                                                  set 
                                                  {
                                                    ngPayerId = value;
                                                  }
                                                }

                                                                                /// <summary>
                                                /// X12
                                                /// </summary>
                                                public string X12
                                                {
                                                get 
                                                  {
                                                    return x12;
                                                  }
                                                  set 
                                                  {
                                                    x12 = value;
                                                  }
                                                }

                                                                                /// <summary>
                                                /// FunctionalAcknowledgment
                                                /// </summary>
                                                public FunctionalAcknowledgment FunctionalAcknowledgment
                                                {
                                                get 
                                                  {
                                                    return functionalAcknowledgment;
                                                  }
                                                  set 
                                                  {
                                                    functionalAcknowledgment = value;
                                                  }
                                                }

                                                                                                                /// <summary>
                                                /// ImplementationAcknowledgment
                                                /// </summary>
                                                public ImplementationAcknowledgment ImplementationAcknowledgment
                                                {
                                                get 
                                                  {
                                                    return implementationAcknowledgment;
                                                  }
                                                  set 
                                                  {
                                                    implementationAcknowledgment = value;
                                                  }
                                                }

                                                                                /// <summary>
                                                /// TransactionGuid
                                                /// </summary>
                                                public Guid TransactionGuid
                                                {
                                                get 
                                                  {
                                                    return transactionGuid;
                                                  }
                                                  set 
                                                  {
                                                    transactionGuid = value;
                                                  }
                                                }

                              /// <summary>
                              /// XML Data Format
                              /// </summary>
                              public override string XML
                              {
                                // Builds the response as nested XML in a fixed order: header, BHT,
                                // 2000A loops, trailer, payer id, raw X12 text, then the 997
                                // acknowledgment. A part whose XML is empty is left out entirely,
                                // so an empty child writes no wrapper tag. Values other than the
                                // raw X12 text are inserted as they stand with no XML escaping, so
                                // text holding '<' or '&' in them yields malformed XML.
                                get
                                {
                                  // Each child's XML is placed inside a wrapper tag, which gives
                                  // two levels per segment. For example, a fresh object whose
                                  // header holds only the default reference yields
                                  // <CLAIM_STATUS_RESPONSE><ST><TRANSACTION_SET_HEADER><IMPLEMENTATION_CONVENTION_REFERENCE>005010X212</IMPLEMENTATION_CONVENTION_REFERENCE></TRANSACTION_SET_HEADER></ST>,
                                  // followed by the BHT, loop and SE parts where their XML is
                                  // non-empty.
                                  StringBuilder xmlObject = new StringBuilder("<CLAIM_STATUS_RESPONSE>");
                                  // ST.XML always returns at least its TRANSACTION_SET_HEADER open
                                  // and close tags. This test therefore passes even for an empty
                                  // header, and the ST wrapper is always written.
                                  if (!string.IsNullOrEmpty(sT.XML))
                                  {
                                    xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "ST", sT.XML);
                                  }

                                  if (!string.IsNullOrEmpty(bHT.XML))
                                  {
                                    xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "BHT", bHT.XML);
                                  }

                                  // The loop wrapper is written once around the collection's whole
                                  // XML, not once per loop.
                                  if (!string.IsNullOrEmpty(loop_2000A.XML))
                                  {
                                    xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "LOOP_2000A", loop_2000A.XML);
                                  }

                                  // SE.XML likewise always returns at least its
                                  // TRANSACTION_SET_TRAILER tags, so the SE wrapper is written
                                  // even when both trailer values are empty.
                                  if (!string.IsNullOrEmpty(sE.XML))
                                  {
                                    xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "SE", sE.XML);
                                  }

                                  // The payer id goes out under the GALRANO_PAYER_ID tag, not a
                                  // tag named after the property; readers of this XML depend on
                                  // that name.
                                  if (!string.IsNullOrEmpty(ngPayerId))
                                  {
                                    xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "GALRANO_PAYER_ID", ngPayerId);
                                  }

                                  // SecurityElement.Escape replaces <, >, &, " and ' with
                                  // entities. Text such as A&B is written as A&amp;B, and a reader
                                  // gets the original back by unescaping the element.
                                  if (!string.IsNullOrEmpty(x12))
                                  {
                                    xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "X12", System.Security.SecurityElement.Escape(x12));
                                  }

                                  // The functional acknowledgment is written as its own
                                  // FUNCTIONAL_ACKNOWLEDGMENT element. The implementation
                                  // acknowledgment and the transaction guid are never written
                                  // into this XML.
                                  if (!string.IsNullOrEmpty(functionalAcknowledgment.XML))
                                  {
                                    xmlObject.Append(functionalAcknowledgment.XML);
                                  }

                                  // The closing tag is appended whatever was written before it, so
                                  // the result always has the root element.
                                  xmlObject.Append("</CLAIM_STATUS_RESPONSE>");
                                  return xmlObject.ToString();
                                }
                              }

                              /// <summary>
                              /// This is public, so a caller who replaces the header through the ST
                              /// setter can apply the default again. It only touches the ST object
                              /// held at the time of the call, and it throws if ST has been set to
                              /// null.
                              /// </summary>
                              public void SetDefaults()
                              {
                                  // This overwrites any reference already set on the current
                                  // header.
                                  sT.ImplementationConventionReference = "005010X212";
                              }
        } // End of Particular Class
}
