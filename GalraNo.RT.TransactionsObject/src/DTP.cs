using System;
using System.Text;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// This class holds the date, time or period segment as three strings: qualifier, format
    /// qualifier and value. The format qualifier describes how Value is laid out, but the code does
    /// not check that they agree.
    /// </summary>
    [Serializable]
    [ClassInterface(ClassInterfaceType.None)]
    [ComVisible(true)]
    public class DTP : X12Item, iDTP
    {
        private string qualifier;
        private string formatQualifier;
        private string dateTimeValue;

        public DTP()
        {
            qualifier = string.Empty;
            formatQualifier = string.Empty;
            dateTimeValue = string.Empty;        

        }


        /// <summary>
        /// Code identifying the type of date or time or both date and time period
        /// </summary>
        public string Qualifier
        {
            get { return qualifier; }
            set { qualifier = value; }
        }
        /// <summary>
        /// Code indicating the date format, time format, or date and time period format
        /// </summary>
        public string FormatQualifier
        {
            get { return formatQualifier; }
            set { formatQualifier = value; }
        }
        /// <summary>
        /// Expression of a date, a time, or range of dates, times or dates and times
        /// </summary>
        public string Value
        {
            get { return dateTimeValue; }
            set { dateTimeValue = value; }
        }

        /// <summary>
        /// Each part is written only when it is non-empty, in the order qualifier, format, value.
        /// For example, with only Value set, the output is the wrapper holding a single VALUE
        /// element.
        /// </summary>
        public override string XML
        {
            get
            {
                StringBuilder builder = new StringBuilder("<DATE_OR_TIME_OR_PERIOD>");
                if (!string.IsNullOrEmpty(qualifier))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "QUALIFIER", qualifier);
                }
                if (!string.IsNullOrEmpty(formatQualifier))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "FORMAT_QUALIFIER", formatQualifier);
                }
                if (!string.IsNullOrEmpty(dateTimeValue))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "VALUE", dateTimeValue);
                }
                builder.Append("</DATE_OR_TIME_OR_PERIOD>");
                return builder.ToString();
            }
        }

        /// <summary>
        /// The element list is built from this instance's properties on every read.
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
