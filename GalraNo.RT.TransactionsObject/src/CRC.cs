/*
 * Holds seven string values for a condition indication record and renders them as XML inside a
 * CONDITION_INDICATION root. The constructor empties every field, and the properties read and
 * write them with no checks. The XML getter adds an element for each field that is neither null
 * nor empty, in declaration order. DataElements gives the instance to the base class's
 * RetrieveProperties.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// ClassInterfaceType.None limits COM access to the implemented interfaces. Serializable
    /// includes the private fields in the serialized form.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), ComVisible(true), Serializable]
    public class CRC : X12Item, iCRC
    {

        private string codeCategory;
        public String CodeCategory
        {
            get { return codeCategory; }
            set { codeCategory = value; }
        }        

        private string yesNoConditionOrResponseCode;
        public String YesNoConditionOrResponseCode
        {
            get { return yesNoConditionOrResponseCode; }
            set { yesNoConditionOrResponseCode = value; }
        }

        /// <summary>
        /// The five indicators are separate fields, not a list. Each one is written on its own, so
        /// gaps such as 1 and 3 without 2 are kept as they are.
        /// </summary>
        private string conditionIndicator1;
        public String ConditionIndicator1
        {
            get { return conditionIndicator1; }
            set { conditionIndicator1 = value; }
        }

        private string conditionIndicator2;
        public String ConditionIndicator2
        {
            get { return conditionIndicator2; }
            set { conditionIndicator2 = value; }
        }

        private string conditionIndicator3;
        public String ConditionIndicator3
        {
            get { return conditionIndicator3; }
            set { conditionIndicator3 = value; }
        }

        private string conditionIndicator4;
        public String ConditionIndicator4
        {
            get { return conditionIndicator4; }
            set { conditionIndicator4 = value; }
        }

        private string conditionIndicator5;
        public String ConditionIndicator5
        {
            get { return conditionIndicator5; }
            set { conditionIndicator5 = value; }
        }

        /// <summary>
        /// Every field starts empty, so a new object renders as
        /// &lt;CONDITION_INDICATION&gt;&lt;/CONDITION_INDICATION&gt;.
        /// </summary>
        public CRC() : base()
        {
            codeCategory = String.Empty;
            yesNoConditionOrResponseCode = String.Empty;
            conditionIndicator1 = String.Empty;
            conditionIndicator2 = String.Empty;
            conditionIndicator3 = String.Empty;
            conditionIndicator4 = String.Empty;
            conditionIndicator5 = String.Empty;
        }

        public override string XML
        {
            get
            {
                // Rebuilt on each read. Example: CodeCategory = "A" and ConditionIndicator2 = "B"
                // give
                // <CONDITION_INDICATION><CODE_CATEGORY>A</CODE_CATEGORY><CONDITION_INDICATOR2>B</CONDITION_INDICATOR2></CONDITION_INDICATION>.
                StringBuilder str = new StringBuilder("<CONDITION_INDICATION>");

                if (!String.IsNullOrEmpty(codeCategory))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "CODE_CATEGORY", codeCategory);
                }
                if (!String.IsNullOrEmpty(yesNoConditionOrResponseCode))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "YES_NO_CONDITION_OR_RESPONSE_CODE", yesNoConditionOrResponseCode);
                }
                if (!String.IsNullOrEmpty(conditionIndicator1))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "CONDITION_INDICATOR1", conditionIndicator1);
                }
                if (!String.IsNullOrEmpty(conditionIndicator2))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "CONDITION_INDICATOR2", conditionIndicator2);
                }
                if (!String.IsNullOrEmpty(conditionIndicator3))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "CONDITION_INDICATOR3", conditionIndicator3);
                }
                if (!String.IsNullOrEmpty(conditionIndicator4))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "CONDITION_INDICATOR4", conditionIndicator4);
                }
                if (!String.IsNullOrEmpty(conditionIndicator5))
                {
                    str.AppendFormat("<{0}>{1}</{0}>", "CONDITION_INDICATOR5", conditionIndicator5);
                }

                // The closing tag is always added, whatever the number of elements before it.
                str.Append("</CONDITION_INDICATION>");
        
                return str.ToString();
            }
        }

        /// <summary>
        /// Returns the base class's RetrieveProperties result for this instance without changing
        /// it.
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
