/*
 * Carries eight text values describing a service-delivery pattern and renders them inside a
 * <HEALTH_CARE_SERVICE_DELIVERY> element. Each property is a direct read or write of a string
 * field that the constructor sets to empty. The XML getter appends one child element per non-empty
 * field in a fixed order, then closes the wrapper. Quantities and period counts stay as text, so
 * whatever string is stored is what the XML carries. DataElements hands the instance to the
 * inherited RetrieveProperties.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// ClassInterface None exposes the class to COM only through the iHSD interface.
    /// </summary>
    [Serializable]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class HSD : X12Item, iHSD
    {
        private string quantityQualifier;
        private string quantity;
        private string unitOrBasisForMeasurementCode;
        private string sampleSelectionModulus;
        private string timePeriodQualifier;
        private string numberOfPeriods;
        private string shipDeliveryOrCalendarPatternCode;
        private string shipDeliveryPatternTimeCode;

        /// <summary>
        /// Each field starts as string.Empty, so unset values are skipped by the XML getter without
        /// a separate flag.
        /// </summary>
        public HSD()
        {
            this.quantityQualifier = string.Empty;
            this.quantity = string.Empty;
            this.unitOrBasisForMeasurementCode = string.Empty;
            this.sampleSelectionModulus = string.Empty;
            this.timePeriodQualifier = string.Empty;
            this.numberOfPeriods = string.Empty;
            this.shipDeliveryOrCalendarPatternCode = string.Empty;
            this.shipDeliveryPatternTimeCode = string.Empty;
        }

        public string QuantityQualifier
        {
            get { return this.quantityQualifier; }
            set { this.quantityQualifier = value; }
        }

        public string Quantity
        {
            get { return this.quantity; }
            set { this.quantity = value; }
        }

        public string UnitOrBasisForMeasurementCode
        {
            get { return this.unitOrBasisForMeasurementCode; }
            set { this.unitOrBasisForMeasurementCode = value; }
        }

        public string SampleSelectionModulus
        {
            get { return this.sampleSelectionModulus; }
            set { this.sampleSelectionModulus = value; }
        }

        public string TimePeriodQualifier
        {
            get { return this.timePeriodQualifier; }
            set { this.timePeriodQualifier = value; }
        }

        public string NumberOfPeriods
        {
            get { return this.numberOfPeriods; }
            set { this.numberOfPeriods = value; }
        }

        public string ShipDeliveryOrCalendarPatternCode
        {
            get { return this.shipDeliveryOrCalendarPatternCode; }
            set { this.shipDeliveryOrCalendarPatternCode = value; }
        }

        public string ShipDeliveryPatternTimeCode
        {
            get { return this.shipDeliveryPatternTimeCode; }
            set { this.shipDeliveryPatternTimeCode = value; }
        }

        public override string XML
        {
            get
            {
                // Quantity "12" and NumberOfPeriods "3", with everything else empty, give
                // "<HEALTH_CARE_SERVICE_DELIVERY><QUANTITY>12</QUANTITY><NUMBER_OF_PERIODS>3</NUMBER_OF_PERIODS></HEALTH_CARE_SERVICE_DELIVERY>".
                System.Text.StringBuilder s = new System.Text.StringBuilder("<HEALTH_CARE_SERVICE_DELIVERY>");

                // string.IsNullOrEmpty treats null and "" the same. A whitespace value such as " "
                // is not empty, so it produces an element containing that space.
                if (!string.IsNullOrEmpty(this.quantityQualifier))
                    s.AppendFormat("<{0}>{1}</{0}>", "QUANTITY_QUALIFIER", this.quantityQualifier);

                if (!string.IsNullOrEmpty(this.quantity))
                    s.AppendFormat("<{0}>{1}</{0}>", "QUANTITY", this.quantity);

                if (!string.IsNullOrEmpty(this.unitOrBasisForMeasurementCode))
                    s.AppendFormat("<{0}>{1}</{0}>", "UNIT_OR_BASIS_FOR_MEASUREMENT_CODE", this.unitOrBasisForMeasurementCode);

                if (!string.IsNullOrEmpty(this.sampleSelectionModulus))
                    s.AppendFormat("<{0}>{1}</{0}>", "SAMPLE_SELECTION_MODULUS", this.sampleSelectionModulus);

                if (!string.IsNullOrEmpty(this.timePeriodQualifier))
                    s.AppendFormat("<{0}>{1}</{0}>", "TIME_PERIOD_QUALIFIER", this.timePeriodQualifier);

                // The value is text, so "03" is written as "03". Nothing here parses or normalizes
                // the count.
                if (!string.IsNullOrEmpty(this.numberOfPeriods))
                    s.AppendFormat("<{0}>{1}</{0}>", "NUMBER_OF_PERIODS", this.numberOfPeriods);

                if (!string.IsNullOrEmpty(this.shipDeliveryOrCalendarPatternCode))
                    s.AppendFormat("<{0}>{1}</{0}>", "SHIP_DELIVERY_OR_CALENDAR_PATTERN_CODE", this.shipDeliveryOrCalendarPatternCode);

                if (!string.IsNullOrEmpty(this.shipDeliveryPatternTimeCode))
                    s.AppendFormat("<{0}>{1}</{0}>", "SHIP_DELIVERY_PATTERN_TIME_CODE", this.shipDeliveryPatternTimeCode);

                // The closing tag is appended after all the checks, so any new element must be
                // added above this line to stay inside the wrapper.
                s.Append("</HEALTH_CARE_SERVICE_DELIVERY>");

                return s.ToString();
            }
        }


        /// <summary>
        /// Calls the inherited RetrieveProperties with this instance on every read. Nothing is
        /// stored between calls.
        /// </summary>
        public List<string> DataElements => RetrieveProperties(this);
    }
}
