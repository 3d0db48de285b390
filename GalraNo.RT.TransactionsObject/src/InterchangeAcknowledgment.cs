/*
 * Holds the fields of an interchange-level acknowledgment as plain strings and renders them as
 * flat XML. Every field starts as an empty string, so a new object serializes to nothing but the
 * INTERCHANGE_ACKNOWLEDGMENT start and end tags. Each property gets and sets its field directly,
 * with no checks. The XML getter writes one child element for each non-empty field in a fixed
 * order, then the escaped raw X12.
 */
using System;
using System.Runtime.InteropServices;
namespace GalraNo.RT.TransactionsObject
{
    [Serializable, ComVisible(true), ClassInterface(ClassInterfaceType.None)]
    public class InterchangeAcknowledgment : X12Item, iInterchangeAcknowledgment
    {
        string interchangeControlNumber;
        string interchangeDate;
        string interchangeTime;
        string interchangeAcknowledgmentCode;
        string interchangeNoteCode;
        /// <summary>
        /// Exposed through Exists only; the XML output leaves it out.
        /// </summary>
        bool exists;
        string x12;

        public InterchangeAcknowledgment()
        {
            this.interchangeControlNumber = string.Empty;
            this.interchangeDate = string.Empty;
            this.interchangeTime = string.Empty;
            this.interchangeAcknowledgmentCode = string.Empty;
            this.interchangeNoteCode = string.Empty;
            this.exists = false;
            this.x12 = string.Empty;
        }

        [ComVisible(true)]
        public string InterchangeControlNumber
        {
            get { return this.interchangeControlNumber; }
            set { this.interchangeControlNumber = value; }
        }
        [ComVisible(true)]
        public string InterchangeDate
        {
            get { return this.interchangeDate; }
            set { this.interchangeDate = value; }
        }
         [ComVisible(true)]
       public string InterchangeTime
        {
            get { return this.interchangeTime; }
            set { this.interchangeTime = value; }
        }
        [ComVisible(true)]
        public string InterchangeAcknowledgmentCode
        {
            get { return this.interchangeAcknowledgmentCode; }
            set { this.interchangeAcknowledgmentCode = value; }
        }
        [ComVisible(true)]
        public string InterchangeNoteCode
        {
            get { return this.interchangeNoteCode; }
            set { this.interchangeNoteCode = value; }
        }
        [ComVisible(true)]
        public bool Exists
        {
            get { return this.exists; }
            set { this.exists = value; }
        }
        [ComVisible(true)]
        public string X12
        {
            get { return this.x12; }
            set { this.x12 = value; }
        }

        public override string XML
        {
            get
            {
                // Each field is tested with IsNullOrEmpty, so a field set to null or "" is omitted
                // rather than written as an empty element. For example, a control number "123"
                // yields <INTERCHANGE_CONTROL_NUMBER>123</INTERCHANGE_CONTROL_NUMBER>.
                System.Text.StringBuilder x12XML = new System.Text.StringBuilder("<" + "INTERCHANGE_ACKNOWLEDGMENT" + ">");
                if (!string.IsNullOrEmpty(this.interchangeControlNumber))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "INTERCHANGE_CONTROL_NUMBER", this.interchangeControlNumber);
                if (!string.IsNullOrEmpty(this.interchangeDate))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "INTERCHANGE_DATE", this.interchangeDate);
                if (!string.IsNullOrEmpty(this.interchangeTime))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "INTERCHANGE_TIME", this.interchangeTime);
                if (!string.IsNullOrEmpty(this.interchangeAcknowledgmentCode))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "INTERCHANGE_ACKNOWLEDGMENT_CODE", this.interchangeAcknowledgmentCode);
                if (!string.IsNullOrEmpty(this.interchangeNoteCode))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "INTERCHANGE_NOTE_CODE", this.interchangeNoteCode);
                // The other values are inserted unescaped, so characters such as < or & pass
                // straight into the output; the X12 text is XML-escaped.
                if (!string.IsNullOrEmpty(this.x12))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "X12", System.Security.SecurityElement.Escape(this.x12));
                // The root is closed even when no field was written.
                x12XML.Append("</" + "INTERCHANGE_ACKNOWLEDGMENT" + ">");
                return x12XML.ToString();
            }
        }
        
        /// <summary>
        /// Has no body. Unlike the transaction-set classes, the constructor here does not call it,
        /// and the defaults come from the constructor alone.
        /// </summary>
        public void SetDefaults()
        {
        }
    }
}
