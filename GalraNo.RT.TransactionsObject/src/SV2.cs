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
    /// SV2 Institutional Service Line (0300 Loop/SV2)
    /// 
    /// 1) This SV2 segment is used for the ad hoc reporting of institutional encounter data.
    /// 2) Use this segment for reporting inpatient and outpatient charges. This is used for all charges associated with a room and board charge.
    /// 3) When reporting the professional service line item (SV2-01) segment for orders, these values will not be populated (i.e., there are no CPT, ICD-9, unit values, etc)
    /// </summary>
    [Serializable()]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class SV2 : X12Item, iSV2
    {
        #region Private Properties

        private string productServiceId;
        private C003 compositeMedicalProcedureIdentifier;
        private string monetaryAmount;
        private string unitOrBasisForMeasurementCode;
        private string quantity;
        private string unitRate;
        private string monetaryAmount2;
        private string yesNoConditionOrResponseCode; 
        private string nursingHomeResidentialStatusCode;
        private string levelOfCareCode;
        #endregion

        #region Constructor

        /// <summary>
        /// The procedure composite is created so the XML getter can read its text directly. Every
        /// other element starts empty and is omitted until set.
        /// </summary>
        public SV2()
        {
            productServiceId = string.Empty;
            compositeMedicalProcedureIdentifier = new C003();
            monetaryAmount = string.Empty;
            unitOrBasisForMeasurementCode = string.Empty;
            quantity = string.Empty;
            unitRate = string.Empty;
            monetaryAmount2 = string.Empty;
            yesNoConditionOrResponseCode = string.Empty;
            nursingHomeResidentialStatusCode = string.Empty;
            levelOfCareCode = string.Empty;
        }
        # endregion

        #region Public Properties

        /// <summary>
        /// Format: ID
        /// Min Length: 4
        /// Max Length: 4
        /// 
        /// Coding values are assigned by the University HealthSystem Consortium (UHC). This is based on a 4-digit numbering scheme. The first 3 digits are
        /// UHC-suggested revenue code categories:
        /// 
        /// 000 Valid Revenue
        /// 010 Room/bed (medical) - general
        /// 011 Room/bed (medical) - R&B semi-private
        /// 012 Room/bed (medical) - R&B private
        /// 020 Room and board
        /// 021 Room and board central facility only
        /// 022 Room and board nursery
        /// 023 Room and board nursing facility
        /// 024 Room and board chemical dependency residential care
        /// 025 Room and board hospice
        /// 026 Room and board nursing facility
        /// 027 Room and board - covered (SNF)
        /// 028 Room and board - covered (ICF)
        /// 029 Room and board - covered (swing bed) SNF
        /// 030 Ancillary service
        /// 031 24-hour intensive home care nursing
        /// 032 24-hour intensive home care aide
        /// 033 Home health care - part-time or intermittent home nursing care and home aide services
        /// 038 Home health care - part-time or intermittent home nursing care and home aide services
        /// 045 Emergency room - general classification
        /// 050 Physical therapy
        /// 051 Physical therapy - outpatient
        /// 052 Physical therapy - home care
        /// 056 Physical therapy - lower extremity prosthetics
        /// 057 Physical therapy - upper extremity prosthetics
        /// 058 Occupational therapy
        /// 059 Occupational therapy - outpatient
        /// 060 Occupational therapy - home care
        /// 061 Speech-language pathology
        /// 062 Speech-language pathology - outpatient
        /// 063 Speech-language pathology - home care
        /// 064 Enterostomal therapy
        /// 065 Respiratory (pulmonary) therapy
        /// 066 Physical medicine - rehabilitation
        /// 067 Physical medicine - rehabilitation (medicare)
        /// 070 Pulmonary function
        /// 071 Pulmonary therapy/respiratory therapy - general
        /// 072 Pulmonary therapy/respiratory therapy - inhalation therapy
        /// 073 Pulmonary therapy/respiratory therapy - hyperbaric oxygen therapy
        /// 074 Pulmonary therapy/respiratory therapy - pulmonary (diagnostic)
        /// 075 Pulmonary therapy/respiratory therapy - pulmonary (treatment)
        /// 076 Pulmonary therapy/respiratory therapy -other respiratory
        /// 080 Cardiology
        /// 081 Cardiology diagnostic - general
        /// 082 Cardiology diagnostic - cardiac electrophysiology)
        /// 087 EKG/ECG (electrocardiogram)
        /// 088 EEG (electro-encephalogram)
        /// 089 Heart sounds
        /// 090 Laboratory
        /// 091 Laboratory - general
        /// 099 Radiology - diagnostic
        /// **REQUIRED
        /// </summary>
        public String ProductServiceId
        {
            // Kept as a string, so leading zeros in the four-digit revenue code survive. No length
            // or category check is made here.
            get { return productServiceId; }
            set { productServiceId = value; }
        }

        /// <summary>
        /// Format: AN
        /// Min Length: 2
        /// Max Length: 2
        /// 
        /// [O] 003
        /// </summary>
        public C003 CompositeMedicalProcedureIdentifier
        {
            // Replacing the composite with null makes the XML getter throw, because it reads the
            // composite's XML without a check.
            get { return compositeMedicalProcedureIdentifier; }
            set { compositeMedicalProcedureIdentifier = value; }
        }

        /// <summary>
        /// Format: R
        /// Min Length: 1
        /// Max Length: 8
        /// 
        /// **REQUIRED
        /// </summary>
        public String MonetaryAmount
        {
            get { return monetaryAmount; }
            set { monetaryAmount = value; }
        }

        /// <summary>
        /// Format: AN
        /// Min Length: 2
        /// Max Length: 2
        /// 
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
        /// 
        /// Numeric value of quantity
        /// </summary>
        public String Quantity
        {
            get { return quantity; }
            set { quantity = value; }
        }

        /// <summary>
        /// Format: N2
        /// Min Length: 1
        /// Max Length: 9
        /// </summary>
        public String UnitRate
        {
            // The unit rate is stored as text and written exactly as given. No decimal formatting
            // is applied.
            get { return unitRate; }
            set { unitRate = value; }
        }

        /// <summary>
        /// Format: R
        /// Min Length: 1
        /// Max Length: 8
        /// 
        /// </summary>
        public String MonetaryAmount2
        {
            get { return monetaryAmount2; }
            set { monetaryAmount2 = value; }
        }

        /// <summary>
        /// Format: ID
        /// Min Length: 1
        /// Max Length: 1
        /// 
        /// Code indicating a Yes or No condition or response
        /// </summary>
        public String YesNoConditionOrResponseCode
        {
            get { return yesNoConditionOrResponseCode; }
            set { yesNoConditionOrResponseCode = value; }
        }

        /// <summary>
        /// Format: ID
        /// Min Length: 2
        /// Max Length: 2
        /// 
        /// Nursing Home Residential Status Code
        /// </summary>
        public String NursingHomeResidentialStatusCode
        {
            get { return nursingHomeResidentialStatusCode; }
            set { nursingHomeResidentialStatusCode = value; }
        }

        /// <summary>
        /// Format: AN
        /// Min Length: 2
        /// Max Length: 2
        /// 
        /// Level of Care Code
        /// </summary>
        public String LevelOfCareCode
        {
            get { return levelOfCareCode; }
            set { levelOfCareCode = value; }
        }

        /// <summary>
        /// Builds the xml for this object
        /// </summary>
        public override string XML
        {
            // Emits the institutional line in a fixed order: revenue code, procedure composite,
            // charge, unit, quantity, rate, second amount, yes/no code, nursing-home status, then
            // level of care. Null or empty values are skipped.
            get
            {
                //start XML string and add main node for group
                StringBuilder xml = new StringBuilder("<INSTITUTIONAL_SERVICE_LINE>");
                //add data elements and extended properties
                if (!String.IsNullOrEmpty(productServiceId))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "PRODUCT_SERVICE_ID", productServiceId);
                }
                // The procedure composite is included only when it renders non-empty text. That
                // text is nested unchanged.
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
                if (!String.IsNullOrEmpty(unitRate))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "UNIT_RATE", unitRate);
                }
                if (!String.IsNullOrEmpty(monetaryAmount2))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "MONETARY_AMOUNT2", monetaryAmount2);
                }
                if (!String.IsNullOrEmpty(yesNoConditionOrResponseCode))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "YES_NO_CONDITION_OR_RESPONSE_CODE", yesNoConditionOrResponseCode);
                }
                // This reads through the property, whose getter returns the field as is, so the
                // result matches reading the field directly.
                if (!String.IsNullOrEmpty(NursingHomeResidentialStatusCode))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "NURSING_HOME_RESIDENTIAL_STATUS_CODE", NursingHomeResidentialStatusCode);
                }
                if (!String.IsNullOrEmpty(levelOfCareCode))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "LEVEL_OF_CARE_CODE", levelOfCareCode);
                }
                // Close main node
                xml.Append("</INSTITUTIONAL_SERVICE_LINE>");

                // A new string is built on each read, so property changes appear on the next read.
                return xml.ToString();
            }
        }

        public List<string> DataElements
        {
            // Delegates to the base-class helper on every access.
            get { return RetrieveProperties(this); }
        }

        # endregion
    }
}
