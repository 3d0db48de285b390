using System;
using System.Pegasus.Common;
using System.Pegasus.Common.Object;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using System.Collections.Generic;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// SV1 Professional Service (3030 Loop/SV1)
    /// 
    /// 1) This SV1 segment is used for the ad hoc reporting of health care professional provider type encounter data.
    /// 2) When reporting the professional service line item (SV1-01) segment for orders, these values will not be populated (i.e., there are no CPT, ICD-10, unit values, etc)
    /// </summary>
    [Serializable]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class SV1 : X12Item, iSV1
    {
        #region Private Properties

        private C003 compositeMedicalProcedureIdentifier;
        private string monetaryAmount;
        private string unitOrBasisForMeasurementCode;
        private string quantity;
        private string facilityCodeValue;
        private string serviceTypeCode;
        private C004 compositeDiagnosisCodePointer;
        private string monetaryAmount2;
        private string yesNoConditionOrResponseCode;
        private string multipleProcedureCode;
        private string yesNoConditionOrResponseCode2;
        private string yesNoConditionOrResponseCode3;
        private string reviewCode;
        private string nationalOrLocalAssignedReviewValue;
        private string copayStatusCode;
        private string healthCareProfessionalShortageAreaCode;
        private string referenceIdentification;
        private string postalCode;
        private string monetaryAmount3;
        private string levelOfCareCode;
        private string providerAgreementCode;
        #endregion

        #region Constructor

        /// <summary>
        /// Both composites are created up front because the XML getter reads their XML without a
        /// null check. Assigning null to either composite property makes that getter throw. The
        /// string elements start empty and are omitted until set.
        /// </summary>
        public SV1()
        {
            // The procedure composite is the first child written. When it renders no text, the
            // service line has no procedure element at all.
            compositeMedicalProcedureIdentifier = new C003();
            monetaryAmount = string.Empty;
            unitOrBasisForMeasurementCode = string.Empty;
            quantity = string.Empty;
            facilityCodeValue = string.Empty;
            serviceTypeCode = string.Empty;
            compositeDiagnosisCodePointer = new C004();
            monetaryAmount2 = string.Empty;
            yesNoConditionOrResponseCode = string.Empty;
            multipleProcedureCode = string.Empty;
            yesNoConditionOrResponseCode2 = string.Empty;
            yesNoConditionOrResponseCode3 = string.Empty;
            reviewCode = string.Empty;
            nationalOrLocalAssignedReviewValue = string.Empty;
            copayStatusCode = string.Empty;
            healthCareProfessionalShortageAreaCode = string.Empty;
            referenceIdentification = string.Empty;
            postalCode = string.Empty;
            monetaryAmount3 = string.Empty;
            levelOfCareCode = string.Empty;
            providerAgreementCode = string.Empty;
        }
        # endregion

        #region Public Properties

        /// <summary>
        /// Format: ID
        /// Min Length: 2
        /// Max Length: 2
        /// 
        /// Composite Medical Procedure Identifier
        /// 
        /// This is a composite of CPT codes.  The first code will always be the unit code defined by the processor.
        /// 
        /// [O] 003
        /// **REQUIRED
        /// </summary>
        public C003 CompositeMedicalProcedureIdentifier
        {
            // The setter replaces the whole composite object. The new object must not be null, or
            // rendering fails.
            get { return compositeMedicalProcedureIdentifier; }
            set { compositeMedicalProcedureIdentifier = value; }
        }

        /// <summary>
        /// Format: R
        /// Min Length: 1
        /// Max Length: 8
        /// 
        /// Monetary Amount ID 782
        /// 
        /// [M] Monetary amount
        /// **REQUIRED
        /// </summary>
        public String MonetaryAmount
        {
            // Amounts stay as strings so they are written exactly as supplied. Nothing here
            // parses, rounds or checks them against the 8-character limit.
            get { return monetaryAmount; }
            set { monetaryAmount = value; }
        }

        /// <summary>
        /// Format: AN
        /// Min Length: 2
        /// Max Length: 2
        /// 
        /// Common Code Representing a Unit of Measure
        /// 
        /// [M] Code identifying the basis for a unit count.
        /// **REQUIRED
        /// </summary>

        public String UnitOrBasisForMeasurementCode
        {
            get { return unitOrBasisForMeasurementCode; }
            set { unitOrBasisForMeasurementCode = value; }
        }

        /// <summary>
        /// Format: R
        /// Min Length: 1
        /// Max Length: 15
        /// [O] Numeric value of quantity
        /// **REQUIRED
        /// </summary>
        public String Quantity
        {
            // Quantity is also a raw string. Zero is written as given, while an empty value is
            // omitted.
            get { return quantity; }
            set { quantity = value; }
        }

        /// <summary>
        /// Format: AN
        /// Min Length: 1
        /// Max Length: 2
        /// 
        /// Facility Code Value
        /// 
        /// [O] Code identifying the type of facility in which a service was rendered
        /// </summary>
        public String FacilityCodeValue
        {
            get { return facilityCodeValue; }
            set { facilityCodeValue = value; }
        }

        /// <summary>
        /// Patient status code
        /// Format: ID; Min length: 2 Max length: 2
        /// </summary>
        public String ServiceTypeCode
        {
            get { return serviceTypeCode; }
            set { serviceTypeCode = value; }
        }

        /// <summary>
        /// Format: ID
        /// Min Length: 0
        /// Max Length: 0
        /// 
        /// Composite Diagnosis Code Pointer
        /// 
        /// [O] 004
        /// </summary>
        public C004 CompositeDiagnosisCodePointer
        {
            // The same null rule as the procedure composite applies: the XML getter dereferences
            // this object directly.
            get { return compositeDiagnosisCodePointer; }
            set { compositeDiagnosisCodePointer = value; }
        }

        /// <summary>
        /// Format: ID
        /// Min Length: 0
        /// Max Length: 0
        /// 
        /// [O] Monetary amount
        /// </summary>
        public String MonetaryAmount2
        {
            // The three amounts and the three yes/no codes are separate fields with separate tags,
            // numbered 2 and 3 in the output. Setting one has no effect on the others.
            get { return monetaryAmount2; }
            set { monetaryAmount2 = value; }
        }

        /// <summary>
        /// Format: ID
        /// Min Length: 1
        /// Max Length: 1
        /// 
        /// [O] Code indicating a Yes or No condition or response
        /// </summary>
        public String YesNoConditionOrResponseCode
        {
            get { return yesNoConditionOrResponseCode; }
            set { yesNoConditionOrResponseCode = value; }
        }

        /// <summary>
        /// Format: ID
        /// Min Length: 1
        /// Max Length: 1
        /// 
        /// [O] Code indicating whether or not multiple surgical procedures were performed
        /// </summary>
        public String MultipleProcedureCode
        {
            get { return multipleProcedureCode; }
            set { multipleProcedureCode = value; }
        }

        /// <summary>
        /// Format: ID
        /// Min Length: 1
        /// Max Length: 1
        /// 
        /// [O] Code indicating a Yes or No condition or response
        /// </summary>
        public String YesNoConditionOrResponseCode2
        {
            get { return yesNoConditionOrResponseCode2; }
            set { yesNoConditionOrResponseCode2 = value; }
        }

        /// <summary>
        /// Format: ID
        /// Min Length: 1
        /// Max Length: 1
        /// 
        /// [O] Code indicating a Yes or No condition or response
        /// </summary>
        public String YesNoConditionOrResponseCode3
        {
            get { return yesNoConditionOrResponseCode3; }
            set { yesNoConditionOrResponseCode3 = value; }
        }

        /// <summary>
        /// Format: ID
        /// Min Length: 2
        /// Max Length: 2
        /// 
        /// [O]Code identifying the results of the service review or adjudication for a service
        /// </summary>
        public String ReviewCode
        {
            get { return reviewCode; }
            set { reviewCode = value; }
        }

        /// <summary>
        /// Format: AN
        /// Min Length: 1
        /// Max Length: 48
        /// 
        /// [O]The value for the referenced review process or District
        /// </summary>
        public String NationalOrLocalAssignedReviewValue
        {
            get { return nationalOrLocalAssignedReviewValue; }
            set { nationalOrLocalAssignedReviewValue = value; }
        }

        /// <summary>
        /// Format: ID
        /// Min Length: 1
        /// Max Length: 1
        /// 
        /// [O] Code identifying the copayment status of a health care service or claim
        /// </summary>
        public String CopayStatusCode
        {
            get { return copayStatusCode; }
            set { copayStatusCode = value; }
        }

        /// <summary>
        /// Format: ID
        /// Min Length: 1
        /// Max Length: 1
        /// 
        /// [O] Code indicating whether or not to apply the provider&#39;s health care professional shortage area
        /// </summary>
        public String HealthCareProfessionalShortageAreaCode
        {
            get { return healthCareProfessionalShortageAreaCode; }
            set { healthCareProfessionalShortageAreaCode = value; }
        }

        /// <summary>
        /// Format: AN
        /// Min Length: 1
        /// Max Length: 30
        /// 
        /// [O] Reference information as defined for a particular Transaction Set or as specified by the Reference Identification Qualifier
        /// </summary>
        public String ReferenceIdentification
        {
            get { return referenceIdentification; }
            set { referenceIdentification = value; }
        }

        /// <summary>
        /// Format: AN
        /// Min Length: 1
        /// Max Length: 13
        /// 
        /// [O] Code defining international postal zone code excluding punctuation and blanks (zip code for United States)
        /// </summary>
        public String PostalCode
        {
            get { return postalCode; }
            set { postalCode = value; }
        }

        /// <summary>
        /// Format: R
        /// Min Length: 1
        /// Max Length: 8
        /// 
        /// [O] Monetary amount
        /// </summary>
        public String MonetaryAmount3
        {
            get { return monetaryAmount3; }
            set { monetaryAmount3 = value; }
        }

        /// <summary>
        /// Format: AN
        /// Min Length: 2
        /// Max Length: 2
        /// 
        /// [O] Code identifying the level of service
        /// </summary>
        public String LevelOfCareCode
        {
            get { return levelOfCareCode; }
            set { levelOfCareCode = value; }
        }

        /// <summary>
        /// Format: AN
        /// Min Length: 1
        /// Max Length: 25
        /// 
        /// [O] Code identifying the provider agreement
        /// </summary>
        public String ProviderAgreementCode
        {
            get { return providerAgreementCode; }
            set { providerAgreementCode = value; }
        }

        /// <summary>
        /// Builds the xml for this object
        /// </summary>
        public override string XML
        {
            // Writes up to twenty-one children in a fixed order that matches the field order: the
            // procedure composite, charge, unit, quantity, facility, service type, diagnosis
            // pointer, then the optional elements. Only non-empty values are written, and they are
            // not escaped.
            get
            {
                //start XML string and add main node for group
                StringBuilder xml = new StringBuilder("<PROFESSIONAL_SERVICE>");
                //add data elements and extended properties
                if (!String.IsNullOrEmpty(compositeMedicalProcedureIdentifier.XML))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "COMPOSITE_MEDICAL_PROCEDURE_IDENTIFIER", compositeMedicalProcedureIdentifier.XML);
                }
                if (!String.IsNullOrEmpty(monetaryAmount))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "MONETARY_AMOUNT", monetaryAmount);
                }
                if (!String.IsNullOrEmpty(unitOrBasisForMeasurementCode))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "UNIT_OR_BASIS_FOR_MEASUREMENT_CODE", unitOrBasisForMeasurementCode);
                }
                if (!String.IsNullOrEmpty(quantity))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "QUANTITY", quantity);
                }
                if (!String.IsNullOrEmpty(facilityCodeValue))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "FACILITY_CODE_VALUE", facilityCodeValue);
                }
                if (!String.IsNullOrEmpty(serviceTypeCode))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "SERVICE_TYPE_CODE", serviceTypeCode);
                }
                // The diagnosis pointer composite is nested only when its own XML text is
                // non-empty.
                if (!String.IsNullOrEmpty(compositeDiagnosisCodePointer.XML))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "COMPOSITE_DIAGNOSIS_CODE_POINTER", compositeDiagnosisCodePointer.XML);
                }
                if (!String.IsNullOrEmpty(monetaryAmount2))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "MONETARY_AMOUNT2", monetaryAmount2);
                }
                if (!String.IsNullOrEmpty(yesNoConditionOrResponseCode))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "YES_NO_CONDITION_OR_RESPONSE_CODE", yesNoConditionOrResponseCode);
                }
                if (!String.IsNullOrEmpty(multipleProcedureCode))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "MULTIPLE_PROCEDURE_CODE", multipleProcedureCode);
                }
                if (!String.IsNullOrEmpty(yesNoConditionOrResponseCode2))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "YES_NO_CONDITION_OR_RESPONSE_CODE2", yesNoConditionOrResponseCode2);
                }
                if (!String.IsNullOrEmpty(yesNoConditionOrResponseCode3))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "YES_NO_CONDITION_OR_RESPONSE_CODE3", yesNoConditionOrResponseCode3);
                }
                if (!String.IsNullOrEmpty(reviewCode))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "REVIEW_CODE", reviewCode);
                }
                if (!String.IsNullOrEmpty(nationalOrLocalAssignedReviewValue))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "NATIONAL_OR_LOCAL_ASSIGNED_REVIEW_VALUE", nationalOrLocalAssignedReviewValue);
                }
                if (!String.IsNullOrEmpty(copayStatusCode))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "COPAY_STATUS_CODE", copayStatusCode);
                }
                if (!String.IsNullOrEmpty(healthCareProfessionalShortageAreaCode))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "HEALTH_CARE_PROFESSIONAL_SHORTAGE_AREA_CODE", healthCareProfessionalShortageAreaCode);
                }
                if (!String.IsNullOrEmpty(referenceIdentification))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "REFERENCE_IDENTIFICATION", referenceIdentification);
                }
                if (!String.IsNullOrEmpty(postalCode))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "POSTAL_CODE", postalCode);
                }
                if (!String.IsNullOrEmpty(monetaryAmount3))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "MONETARY_AMOUNT3", monetaryAmount3);
                }
                if (!String.IsNullOrEmpty(levelOfCareCode))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "LEVEL_OF_CARE_CODE", levelOfCareCode);
                }
                if (!String.IsNullOrEmpty(providerAgreementCode))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "PROVIDER_AGREEMENT_CODE", providerAgreementCode);
                }

                // Close main node
                xml.Append("</PROFESSIONAL_SERVICE>");

                // When nothing is set, only the wrapper tags are returned.
                return xml.ToString();
            }
        }

        public List<string> DataElements
        {
            // Delegates to the base-class helper each time it is read.
            get { return RetrieveProperties(this); }
        }

        # endregion
    }
}
