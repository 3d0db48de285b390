/*
 * Turns one database row about an appointment into a notification stub and renders it as a small
 * XML fragment. Column values arrive one at a time through the SetValue override, which is called
 * with a column index and the reader. Each recognised column fills one private field, and
 * BEGINTIME is reformatted on the way in by ConverTimetoAMPM. Properties expose the fields, and
 * most setters also raise IsDirty. ToXMLString walks the ordered name/value pairs from XmlFields,
 * so a subclass can change the element list or the root name by overriding those two members.
 */
using System;
using System.Collections;
using System.Data;
using System.Collections.Generic;
using System.Text;

using GalraNo.GaldaRel.Data;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.GaldaRel.JALNOTIA
{
    /// <summary>
    /// The numeric values matter: None=0, EvaluationConfirmation=1, RescheduledAppt=2,
    /// CancelledAppt=3, NoShowAppt=4 and Eval=5. The appointment queries select EMAILSTUB_TYPE as a
    /// literal integer that SetValue casts to this enum, so reordering members changes which stub
    /// type a row becomes.
    /// </summary>
    public enum EmailstubType
    {
        None = 0,
        EvaluationConfirmation,
        RescheduledAppt,
        CancelledAppt,
        NoShowAppt,
        Eval
    }

    [Serializable()]
    public class ApptEmailStubItem : NGWebObject
    {
        /// <summary>
        /// Stays None (0) unless an EMAILSTUB_TYPE column is read or StubType is set.
        /// </summary>
        private EmailstubType m_EmailStubType;
        private string m_RequestId;
        private string m_AIN;
        private string m_NGId;

        private string m_SSN;
        private string m_OtherId;
        private string m_ApptType;
        private string m_Location;

        /// <summary>
        /// Both are held as text: ApptDate in the form the query produced, and ApptTime as
        /// ConverTimetoAMPM output; only ApptDateTime reads them.
        /// </summary>
        private string m_ApptDate;
        private string m_ApptTime;

        //------------------------------------------------------------------
        public ApptEmailStubItem()
        {
            // Every string starts empty rather than null, so ApptDateTime and ToXMLString work on
            // a freshly constructed item. The IDataReader constructor does not repeat these
            // assignments, so there a field whose column never arrives keeps its default null.
            this.m_EmailStubType = EmailstubType.None;
            this.m_RequestId = string.Empty;
            this.m_AIN = string.Empty;
            this.m_NGId = string.Empty;

            this.m_SSN = string.Empty;
            this.m_OtherId = string.Empty;
            this.m_ApptType = string.Empty;
            this.m_ApptDate = string.Empty;
            this.m_ApptTime = string.Empty;
            this.m_Location = string.Empty;
        }
        //------------------------------------------------------------------
        public ApptEmailStubItem(ApptEmailStubItem src) : base(src)
        {
            // Copies all ten values field by field; strings are immutable, so source and copy can
            // share the references.
            m_EmailStubType = src.m_EmailStubType;
            m_RequestId = src.m_RequestId;
            m_AIN = src.m_AIN;
            m_NGId = src.m_NGId;

            m_SSN = src.m_SSN;
            m_OtherId = src.m_OtherId;
            m_ApptType = src.m_ApptType;
            m_ApptDate = src.m_ApptDate;
            m_ApptTime = src.m_ApptTime;
            m_Location = src.m_Location;
        }
        //------------------------------------------------------------------
        public ApptEmailStubItem(IDataReader r) : base(r)
        {
        }
        //------------------------------------------------------------------

        protected override bool SetValue(int index, ref IDataReader r)
        {
            bool retVal = true;

            try
            {
                // Matching is on the upper-cased column name, so queries may spell aliases in any
                // case and select columns in any order.
                switch (r.GetName(index).ToUpper())
                {
                    case "EMAILSTUB_TYPE":
                        // The literal selected by each query becomes the enum value, e.g. 3
                        // becomes CancelledAppt; an integer with no named member is still stored
                        // as that number.
                        m_EmailStubType = (EmailstubType)Convert.ToInt32(ExtractField(r, index));
                        break;
                    case "EVALUATION_ID":
                        m_RequestId = ExtractField(r, index).ToString();
                        break;
                    case "AIN":
                        m_AIN = ExtractField(r, index).ToString();
                        break;
                    case "NG_ID":
                        m_NGId = ExtractField(r, index).ToString();
                        break;
                    case "SSN":
                        m_SSN = ExtractField(r, index).ToString();
                        break;
                    case "OTHER_ID":
                        m_OtherId = ExtractField(r, index).ToString();
                        break;
                    case "APPT_TYPE":
                        m_ApptType = ExtractField(r, index).ToString();
                        break;
                    case "APPT_DATE":
                        m_ApptDate = ExtractField(r, index).ToString();
                        break;
                    // Stored already converted, so a reader value of 1430 is kept as 02:30 P.M.
                    case "BEGINTIME":
                         m_ApptTime = ConverTimetoAMPM( ExtractField(r, index).ToString());      
                        break;
                    case "LOCATION":
                        m_Location = ExtractField(r, index).ToString();
                        break;
                    // Any other column, including the NAME column the queries select, is left to
                    // the base class, and the base result becomes this method's result.
                    default:
                        retVal = base.SetValue(index, ref r);
                        break;
                }
            }
            catch(Exception ex)
            {
                // Any failure, such as a non-numeric EMAILSTUB_TYPE, is logged without a dialog
                // and reported by returning false instead of propagating; the targeted field keeps
                // its prior value because the exception comes before the assignment.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
                retVal = false;
            }

            return retVal;
        }
        //------------------------------------------------------------------

        public static string ConverTimetoAMPM(string time)
        {
            string TimeInAMPM = string.Empty;
            string Hours      = string.Empty;
            string Mins       = string.Empty;

            if (string.IsNullOrEmpty(time))
            {
                return string.Empty;
            }
            // Anything not exactly four characters after trimming, or above 2401 as a number, is
            // returned unchanged; a four-character value that is not an integer makes
            // Convert.ToInt32 throw.
            if (time.Trim().Length != 4)
            {
                return time;
            }
            if (Convert.ToInt32(time) > 2401)
            {
                return time;
            }

            // Values from 1300 to 2401: subtracting 1200 and left-padding to four digits gives
            // hours and minutes, e.g. 1430 becomes 230, then 0230, giving 02:30 P.M. For 2400 the
            // difference is 1200, so the hours read 12 and the suffix flips to A.M., giving 12:00
            // A.M.
            if (Convert.ToInt32(time) > 1259)
            {
                string TimeInString = string.Empty;
                int i_Time = Convert.ToInt32(time) - 1200;
                if (i_Time.ToString().Length < 4)
                    TimeInString = "0" + i_Time.ToString();
                else
                    TimeInString = i_Time.ToString();
                Hours = TimeInString.Substring(0, 2);
                Mins = TimeInString.Substring(2, 2);
                TimeInAMPM = (String.Compare(Hours, "12") == 0) ? "A.M." : "P.M.";
            }
            else
            {
                // Values up to 1259 keep their own digits: 1215 gives 12:15 P.M. because hour 12
                // counts as noon, 0905 gives 09:05 A.M., and 0000 gives 12:00 A.M. once hour 00 is
                // rewritten as 12.
                Hours = time.Substring(0, 2);
                Mins  = time.Substring(2, 2);
                TimeInAMPM = (String.Compare(Hours, "12") == 0) ? "P.M." : "A.M.";
                if (String.Compare(Hours, "00") == 0)
                    Hours = "12";
            }

            // Both branches keep the leading zero in the hours (02, not 2).
            return String.Format("{0}:{1} {2}", Hours, Mins, TimeInAMPM);
        }
        //------------------------------------------------------------------

        #region Properties
        public EmailstubType StubType
        {
            get { return m_EmailStubType; }
            // Unlike the other setters, this one leaves IsDirty untouched.
            set 
            { 
                m_EmailStubType = value; 
            }
        }

        public string RequestId
        {
            get { return m_RequestId; }
            set 
            { 
                m_RequestId = value; 
                IsDirty = true;
            }
        }

        public string AIN
        {
            get { return m_AIN; }
            set 
            { 
                m_AIN = value; 
                IsDirty = true;
            }
        }

        public string NGID
        {
            get { return m_NGId; }
            set 
            { 
                m_NGId = value; 
                IsDirty = true;
            }
        }

        public string SSN
        {
            get { return m_SSN; }
            set 
            { 
                m_SSN = value; 
                IsDirty = true;
            }
        }

        public string OtherID
        {
            get { return m_OtherId; }
            set 
            { 
                m_OtherId = value; 
                IsDirty = true;
            }
        }

        public string Location
        {
            get { return m_Location; }
            set 
            { 
                m_Location = value; 
                IsDirty = true;
            }
        }

        public string ApptType
        {
            get { return m_ApptType; }
            set 
            { 
                m_ApptType = value; 
                IsDirty = true;
            }
        }

        /// <summary>
        /// Read-only join of the date and the converted time with one space, e.g. an MM/DD/YYYY
        /// date followed by 02:30 P.M.; if both parts are empty or null, the result is a single
        /// space.
        /// </summary>
        public string ApptDateTime
        {
            get 
            {
                return String.Format("{0} {1}", m_ApptDate, m_ApptTime);
            }
        }
        #endregion

        #region XML

        /// <summary>
        /// Element order in the XML follows this list. StubType is added as the enum, so it renders
        /// by member name (e.g. RescheduledAppt, not 2). Name is not declared in this class and is
        /// read from the base. Location is the only optional element and is left out when null or
        /// empty.
        /// </summary>
        protected virtual DictionaryEntry[] XmlFields()
        {
            List<DictionaryEntry> fields = new List<DictionaryEntry>();

            fields.Add(new DictionaryEntry("StubType", StubType));
            fields.Add(new DictionaryEntry("RequestId", RequestId));
            fields.Add(new DictionaryEntry("AIN", m_AIN));
            fields.Add(new DictionaryEntry("NGId", m_NGId));
            fields.Add(new DictionaryEntry("Name", Name));
            fields.Add(new DictionaryEntry("SSN", m_SSN));
            fields.Add(new DictionaryEntry("OtherId", m_OtherId));
            fields.Add(new DictionaryEntry("Type", m_ApptType));
            fields.Add(new DictionaryEntry("DateTime", ApptDateTime));

            if (!String.IsNullOrEmpty(m_Location))
            {
                fields.Add(new DictionaryEntry("Location", m_Location));
            }

            return fields.ToArray();
        }
        //------------------------------------------------------------------
        public virtual string ToXMLString()
        {
            // Default root element; the overload taking a name is protected, so other root names
            // come only through subclasses.
            return ToXMLString("GaldaRelEmailStub");
        }

        protected virtual string ToXMLString(string rootNodeName)
        {
            StringBuilder buffer = new StringBuilder();
            // Only the child elements end with CRLF, so the opening root tag shares a line with
            // the first child, and the closing tag follows the last child's line break.
            buffer.Append("<" + rootNodeName + ">");

            DictionaryEntry[] fields = XmlFields();

            foreach (DictionaryEntry xmlField in fields)
            {
                // Values are XML-escaped, so a name or location holding '<' or '&' stays well
                // formed; a null value would throw here.
                buffer.AppendFormat("<{0}>{1}</{0}>\r\n", xmlField.Key, System.Security.SecurityElement.Escape(xmlField.Value.ToString()));
            }

            buffer.Append("</" + rootNodeName + ">");

            return buffer.ToString();
        }

        #endregion
    }
}
