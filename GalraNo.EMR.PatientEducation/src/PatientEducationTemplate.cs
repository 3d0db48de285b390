/*
 * Holds one template's settings as strings, together with a current and a previous
 * PatientEducationDocument, an optional MckessonDocument and two flags. No member computes or
 * validates anything: each property reads or writes its field directly. String fields start empty,
 * object references start null and both flags start false.
 */
using System;

namespace GalraNo.EMR.PatientEducation
{
    public class PatientEducationTemplate
    {
        private string _id = string.Empty;
        private string _name = string.Empty;
        private string _type = string.Empty;
        private string _displayName = string.Empty;
        private string _parm1 = string.Empty;
        private string _parm2 = string.Empty;
        private string _comments = string.Empty;
        private string _field = string.Empty;
        /// <summary>
        /// Stored as text and never parsed here, so any numeric meaning is left to callers.
        /// </summary>
        private string _triggerOrder = string.Empty;
        /// <summary>
        /// Starts null; callers must check it before use, since nothing here creates or loads a
        /// document.
        /// </summary>
        private PatientEducationDocument _document;
        /// <summary>
        /// Kept separately from Document; nothing in this class copies or compares the two
        /// references.
        /// </summary>
        private PatientEducationDocument _previousDocument;
        private bool _kbmTemplate = false;
        /// <summary>
        /// Null until a caller sets it; its Valid property tells whether its three values have been
        /// filled in.
        /// </summary>
        private MckessonDocument _mckessonDocument;
        /// <summary>
        /// No member of this class sets this flag, so it reflects only what callers assign through
        /// Modified.
        /// </summary>
        private bool _modified = false;

        public PatientEducationDocument Document
        {
            get
            {
                return _document;
            }
            set
            {
                _document = value;
            }
        }

        public PatientEducationDocument PreviousDocument
        {
            get
            {
                return _previousDocument;
            }
            set
            {
                _previousDocument = value;
            }
        }

        public string Field
        {
            get
            {
                return _field;
            }
            set
            {
                _field = value;
            }
        }

        public string ID
        {
            get
            {
                return _id;
            }
            set
            {
                _id = value;
            }
        }

        public string Name
        {
            get
            {
                return _name;
            }
            set
            {
                _name = value;
            }
        }

        public string Type
        {
            get
            {
                return _type;
            }
            set
            {
                _type = value;
            }
        }

        public string DisplayName
        {
            get
            {
                return _displayName;
            }
            set
            {
                _displayName = value;
            }
        }

        public bool IsKbmTemplate
        {
            get
            {
                return _kbmTemplate;
            }
            set
            {
                _kbmTemplate = value;
            }
        }

        public string Parm1
        {
            get
            {
                return _parm1;
            }
            set
            {
                _parm1 = value;
            }
        }

        public string Parm2
        {
            get
            {
                return _parm2;
            }
            set
            {
                _parm2 = value;
            }
        }

        public string Comments
        {
            get
            {
                return _comments;
            }
            set
            {
                _comments = value;
            }
        }

        public string TriggerOrder
        {
            get
            {
                return _triggerOrder;
            }
            set
            {
                _triggerOrder = value;
            }
        }

        public MckessonDocument MckessonDocument
        {
            get
            {
                return _mckessonDocument;
            }
            set
            {
                _mckessonDocument = value;
            }
        }

        public bool Modified
        {
            get
            {
                return _modified;
            }
            set
            {
                _modified = value;
            }
        }
    }
}
