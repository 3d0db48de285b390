using System;
using System.Runtime.InteropServices;
using System.Collections.Generic;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// A CR1 contains the certification conditions for Ambulance Claims for a patient.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), Serializable]
    public class CR1 : X12Item, iCR1
    {
        /// <summary>
        /// Every field is kept as text and starts empty, so XML can skip any field that was never
        /// set.
        /// </summary>
        private string unitOrBasisForMeasurementCode1;
        private string weight;
        private string ambulanceTransportCode;
        private string ambulanceTransportReasonCode;
        private string unitOrBasisForMeasurementCode2;
        private string quantity;
        private string addressInformation1;
        private string addressInformation2;
        private string description1;
        private string description2;
        /// <summary>Constructs a new instance of the CR1 object.</summary>
        public CR1()
        {
            // Starting at string.Empty keeps the getters from returning null on a fresh instance.
            unitOrBasisForMeasurementCode1 = string.Empty;
            weight = string.Empty;
            ambulanceTransportCode = string.Empty;
            ambulanceTransportReasonCode = string.Empty;
            unitOrBasisForMeasurementCode2 = string.Empty;
            quantity = string.Empty;
            addressInformation1 = string.Empty;
            addressInformation2 = string.Empty;
            description1 = string.Empty;
            description2 = string.Empty;
        }
        /// <summary>
        /// Gets or sets The Unit or Basis For Measurement Code (1).
        /// </summary>
        public string UnitOrBasisForMeasurementCode1 { get { return unitOrBasisForMeasurementCode1; } set { unitOrBasisForMeasurementCode1 = value; } }

        /// <summary>
        /// Gets or sets The Weight.
        /// </summary>
        public string Weight { get { return weight; } set { weight = value; } }

        /// <summary>
        /// Gets or sets The Ambulance Transport Code.
        /// </summary>
        public string AmbulanceTransportCode { get { return ambulanceTransportCode; } set { ambulanceTransportCode = value; } }

        /// <summary>
        /// Gets or sets The Ambulance Transport Reason Code.
        /// </summary>
        public string AmbulanceTransportReasonCode { get { return ambulanceTransportReasonCode; } set { ambulanceTransportReasonCode = value; } }

        /// <summary>
        /// Gets or sets The Unit or Basis For Measurement Code (2).
        /// </summary>
        public string UnitOrBasisForMeasurementCode2 { get { return unitOrBasisForMeasurementCode2; } set { unitOrBasisForMeasurementCode2 = value; } }

        /// <summary>
        /// Gets or sets The Quantity.
        /// </summary>
        public string Quantity { get { return quantity; } set { quantity = value; } }

        /// <summary>
        /// Gets or sets The Address Information (1).
        /// </summary>
        public string AddressInformation1 { get { return addressInformation1; } set { addressInformation1 = value; } }

        /// <summary>
        /// Gets or sets The Address Information (2).
        /// </summary>
        public string AddressInformation2 { get { return addressInformation2; } set { addressInformation2 = value; } }

        /// <summary>
        /// Gets or sets The Description (1).
        /// </summary>
        public string Description1 { get { return description1; } set { description1 = value; } }

        /// <summary>
        /// Gets or sets The Description (2).
        /// </summary>
        public string Description2 { get { return description2; } set { description2 = value; } }

        /// <summary>
        ///  Gets a XML Serialized object.
        /// </summary>
        public override string XML
        {
            // Each child element is written only for a field that is neither null nor empty. With
            // no fields set, the result is just the empty AMBULANCE_CERTIFICATION wrapper.
            get
            {
                StringBuilder x = new StringBuilder("<AMBULANCE_CERTIFICATION>");

                // The order of these checks fixes the order of the child elements. For example, a
                // WEIGHT of 150 comes out as "<WEIGHT>150</WEIGHT>" right after the first
                // measurement code.
                if (!string.IsNullOrEmpty(unitOrBasisForMeasurementCode1))
                    x.AppendFormat("<{0}>{1}</{0}>", "UNIT_OR_BASIS_FOR_MEASUREMENT_CODE1", unitOrBasisForMeasurementCode1);

                if (!string.IsNullOrEmpty(weight))
                    x.AppendFormat("<{0}>{1}</{0}>", "WEIGHT", weight);

                if (!string.IsNullOrEmpty(ambulanceTransportCode))
                    x.AppendFormat("<{0}>{1}</{0}>", "AMBULANCE_TRANSPORT_CODE", ambulanceTransportCode);

                if (!string.IsNullOrEmpty(ambulanceTransportReasonCode))
                    x.AppendFormat("<{0}>{1}</{0}>", "AMBULANCE_TRANSPORT_REASON_CODE", ambulanceTransportReasonCode);

                if (!string.IsNullOrEmpty(unitOrBasisForMeasurementCode2))
                    x.AppendFormat("<{0}>{1}</{0}>", "UNIT_OR_BASIS_FOR_MEASUREMENT_CODE2", unitOrBasisForMeasurementCode2);

                if (!string.IsNullOrEmpty(quantity))
                    x.AppendFormat("<{0}>{1}</{0}>", "QUANTITY", quantity);

                if (!string.IsNullOrEmpty(addressInformation1))
                    x.AppendFormat("<{0}>{1}</{0}>", "ADDRESS_INFORMATION1", addressInformation1);

                if (!string.IsNullOrEmpty(addressInformation2))
                    x.AppendFormat("<{0}>{1}</{0}>", "ADDRESS_INFORMATION2", addressInformation2);

                if (!string.IsNullOrEmpty(description1))
                    x.AppendFormat("<{0}>{1}</{0}>", "DESCRIPTION1", description1);

                if (!string.IsNullOrEmpty(description2))
                    x.AppendFormat("<{0}>{1}</{0}>", "DESCRIPTION2", description2);


                // This closing tag has to stay paired with the one passed to the builder.
                x.Append("</AMBULANCE_CERTIFICATION>");
                return x.ToString();
            }
        }

        /// <summary>
        /// Gets the data elements for this segment - used at runtime for reflection.
        /// </summary>
        public List<string> DataElements
        {
            get
            {
                // The list is built from this instance's properties on each read.
                return RetrieveProperties(this);
            }
        }
    }
}
