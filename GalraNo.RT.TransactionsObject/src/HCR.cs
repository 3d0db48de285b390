/*
 * Models a health care services review segment as four single-valued strings plus a list of
 * industry codes, rendered as XML by the XML property. The strings start empty and the list starts
 * as an empty List, so XML runs on a fresh instance. Setters store values unchanged. IndustryCode
 * returns the stored list itself, so adding to it changes the next XML output. DataElements passes
 * the instance to RetrieveProperties.
 */
using System;
using System.Text;
using System.Collections.Generic;
using System.Runtime.InteropServices;


namespace GalraNo.RT.TransactionsObject
{
    [Serializable]
    [ClassInterface(ClassInterfaceType.None)]
    [ComVisible(true)]
    public class HCR : X12Item, iHCR
    {
        private string actionCode;
        private string referenceIdentification;
        private string rejectReasonCode;
        private string yesNoConditionOrResponseCode;
        private System.Collections.Generic.List<string> industryCode;

        public HCR()
        {
            actionCode = string.Empty;
            referenceIdentification = string.Empty;
            rejectReasonCode = string.Empty;
            yesNoConditionOrResponseCode = string.Empty;
            // A new list per instance, so two HCR objects never share industry codes unless a
            // caller assigns the same list to both.
            industryCode = new List<string>();
        }

        public string ActionCode
        {
            get { return actionCode; }
            set { actionCode = value; }
        }
        public string ReferenceIdentification
        {
            get { return referenceIdentification; }
            set { referenceIdentification = value; }
        }
        public string RejectReasonCode
        {
            get { return rejectReasonCode; }
            set { rejectReasonCode = value; }
        }
        public string YesNoConditionOrResponseCode
        {
            get { return yesNoConditionOrResponseCode; }
            set { yesNoConditionOrResponseCode = value; }
        }
        public System.Collections.Generic.List<string> IndustryCode
        {
            get { return industryCode; }
            // Accepts any list, including null, and keeps the caller's reference rather than
            // copying it.
            set { industryCode = value; }
        }

        /// <summary>
        /// The four string elements and each industry code are written, each only when it is non-empty, in fixed
        /// order. Text is inserted without escaping.
        /// </summary>
        public override string XML
        {
            get
            {
                StringBuilder builder = new StringBuilder("<HEALTH_CARE_SERVICES_REVIEW>");
                if (!string.IsNullOrEmpty(actionCode))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "ACTION_CODE", actionCode);
                }
                if (!string.IsNullOrEmpty(referenceIdentification))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "REFERENCE_IDENTIFICATION", referenceIdentification);
                }
                if (!string.IsNullOrEmpty(rejectReasonCode))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "REJECT_REASON_CODE", rejectReasonCode);
                }
                if (!string.IsNullOrEmpty(yesNoConditionOrResponseCode))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "YES_NO_CONDITION_OR_RESPONSE_CODE", yesNoConditionOrResponseCode);
                }
                // Needed because the setter can replace the list with null; without this check
                // foreach would throw NullReferenceException, and a null list simply writes no
                // INDUSTRY_CODE elements.
                if (industryCode != null)
                {
                    foreach (string code in industryCode)
                    {
                        // Null and empty entries are skipped, while duplicates are each written in
                        // list order. For example, {"A1", "", null, "A1"} yields two
                        // <INDUSTRY_CODE>A1</INDUSTRY_CODE> elements.
                        if (!string.IsNullOrEmpty(code))
                        {
                            builder.AppendFormat("<{0}>{1}</{0}>", "INDUSTRY_CODE", code);
                        }
                    }
                }
                // Always closes the wrapper, so the result is never an empty string.
                builder.Append("</HEALTH_CARE_SERVICES_REVIEW>");
                return builder.ToString();
            }
        }

        public System.Collections.Generic.List<string> DataElements
        {
            get
            {
                return RetrieveProperties(this);
            }
        }
    }
}
