using System;
using System.Runtime.InteropServices;
using System.Collections.Generic;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// A CR2 contains the chiropractic certification conditions for a patient.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), Serializable]
    public class CR2 : X12Item, iCR2
    {
        /// <summary>
        /// Every field is kept as text and starts empty, so XML can skip any field that was never
        /// set.
        /// </summary>
        private string count;
        private string quantity1;
        private string subluxationLevelCode1;
        private string subluxationLevelCode2;
        private string unitOrBasisForMeasurementCode;
        private string quantity2;
        private string quantity3;
        private string natureOfConditionCode;
        private string yesNoConditionOrResponseCode1;
        private string description1;
        private string description2;
        private string yesNoConditionOrResponseCode2;

        /// <summary>Constructs a new instance of the CR2 object.</summary>
        public CR2()
        {
            // All fields start as string.Empty instead of null, so an untouched instance renders
            // only the wrapper tags.
            count = string.Empty;
            quantity1 = string.Empty;
            subluxationLevelCode1 = string.Empty;
            subluxationLevelCode2 = string.Empty;
            unitOrBasisForMeasurementCode = string.Empty;
            quantity2 = string.Empty;
            quantity3 = string.Empty;
            natureOfConditionCode = string.Empty;
            yesNoConditionOrResponseCode1 = string.Empty;
            description1 = string.Empty;
            description2 = string.Empty;
            yesNoConditionOrResponseCode2 = string.Empty;
        }
        /// <summary>
        /// Gets or sets The Count.
        /// </summary>
        public string Count { get { return count; } set { count = value; } }

        /// <summary>
        /// Gets or sets The Quantity (1).
        /// </summary>
        public string Quantity1 { get { return quantity1; } set { quantity1 = value; } }

        /// <summary>
        /// Gets or sets The Subluxation Level Code (1).
        /// </summary>
        public string SubluxationLevelCode1 { get { return subluxationLevelCode1; } set { subluxationLevelCode1 = value; } }

        /// <summary>
        /// Gets or sets The Subluxation Level Code (2).
        /// </summary>
        public string SubluxationLevelCode2 { get { return subluxationLevelCode2; } set { subluxationLevelCode2 = value; } }

        /// <summary>
        /// Gets or sets The Unit or Basis for Measurement Code.
        /// </summary>
        public string UnitOrBasisForMeasurementCode { get { return unitOrBasisForMeasurementCode; } set { unitOrBasisForMeasurementCode = value; } }

        /// <summary>
        /// Gets or sets The Quantity (2).
        /// </summary>
        public string Quantity2 { get { return quantity2; } set { quantity2 = value; } }

        /// <summary>
        /// Gets or sets The Quantity (3).
        /// </summary>
        public string Quantity3 { get { return quantity3; } set { quantity3 = value; } }

        /// <summary>
        /// Gets or sets The Nature of Condition Code.
        /// </summary>
        public string NatureOfConditionCode { get { return natureOfConditionCode; } set { natureOfConditionCode = value; } }

        /// <summary>
        /// Gets or sets The Yes/No Condition or Response Code (1).
        /// </summary>
        public string YesNoConditionOrResponseCode1 { get { return yesNoConditionOrResponseCode1; } set { yesNoConditionOrResponseCode1 = value; } }

        /// <summary>
        /// Gets or sets The Description (1).
        /// </summary>
        public string Description1 { get { return description1; } set { description1 = value; } }

        /// <summary>
        /// Gets or sets The Description (2).
        /// </summary>
        public string Description2 { get { return description2; } set { description2 = value; } }

        /// <summary>
        /// Gets or sets The Yes/No Condition or Response Code (2).
        /// </summary>
        public string YesNoConditionOrResponseCode2 { get { return yesNoConditionOrResponseCode2; } set { yesNoConditionOrResponseCode2 = value; } }

        /// <summary>
        ///  Gets a XML Serialized object.
        /// </summary>
        public override string XML
        {
            // Each element is written only when its field is neither null nor empty, so a field
            // set to null renders the same as one never set.
            get
            {
                // The wrapper element opens first and closes last. With no fields filled the
                // result is "<CHIROPRACTIC_CERTIFICATION></CHIROPRACTIC_CERTIFICATION>".
                StringBuilder x = new StringBuilder("<CHIROPRACTIC_CERTIFICATION>");

                // Elements appear in the order of these checks. Moving a check changes the order
                // of the child elements in the output.
                if (!string.IsNullOrEmpty(count))
                    x.AppendFormat("<{0}>{1}</{0}>", "COUNT", count);

                if (!string.IsNullOrEmpty(quantity1))
                    x.AppendFormat("<{0}>{1}</{0}>", "QUANTITY1", quantity1);

                if (!string.IsNullOrEmpty(subluxationLevelCode1))
                    x.AppendFormat("<{0}>{1}</{0}>", "SUBLUXATION_LEVEL_CODE1", subluxationLevelCode1);

                if (!string.IsNullOrEmpty(subluxationLevelCode2))
                    x.AppendFormat("<{0}>{1}</{0}>", "SUBLUXATION_LEVEL_CODE2", subluxationLevelCode2);

                if (!string.IsNullOrEmpty(unitOrBasisForMeasurementCode))
                    x.AppendFormat("<{0}>{1}</{0}>", "UNIT_OR_BASIS_FOR_MEASUREMENT_CODE", unitOrBasisForMeasurementCode);

                if (!string.IsNullOrEmpty(quantity2))
                    x.AppendFormat("<{0}>{1}</{0}>", "QUANTITY2", quantity2);

                if (!string.IsNullOrEmpty(quantity3))
                    x.AppendFormat("<{0}>{1}</{0}>", "QUANTITY3", quantity3);

                if (!string.IsNullOrEmpty(natureOfConditionCode))
                    x.AppendFormat("<{0}>{1}</{0}>", "NATURE_OF_CONDITION_CODE", natureOfConditionCode);

                if (!string.IsNullOrEmpty(yesNoConditionOrResponseCode1))
                    x.AppendFormat("<{0}>{1}</{0}>", "YES_NO_CONDITION_OR_RESPONSE_CODE1", yesNoConditionOrResponseCode1);

                if (!string.IsNullOrEmpty(description1))
                    x.AppendFormat("<{0}>{1}</{0}>", "DESCRIPTION1", description1);

                if (!string.IsNullOrEmpty(description2))
                    x.AppendFormat("<{0}>{1}</{0}>", "DESCRIPTION2", description2);

                if (!string.IsNullOrEmpty(yesNoConditionOrResponseCode2))
                    x.AppendFormat("<{0}>{1}</{0}>", "YES_NO_CONDITION_OR_RESPONSE_CODE2", yesNoConditionOrResponseCode2);

                // The closing tag must match the opening one set in the builder's constructor.
                x.Append("</CHIROPRACTIC_CERTIFICATION>");
                return x.ToString();
            }
        }

        /// <summary>
        /// Gets the data elements for this segment - used at runtime for reflection.
        /// </summary>
        public List<string> DataElements
        {
            // The list is built by RetrieveProperties from this instance each time it is read.
            get
            {
                return RetrieveProperties(this);
            }
        }
    }
}
