/*
 * Holds one alert record as plain settable properties with light normalizing: the ID, source-type
 * and message-type setters upper-case their input, the comment setter trims, and the delete, flag
 * and disruptive indicators default to "N". Clone returns a memberwise copy of the whole record.
 */
using System;

namespace GalraNo.EMR.PatientInfoControl
{
    public class EHRAlert
    {
        private string _alert_id = null;

        public string Code
        {
            get { return _code; }
            set { _code = value; }
        }

        public string CodeSystem
        {
            get { return _codesystem; }
            set { _codesystem = value; }
        }

        public int? Acknowledgement_ByID
        {
            get { return _acknowledgementbyID; }
            set { _acknowledgementbyID = value; }
        }

        public string Acknowledgement_UserName
        {
            get { return _acknowledgeusername; }
            set { _acknowledgeusername = value; }
        }

        public bool IsUserDefined
        {
            get { return _isuserdefined; }
            set { _isuserdefined = value; }
        }

        public string Acknowledge_By
        {
            get { return _acknowledgeby; }
            set { _acknowledgeby = value; }
        }

        public string Disruptive_Ind
        {
            get { return _disruptiveind; }
            set { _disruptiveind = value; }
        }

        public string Flag_Ind
        {
            get { return _flagind; }
            set { _flagind = value; }
        }

        string _sourcetype = null;
        string _sourcedesc = null;
        string _messagetype = null;
        string _messagedescription = null;
        string _comment = string.Empty;
        /// <summary>
        /// The three indicator fields start as "N", so a new alert reads as not deleted, not
        /// flagged and not disruptive until a setter changes them.
        /// </summary>
        string _deleteind = "N";
        string _flagind = "N";
        string _disruptiveind = "N";
        string _acknowledgeby = string.Empty;
        string _acknowledgeusername = string.Empty;
        string _code = string.Empty;
        string _codesystem = string.Empty;
        bool _isuserdefined = false;
        int? _acknowledgementbyID = null;
        #region EHRAlertModel Members

        public string SourceTypeID
        {
            get { return _sourcetype; }
            set
            {
                // The value must not be null, because ToUpper is called on it; for example "abc1"
                // is stored as "ABC1".
                _sourcetype = value.ToUpper();
            }
        }

        public string SourceDescription
        {
            get { return _sourcedesc; }
            set
            {
                _sourcedesc = value;
            }
        }

        public string MessageTypeID
        {
            get { return _messagetype; }
            set
            {
                _messagetype = value.ToUpper();
            }
        }

        public string MessageDescription
        {
            get { return _messagedescription; }
            set
            {
                _messagedescription = value;
            }
        }

        public string Comment
        {
            get { return _comment; }
            set
            {
                // Only non-empty input is trimmed, and null or empty is stored as given. A
                // whitespace-only value such as "   " counts as non-empty, so it is trimmed to an
                // empty string.
                if (!string.IsNullOrEmpty(value))
                {
                    _comment = value.Trim();
                }
                else
                {
                    _comment = value;
                }
            }
        }

        public string AlertId
        {
            get { return _alert_id; }
            set
            {
                // Upper-cased like SourceTypeID, so the same non-null precondition applies.
                _alert_id = value.ToUpper();
            }
        }

        public string Delete_Ind
        {
            get { return _deleteind; }
            set { _deleteind = value; }
        }
        #endregion

        #region Clone

        public object Clone()
        {
            // Every field is a string, bool or nullable int, so the shallow copy shares no mutable
            // state and edits to the clone do not reach this instance.
            return this.MemberwiseClone();
        }

        #endregion
    }
}
