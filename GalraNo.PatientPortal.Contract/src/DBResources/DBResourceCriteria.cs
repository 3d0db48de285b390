/*
 * Search, filter, sort and paging criteria for querying database resource entries, passed over WCF
 * as a data contract. Every property is a plain pass-through to a private backing field with no
 * validation, so values such as negative page sizes or unknown sort codes are stored unchanged.
 * Unset members keep their defaults: 0 for ints, false for flags, null for strings and Guid.Empty
 * for the business unit.
 */
using System;
using System.Runtime.Serialization;


namespace GalraNo.PatientPortal.Contract.DBResources
{
    using GalraNo.iFX.Contract;

    [DataContract(Namespace = "http://www.vendor.example/PatientPortal")]
    public class DBResourceCriteria : IExtensibleDataObject
    {
        /// <summary>
        /// Holds members from a newer contract version that this class does not define, so they are
        /// written back out unchanged when the object is serialized again.
        /// </summary>
        private ExtensionDataObject extensionDataObject;
        /// <summary>
        /// The backing fields are not DataMembers themselves; they reach the wire only through the
        /// properties below, under the property names.
        /// </summary>
        private int _CultureId;
        private int _Mode;
        private string _PageName;

        /// <summary>
        /// General search text plus sort and paging settings; the ints carry no range checks here.
        /// </summary>
        private string _SearchText;
        private int _SortColumn;
        private int _SortDirection;
        private int _PageStart;
        private int _PageSize;

        /// <summary>
        /// One search string per resource field, beside the general SearchText, and a business unit
        /// id that stays Guid.Empty unless set.
        /// </summary>
        private string _ResourceNameSearchText;
        private string _ResourceValueSearchText;
        private string _DefaultValueSearchText;
        private string _CommentSearchText;
        private Guid _BusinessUnitId;

        /// <summary>
        /// Independent translation-status flags, all false unless set; nothing here enforces any
        /// combination of them.
        /// </summary>
        private bool _OverrideFilter;
        private bool _HumanReviewRequiredFilter;
        private bool _HumanTranslatedFilter;
        private bool _MachineTranslatedFilter;
        private bool _TranslationRequiredFilter;


        #region GetSet
        /// <summary>
        /// Not a DataMember; the serializer fills and reads it through IExtensibleDataObject rather
        /// than as a named member.
        /// </summary>
        public ExtensionDataObject ExtensionData
        {
            get
            {
                return extensionDataObject;
            }
            set
            {
                extensionDataObject = value;
            }
        }


        /// <summary>
        /// No DataMember sets an Order, so the serializer writes members alphabetically by name,
        /// not in declaration order, and moving properties here does not change the wire format.
        /// </summary>
        [DataMember]
        public int CultureId
        {
            get { return this._CultureId; }
            set { this._CultureId = value; }
        }

        [DataMember]
        public int Mode
        {
            get { return _Mode; }
            set { _Mode = value; }
        }

        [DataMember]
        public string PageName
        {
            get
            {
                return _PageName;
            }
            set
            {
                _PageName = value;
            }
        }

        [DataMember]
        public string SearchText
        {
            get
            {
                return _SearchText;
            }
            set
            {
                _SearchText = value;
            }
        }

        [DataMember]
        public int SortColumn
        {
            get
            {
                return _SortColumn;
            }
            set
            {
                _SortColumn = value;
            }
        }

        [DataMember]
        public int SortDirection
        {
            get
            {
                return _SortDirection;
            }
            set
            {
                _SortDirection = value;
            }
        }

        /// <summary>
        /// Stored as given; for example PageStart 0 with PageSize 0 is accepted, and so are
        /// negative values.
        /// </summary>
        [DataMember]
        public int PageStart
        {
            get
            {
                return _PageStart;
            }
            set
            {
                _PageStart = value;
            }
        }

        [DataMember]
        public int PageSize
        {
            get
            {
                return _PageSize;
            }
            set
            {
                _PageSize = value;
            }
        }

        [DataMember]
        public string ResourceNameSearchText
        {
            get
            {
                return _ResourceNameSearchText;
            }
            set
            {
                _ResourceNameSearchText = value;
            }
        }

        [DataMember]
        public string ResourceValueSearchText
        {
            get
            {
                return _ResourceValueSearchText;
            }
            set
            {
                _ResourceValueSearchText = value;
            }
        }

        [DataMember]
        public string DefaultValueSearchText
        {
            get
            {
                return _DefaultValueSearchText;
            }
            set
            {
                _DefaultValueSearchText = value;
            }
        }

        [DataMember]
        public string CommentSearchText
        {
            get
            {
                return _CommentSearchText;
            }
            set
            {
                _CommentSearchText = value;
            }
        }

        /// <summary>
        /// Guid.Empty by default, which a receiver cannot tell apart from an explicitly sent empty
        /// id.
        /// </summary>
        [DataMember]
        public Guid BusinessUnitId
        {
            get
            {
                return _BusinessUnitId;
            }
            set
            {
                _BusinessUnitId = value;
            }
        }

        [DataMember]
        public bool OverrideFilter
        {
            get
            {
                return _OverrideFilter;
            }
            set
            {
                _OverrideFilter = value;
            }
        }

        [DataMember]
        public bool HumanReviewRequiredFilter
        {
            get
            {
                return _HumanReviewRequiredFilter;
            }
            set
            {
                _HumanReviewRequiredFilter = value;
            }
        }

        [DataMember]
        public bool HumanTranslatedFilter
        {
            get
            {
                return _HumanTranslatedFilter;
            }
            set
            {
                _HumanTranslatedFilter = value;
            }
        }

        [DataMember]
        public bool MachineTranslatedFilter
        {
            get
            {
                return _MachineTranslatedFilter;
            }
            set
            {
                _MachineTranslatedFilter = value;
            }
        }

        [DataMember]
        public bool TranslationRequiredFilter
        {
            get
            {
                return _TranslationRequiredFilter;
            }
            set
            {
                _TranslationRequiredFilter = value;
            }
        }

        #endregion

    }
}
