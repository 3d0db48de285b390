/*
 * Holds eighteen string values for an oxygen therapy certification record and turns them into an
 * XML fragment. The constructor sets every field to an empty string, and each property reads or
 * writes its field with no checks. The XML getter goes through the fields in a fixed order and
 * adds one child element for each value that is neither null nor empty, all inside an
 * OXYGEN_THERAPY_CERTIFICATION root. DataElements passes the instance to the base class's
 * RetrieveProperties. Properties can be set in any order, because XML reads the current values on
 * each call.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// ClassInterfaceType.None stops a class interface being generated for COM, so COM clients
    /// reach this object only through the interfaces it implements. Serializable makes the private
    /// fields part of the serialized form, so renaming or adding a field changes that form.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), ComVisible(true), Serializable]
    public class CR5 : X12Item, iCR5
    {

        /// <summary>
        /// Written out as CERTIFICATION_TYPE_CODE, which is always the first child element when it
        /// is present.
        /// </summary>
        private string certificationTypeCode;
        public String CertificationTypeCode
        {
            get { return certificationTypeCode; }
            set { certificationTypeCode = value; }
        }

        /// <summary>
        /// The digits on quantity1 through quantity7 also appear in the element names QUANTITY1 to
        /// QUANTITY7, so a renumbered field must be matched by its string in the XML getter. The
        /// values stay strings and are never checked as numbers.
        /// </summary>
        private string quantity1;
        public String Quantity1
        {
            get { return quantity1; }
            set { quantity1 = value; }
        }

        /// <summary>
        /// There are three equipment type fields. The third is declared apart from the first two,
        /// and the getter keeps that split by writing OXYGEN_EQUIPMENT_TYPE_CODE3 as the last
        /// element.
        /// </summary>
        private string oxygenEquipmentTypeCode1;
        public String OxygenEquipmentTypeCode1
        {
            get { return oxygenEquipmentTypeCode1; }
            set { oxygenEquipmentTypeCode1 = value; }
        }

        private string oxygenEquipmentTypeCode2;
        public String OxygenEquipmentTypeCode2
        {
            get { return oxygenEquipmentTypeCode2; }
            set { oxygenEquipmentTypeCode2 = value; }
        }

        /// <summary>
        /// Free text with no length or content check. It is written between tags exactly as set.
        /// </summary>
        private string description1;
        public String Description1
        {
            get { return description1; }
            set { description1 = value; }
        }

        private string quantity2;
        public String Quantity2
        {
            get { return quantity2; }
            set { quantity2 = value; }
        }

        private string quantity3;
        public String Quantity3
        {
            get { return quantity3; }
            set { quantity3 = value; }
        }

        private string quantity4;
        public String Quantity4
        {
            get { return quantity4; }
            set { quantity4 = value; }
        }

        private string description2;
        public String Description2
        {
            get { return description2; }
            set { description2 = value; }
        }

        private string quantity5;
        public String Quantity5
        {
            get { return quantity5; }
            set { quantity5 = value; }
        }

        private string quantity6;
        public String Quantity6
        {
            get { return quantity6; }
            set { quantity6 = value; }
        }

        private string oxygenTestConditionCode;
        public String OxygenTestConditionCode
        {
            get { return oxygenTestConditionCode; }
            set { oxygenTestConditionCode = value; }
        }

        /// <summary>
        /// The three findings codes are kept separate and are emitted one after another. Any of
        /// them can appear without the others.
        /// </summary>
        private string oxygenTestFindingsCode1;
        public String OxygenTestFindingsCode1
        {
            get { return oxygenTestFindingsCode1; }
            set { oxygenTestFindingsCode1 = value; }
        }

        private string oxygenTestFindingsCode2;
        public String OxygenTestFindingsCode2
        {
            get { return oxygenTestFindingsCode2; }
            set { oxygenTestFindingsCode2 = value; }
        }

        private string oxygenTestFindingsCode3;
        public String OxygenTestFindingsCode3
        {
            get { return oxygenTestFindingsCode3; }
            set { oxygenTestFindingsCode3 = value; }
        }

        private string quantity7;
        public String Quantity7
        {
            get { return quantity7; }
            set { quantity7 = value; }
        }

        private string oxygenDeliverySystemCode;
        public String OxygenDeliverySystemCode
        {
            get { return oxygenDeliverySystemCode; }
            set { oxygenDeliverySystemCode = value; }
        }

        private string oxygenEquipmentTypeCode3;
        public String OxygenEquipmentTypeCode3
        {
            get { return oxygenEquipmentTypeCode3; }
            set { oxygenEquipmentTypeCode3 = value; }
        }

        /// <summary>
        /// The base constructor runs first. Then every field starts as String.Empty, so a new
        /// object renders only the empty root pair. Setting a property to null later gives the same
        /// output as leaving it empty.
        /// </summary>
        public CR5() : base()
        {

            certificationTypeCode = String.Empty;
            quantity1 = String.Empty;
            oxygenEquipmentTypeCode1 = String.Empty;
            oxygenEquipmentTypeCode2 = String.Empty;
            description1 = String.Empty;
            quantity2 = String.Empty;
            quantity3 = String.Empty;
            quantity4 = String.Empty;
            description2 = String.Empty;
            quantity5 = String.Empty;
            quantity6 = String.Empty;
            oxygenTestConditionCode = String.Empty;
            oxygenTestFindingsCode1 = String.Empty;
            oxygenTestFindingsCode2 = String.Empty;
            oxygenTestFindingsCode3 = String.Empty;
            quantity7 = String.Empty;
            oxygenDeliverySystemCode = String.Empty;
            oxygenEquipmentTypeCode3 = String.Empty;
            
        }

        /// <summary>
        /// The string is rebuilt from the fields on every read and nothing is cached, so a change
        /// to a property shows up on the next read.
        /// </summary>
        public override string XML
        {
            get
            {
                StringBuilder str = new StringBuilder("<OXYGEN_THERAPY_CERTIFICATION>");

                // Example: with only Quantity1 = "2" and OxygenTestConditionCode = "X" set, the
                // result is
                // <OXYGEN_THERAPY_CERTIFICATION><QUANTITY1>2</QUANTITY1><OXYGEN_TEST_CONDITION_CODE>X</OXYGEN_TEST_CONDITION_CODE></OXYGEN_THERAPY_CERTIFICATION>.
                if (!String.IsNullOrEmpty(certificationTypeCode))
                {
                    // {0} fills both the opening and the closing tag, so the single name passed
                    // here decides the element name on both sides.
                    str.AppendFormat("<{0}>{1}</{0}>", "CERTIFICATION_TYPE_CODE", certificationTypeCode);
                }
                // IsNullOrEmpty only skips null and "". A value made of spaces still produces an
                // element.
                if (!String.IsNullOrEmpty(quantity1))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "QUANTITY1", quantity1);
                }
                if (!String.IsNullOrEmpty(oxygenEquipmentTypeCode1))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "OXYGEN_EQUIPMENT_TYPE_CODE1", oxygenEquipmentTypeCode1);
                }
                if (!String.IsNullOrEmpty(oxygenEquipmentTypeCode2))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "OXYGEN_EQUIPMENT_TYPE_CODE2", oxygenEquipmentTypeCode2);
                }
                if (!String.IsNullOrEmpty(description1))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "DESCRIPTION1", description1);
                }
                if (!String.IsNullOrEmpty(quantity2))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "QUANTITY2", quantity2);
                }
                if (!String.IsNullOrEmpty(quantity3))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "QUANTITY3", quantity3);
                }
                if (!String.IsNullOrEmpty(quantity4))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "QUANTITY4", quantity4);
                }
                if (!String.IsNullOrEmpty(description2))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "DESCRIPTION2", description2);
                }
                if (!String.IsNullOrEmpty(quantity5))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "QUANTITY5", quantity5);
                }
                if (!String.IsNullOrEmpty(quantity6))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "QUANTITY6", quantity6);
                }
                if (!String.IsNullOrEmpty(oxygenTestConditionCode))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "OXYGEN_TEST_CONDITION_CODE", oxygenTestConditionCode);
                }
                if (!String.IsNullOrEmpty(oxygenTestFindingsCode1))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "OXYGEN_TEST_FINDINGS_CODE1", oxygenTestFindingsCode1);
                }
                if (!String.IsNullOrEmpty(oxygenTestFindingsCode2))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "OXYGEN_TEST_FINDINGS_CODE2", oxygenTestFindingsCode2);
                }
                if (!String.IsNullOrEmpty(oxygenTestFindingsCode3))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "OXYGEN_TEST_FINDINGS_CODE3", oxygenTestFindingsCode3);
                }
                if (!String.IsNullOrEmpty(quantity7))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "QUANTITY7", quantity7);
                }
                if (!String.IsNullOrEmpty(oxygenDeliverySystemCode))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "OXYGEN_DELIVERY_SYSTEM_CODE", oxygenDeliverySystemCode);
                }
                if (!String.IsNullOrEmpty(oxygenEquipmentTypeCode3))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "OXYGEN_EQUIPMENT_TYPE_CODE3", oxygenEquipmentTypeCode3);
                }

                // The closing tag is added after all the optional elements, so the result is one
                // whole root element even when no field is set.
                str.Append("</OXYGEN_THERAPY_CERTIFICATION>");

                return str.ToString();
            }
        }

        /// <summary>
        /// Hands this instance to the base class's RetrieveProperties and returns that list
        /// directly. This getter does no filtering or ordering of its own.
        /// </summary>
        public List<String> DataElements
        {
            get
            {
                return base.RetrieveProperties(this);
            }
        }
    }
}
