using System;
using System.Text;
using System.Collections.Generic;
using System.Runtime.InteropServices;


namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// The Health Care Information Codes segment is used to identify information intended to describe a patient's condition or to report diagnosis information. 
    /// </summary>
    [Serializable]
    [ClassInterface(ClassInterfaceType.None)]
    [ComVisible(true)]
    public class HI : X12Item , iHI
    {
        /// <summary>
        /// Contains a code describing type of code structure as well as one or two diagnosis codes.
        /// </summary>
        private C022 healthCareCodeInformation1;
        /// <summary>
        /// Contains a code describing type of code structure as well as one or two diagnosis codes.
        /// </summary>
        private C022 healthCareCodeInformation2;
        /// <summary>
        /// Contains a code describing type of code structure as well as one or two diagnosis codes.
        /// </summary>
        private C022 healthCareCodeInformation3;
        /// <summary>
        /// Contains a code describing type of code structure as well as one or two diagnosis codes.
        /// </summary>
        private C022 healthCareCodeInformation4;
        /// <summary>
        /// Contains a code describing type of code structure as well as one or two diagnosis codes.
        /// </summary>
        private C022 healthCareCodeInformation5;
        /// <summary>
        /// Contains a code describing type of code structure as well as one or two diagnosis codes.
        /// </summary>
        private C022 healthCareCodeInformation6;
        /// <summary>
        /// Contains a code describing type of code structure as well as one or two diagnosis codes.
        /// </summary>
        private C022 healthCareCodeInformation7;
        /// <summary>
        /// Contains a code describing type of code structure as well as one or two diagnosis codes.
        /// </summary>
        private C022 healthCareCodeInformation8;
        /// <summary>
        /// Contains a code describing type of code structure as well as one or two diagnosis codes.
        /// </summary>
        private C022 healthCareCodeInformation9;
        /// <summary>
        /// Contains a code describing type of code structure as well as one or two diagnosis codes.
        /// </summary>
        private C022 healthCareCodeInformation10;
        /// <summary>
        /// Contains a code describing type of code structure as well as one or two diagnosis codes.
        /// </summary>
        private C022 healthCareCodeInformation11;
        /// <summary>
        /// Contains a code describing type of code structure as well as one or two diagnosis codes.
        /// </summary>
        private C022 healthCareCodeInformation12;

        /// <summary>
        /// Each of the twelve composites starts as an empty C022 so XML can read every slot without
        /// a null check; a slot left untouched adds no element.
        /// </summary>
        public HI()
        {
            this.healthCareCodeInformation1 = new C022();
            this.healthCareCodeInformation2 = new C022();
            this.healthCareCodeInformation3 = new C022();
            this.healthCareCodeInformation4 = new C022();
            this.healthCareCodeInformation5 = new C022();
            this.healthCareCodeInformation6 = new C022();
            this.healthCareCodeInformation7 = new C022();
            this.healthCareCodeInformation8 = new C022();
            this.healthCareCodeInformation9 = new C022();
            this.healthCareCodeInformation10 = new C022();
            this.healthCareCodeInformation11 = new C022();
            this.healthCareCodeInformation12 = new C022();
        }

        /// <summary>
        ///Contains a code describing type of code structure as well as one or two diagnosis codes.
        /// </summary>
        public C022 HealthCareCodeInformation1
        {
            // Setting this property to null makes the XML getter throw, because it reads this
            // composite's XML without a null check.
            get { return healthCareCodeInformation1; }
            set { healthCareCodeInformation1 = value; }
        }

        /// <summary>
        ///Contains a code describing type of code structure as well as one or two diagnosis codes.
        /// </summary>
        public C022 HealthCareCodeInformation2
        {
            get { return healthCareCodeInformation2; }
            set { healthCareCodeInformation2 = value; }
        }

        /// <summary>
        ///Contains a code describing type of code structure as well as one or two diagnosis codes.
        /// </summary>
        public C022 HealthCareCodeInformation3
        {
            get { return healthCareCodeInformation3; }
            set { healthCareCodeInformation3 = value; }
        }

        /// <summary>
        ///Contains a code describing type of code structure as well as one or two diagnosis codes.
        /// </summary>
        public C022 HealthCareCodeInformation4
        {
            get { return healthCareCodeInformation4; }
            set { healthCareCodeInformation4 = value; }
        }

        /// <summary>
        ///Contains a code describing type of code structure as well as one or two diagnosis codes.
        /// </summary>
        public C022 HealthCareCodeInformation5
        {
            get { return healthCareCodeInformation5; }
            set { healthCareCodeInformation5 = value; }
        }

        /// <summary>
        ///Contains a code describing type of code structure as well as one or two diagnosis codes.
        /// </summary>
        public C022 HealthCareCodeInformation6
        {
            get { return healthCareCodeInformation6; }
            set { healthCareCodeInformation6 = value; }
        }

        /// <summary>
        ///Contains a code describing type of code structure as well as one or two diagnosis codes.
        /// </summary>
        public C022 HealthCareCodeInformation7
        {
            get { return healthCareCodeInformation7; }
            set { healthCareCodeInformation7 = value; }
        }

        /// <summary>
        ///Contains a code describing type of code structure as well as one or two diagnosis codes.
        /// </summary>
        public C022 HealthCareCodeInformation8
        {
            get { return healthCareCodeInformation8; }
            set { healthCareCodeInformation8 = value; }
        }

        /// <summary>
        ///Contains a code describing type of code structure as well as one or two diagnosis codes.
        /// </summary>
        public C022 HealthCareCodeInformation9
        {
            get { return healthCareCodeInformation9; }
            set { healthCareCodeInformation9 = value; }
        }

        /// <summary>
        ///Contains a code describing type of code structure as well as one or two diagnosis codes.
        /// </summary>
        public C022 HealthCareCodeInformation10
        {
            get { return healthCareCodeInformation10; }
            set { healthCareCodeInformation10 = value; }
        }

        /// <summary>
        ///Contains a code describing type of code structure as well as one or two diagnosis codes.
        /// </summary>
        public C022 HealthCareCodeInformation11
        {
            get { return healthCareCodeInformation11; }
            set { healthCareCodeInformation11 = value; }
        }

        /// <summary>
        ///Contains a code describing type of code structure as well as one or two diagnosis codes.
        /// </summary>
        public C022 HealthCareCodeInformation12
        {
            get { return healthCareCodeInformation12; }
            set { healthCareCodeInformation12 = value; }
        }

        /// <summary>
        /// Renders the segment as a HEALTH_CARE_INFORMATION_CODES element. A composite is wrapped
        /// in its numbered tag only when its own XML is non-empty, so numbering follows the slot,
        /// not the position in the output. For example, if only slots 2 and 5 are filled, the
        /// output holds HEALTH_CARE_CODE_INFORMATION2 and HEALTH_CARE_CODE_INFORMATION5 and nothing
        /// else. With all slots empty, the result is just the open and close tags.
        /// </summary>
        public override string XML
        {
            get
            {
                StringBuilder builder = new StringBuilder("<HEALTH_CARE_INFORMATION_CODES>");
                // Each composite's XML is read twice, once for the test and once for the append.
                // This is why every slot must be non-null, and why the composite must return the
                // same text on both reads.
                if (!string.IsNullOrEmpty(healthCareCodeInformation1.XML))
                {
                    // The composite's XML goes in as given, with no escaping, so it must already
                    // be well formed.
                    builder.AppendFormat("<{0}>{1}</{0}>", "HEALTH_CARE_CODE_INFORMATION1", healthCareCodeInformation1.XML);
                }
                if (!string.IsNullOrEmpty(healthCareCodeInformation2.XML))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "HEALTH_CARE_CODE_INFORMATION2", healthCareCodeInformation2.XML);
                }
                if (!string.IsNullOrEmpty(healthCareCodeInformation3.XML))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "HEALTH_CARE_CODE_INFORMATION3", healthCareCodeInformation3.XML);
                }
                if (!string.IsNullOrEmpty(healthCareCodeInformation4.XML))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "HEALTH_CARE_CODE_INFORMATION4", healthCareCodeInformation4.XML);
                }
                if (!string.IsNullOrEmpty(healthCareCodeInformation5.XML))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "HEALTH_CARE_CODE_INFORMATION5", healthCareCodeInformation5.XML);
                }
                if (!string.IsNullOrEmpty(healthCareCodeInformation6.XML))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "HEALTH_CARE_CODE_INFORMATION6", healthCareCodeInformation6.XML);
                }
                if (!string.IsNullOrEmpty(healthCareCodeInformation7.XML))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "HEALTH_CARE_CODE_INFORMATION7", healthCareCodeInformation7.XML);
                }
                if (!string.IsNullOrEmpty(healthCareCodeInformation8.XML))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "HEALTH_CARE_CODE_INFORMATION8", healthCareCodeInformation8.XML);
                }
                if (!string.IsNullOrEmpty(healthCareCodeInformation9.XML))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "HEALTH_CARE_CODE_INFORMATION9", healthCareCodeInformation9.XML);
                }
                if (!string.IsNullOrEmpty(healthCareCodeInformation10.XML))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "HEALTH_CARE_CODE_INFORMATION10", healthCareCodeInformation10.XML);
                }
                if (!string.IsNullOrEmpty(healthCareCodeInformation11.XML))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "HEALTH_CARE_CODE_INFORMATION11", healthCareCodeInformation11.XML);
                }
                if (!string.IsNullOrEmpty(healthCareCodeInformation12.XML))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "HEALTH_CARE_CODE_INFORMATION12", healthCareCodeInformation12.XML);
                }
                // The closing tag is always written, even when no slot produced output, so callers
                // always get a single root element.
                builder.Append("</HEALTH_CARE_INFORMATION_CODES>");
                return builder.ToString();
            }
        }

        /// <summary>
        /// The element list is built from this instance's properties on every read, so it reflects
        /// values set after construction.
        /// </summary>
        public System.Collections.Generic.List<string> DataElements
        {
            get
            {
                return RetrieveProperties(this);
            }
        }
    }
}
