/*
 * Holds one UM segment: eight plain string codes and two composites, C023 for service location and
 * C024 for related causes. The XML property renders them as a
 * HEALTH_CARE_SERVICES_REVIEW_INFORMATION element. Each non-empty code becomes a child element in
 * field order, and each composite's XML is nested inside its own wrapper tag. DataElements passes
 * this object to the inherited RetrieveProperties.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Xml.Serialization;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
  /// <summary>
  /// UM
  /// </summary>
  [Serializable()]
  [ComVisible(true)]
  [ClassInterface(ClassInterfaceType.None)]
  public class UM : X12Item, iUM
  {
    //Constructor
    public UM()
    {
                  // The string codes start empty, so none of them appears in the XML until it is
                  // assigned a non-empty value.
                  requestCategoryCode = string.Empty;
                  certificationTypeCode = string.Empty;
                  serviceTypeCode = string.Empty;
                  // Both composites are created here rather than left null, because the XML getter
                  // reads healthCareServiceLocationInformation.XML and
                  // relatedCausesInformation.XML with no null check.
                  healthCareServiceLocationInformation = new C023();
                  relatedCausesInformation = new C024();
                  // The codes after the two composites are plain strings too. Nothing here checks
                  // them against a code list, so any text assigned is written.
                  levelOfServiceCode = string.Empty;
                  currentHealthConditionCode = string.Empty;
                  prognosisCode = string.Empty;
                  releaseOfInformationCode = string.Empty;
                  delayReasonCode = string.Empty;
                                        }

                          private string requestCategoryCode;
                                    private string certificationTypeCode;
                                    private string serviceTypeCode;
                                    /// <summary>
                                    /// The two composite fields sit between the service type code
                                    /// and the level of service code, and the XML getter writes
                                    /// them in that same position.
                                    /// </summary>
                                    private C023 healthCareServiceLocationInformation;
                                    private C024 relatedCausesInformation;
                                    private string levelOfServiceCode;
                                    private string currentHealthConditionCode;
                                    private string prognosisCode;
                                    private string releaseOfInformationCode;
                                    private string delayReasonCode;

                          //Properties

                /// <summary>
                /// requestCategoryCode
                /// </summary>
                public string RequestCategoryCode
                {
                get 
                  {
                    return requestCategoryCode;
                  }
                  set 
                  {
                    requestCategoryCode = value;
                  }
                }

                                                                /// <summary>
                                /// certificationTypeCode
                                /// </summary>
                                public string CertificationTypeCode
                                {
                                get 
                                  {
                                    return certificationTypeCode;
                                  }
                                  set 
                                  {
                                    certificationTypeCode = value;
                                  }
                                }

                                                                                /// <summary>
                                                /// serviceTypeCode
                                                /// </summary>
                                                public string ServiceTypeCode
                                                {
                                                get 
                                                  {
                                                    return serviceTypeCode;
                                                  }
                                                  set 
                                                  {
                                                    serviceTypeCode = value;
                                                  }
                                                }

                                                                                                /// <summary>
                                                                /// healthCareServiceLocationInformation
                                                                /// </summary>
                                                                public C023 HealthCareServiceLocationInformation
                                                                {
                                                                get 
                                                                  {
                                                                    return healthCareServiceLocationInformation;
                                                                  }
                                                                  // The composite is stored as given. Assigning null
                                                                  // here makes the XML getter throw
                                                                  // NullReferenceException when it reads this field's
                                                                  // XML.
                                                                  set 
                                                                  {
                                                                    healthCareServiceLocationInformation = value;
                                                                  }
                                                                }

                                                                                                                                /// <summary>
                                                                                /// relatedCausesInformation
                                                                                /// </summary>
                                                                                public C024 RelatedCausesInformation
                                                                                {
                                                                                get 
                                                                                  {
                                                                                    return relatedCausesInformation;
                                                                                  }
                                                                                  // As with the location composite, a null assigned
                                                                                  // here makes the XML getter throw when it reads
                                                                                  // relatedCausesInformation.XML.
                                                                                  set 
                                                                                  {
                                                                                    relatedCausesInformation = value;
                                                                                  }
                                                                                }

                                                                                                                                                /// <summary>
                                                                /// levelOfServiceCode
                                                                /// </summary>
                                                                public string LevelOfServiceCode
                                                                {
                                                                get 
                                                                  {
                                                                    return levelOfServiceCode;
                                                                  }
                                                                  set 
                                                                  {
                                                                    levelOfServiceCode = value;
                                                                  }
                                                                }

                                                                                                /// <summary>
                                                                /// currentHealthConditionCode
                                                                /// </summary>
                                                                public string CurrentHealthConditionCode
                                                                {
                                                                get 
                                                                  {
                                                                    return currentHealthConditionCode;
                                                                  }
                                                                  set 
                                                                  {
                                                                    currentHealthConditionCode = value;
                                                                  }
                                                                }

                                                                                                /// <summary>
                                                                /// prognosisCode
                                                                /// </summary>
                                                                public string PrognosisCode
                                                                {
                                                                get 
                                                                  {
                                                                    return prognosisCode;
                                                                  }
                                                                  set 
                                                                  {
                                                                    prognosisCode = value;
                                                                  }
                                                                }

                                                                                                /// <summary>
                                                                /// releaseOfInformationCode
                                                                /// </summary>
                                                                public string ReleaseOfInformationCode
                                                                {
                                                                get 
                                                                  {
                                                                    return releaseOfInformationCode;
                                                                  }
                                                                  set 
                                                                  {
                                                                    releaseOfInformationCode = value;
                                                                  }
                                                                }

                                                                                                /// <summary>
                                                                /// delayReasonCode
                                                                /// </summary>
                                                                public string DelayReasonCode
                                                                {
                                                                get 
                                                                  {
                                                                    return delayReasonCode;
                                                                  }
                                                                  set 
                                                                  {
                                                                    delayReasonCode = value;
                                                                  }
                                                                }

                              /// <summary>
                              /// XML Data Format
                              /// </summary>
                              public override string XML
                              {
                                get
                                {
                                  // Elements follow the field order, not the order the values were
                                  // set. For example, RequestCategoryCode "HS" and ServiceTypeCode
                                  // "1" give
                                  // <HEALTH_CARE_SERVICES_REVIEW_INFORMATION><REQUEST_CATEGORY_CODE>HS</REQUEST_CATEGORY_CODE><SERVICE_TYPE_CODE>1</SERVICE_TYPE_CODE></HEALTH_CARE_SERVICES_REVIEW_INFORMATION>,
                                  // with the composite elements between them and the level of
                                  // service code only when their XML is non-empty.
                                  StringBuilder xmlObject = new StringBuilder("<HEALTH_CARE_SERVICES_REVIEW_INFORMATION>");

                                  // IsNullOrEmpty treats null and "" alike, so either one drops
                                  // the element. A value made only of spaces still produces one.
                                  if (!string.IsNullOrEmpty(requestCategoryCode))
                                  {
                                    xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "REQUEST_CATEGORY_CODE", requestCategoryCode);
                                  }

                                  // Only a non-empty certification type code is written. Leaving
                                  // it empty removes the element rather than writing an empty tag.
                                  if (!string.IsNullOrEmpty(certificationTypeCode))
                                  {
                                    xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "CERTIFICATION_TYPE_CODE", certificationTypeCode);
                                  }

                                  if (!string.IsNullOrEmpty(serviceTypeCode))
                                  {
                                    xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "SERVICE_TYPE_CODE", serviceTypeCode);
                                  }

                                  // The composite's own XML goes inside a
                                  // HEALTH_CARE_SERVICE_LOCATION_INFORMATION wrapper, which gives
                                  // two levels of nesting. When C023 returns an empty string, the
                                  // wrapper is left out too.
                                  if (!string.IsNullOrEmpty(healthCareServiceLocationInformation.XML))
                                  {
                                    xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "HEALTH_CARE_SERVICE_LOCATION_INFORMATION", healthCareServiceLocationInformation.XML);
                                  }

                                  // Related causes are wrapped the same way in
                                  // RELATED_CAUSES_INFORMATION, and they are left out when C024
                                  // returns an empty string.
                                  if (!string.IsNullOrEmpty(relatedCausesInformation.XML))
                                  {
                                    xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "RELATED_CAUSES_INFORMATION", relatedCausesInformation.XML);
                                  }

                                  // The remaining codes follow the two composites in field order,
                                  // one element each, and each is skipped when null or empty.
                                  if (!string.IsNullOrEmpty(levelOfServiceCode))
                                  {
                                    xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "LEVEL_OF_SERVICE_CODE", levelOfServiceCode);
                                  }

                                  if (!string.IsNullOrEmpty(currentHealthConditionCode))
                                  {
                                    xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "CURRENT_HEALTH_CONDITION_CODE", currentHealthConditionCode);
                                  }

                                  if (!string.IsNullOrEmpty(prognosisCode))
                                  {
                                    xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "PROGNOSIS_CODE", prognosisCode);
                                  }

                                  if (!string.IsNullOrEmpty(releaseOfInformationCode))
                                  {
                                    xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "RELEASE_OF_INFORMATION_CODE", releaseOfInformationCode);
                                  }

                                  // The delay reason code is the last element inside the wrapper,
                                  // so anything that reads by position finds it at the end.
                                  if (!string.IsNullOrEmpty(delayReasonCode))
                                  {
                                    xmlObject.AppendFormat(@"<{0}>{1}</{0}>", "DELAY_REASON_CODE", delayReasonCode);
                                  }

                                  // The closing tag is always appended, so an untouched UM still
                                  // yields the wrapper pair, plus any composite XML.
                                  xmlObject.Append("</HEALTH_CARE_SERVICES_REVIEW_INFORMATION>");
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
