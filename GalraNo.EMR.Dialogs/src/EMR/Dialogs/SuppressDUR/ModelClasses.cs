/*
 * Defines the row and collection models behind the DUR-suppression grids, plus a binding list that
 * a grid can sort by clicking a column. To sort, MySortableBindingList copies out its items,
 * orders them with a SorterEx set to the chosen property and direction, then clears itself and
 * adds the items back in the new order. SorterEx compares the string form of each property value
 * without regard to case. Drug2Problem and Drug2AllergyDUR define value equality over a few key
 * fields, with hash codes built from the same fields, so List.Contains, Distinct and hash sets
 * treat rows that share those fields as the same row. The remaining classes are plain property
 * bags or groups of lists, one list per level or kind.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;

namespace GalraNo.EMR.Dialogs.SuppressDUR
{
    /// <summary>
    /// Sorting rearranges this list's own contents rather than building a sorted view, so anything
    /// bound to the list sees the reordered items directly.
    /// </summary>
    public class MySortableBindingList<T> : BindingList<T>
    {
        #region Private Methods
        /// <summary>
        /// One comparer is reused for every sort; ApplySortCore sets its property and direction
        /// each time before sorting, so nothing from an earlier sort carries over.
        /// </summary>
        SorterEx<T> m_Sorter = new SorterEx<T>();
        /// <summary>
        /// Has no setter and stays true. Reporting sort support is what lets a bound grid send
        /// column sorts through IBindingList.ApplySort to ApplySortCore.
        /// </summary>
        bool _SupportsSortingCore = true;
        #endregion
        #region Public Methods
        protected override bool SupportsSortingCore
        {
            get
            {
                return _SupportsSortingCore;
            }
        }

        /// <summary>
        /// Works in three steps: snapshot the items into a List, sort that list with m_Sorter, then
        /// clear and add back. For example, values "b", "A", "c" sorted ascending come back as "A",
        /// "b", "c", because case is ignored. List.Sort is not stable, so rows with equal keys may
        /// change their relative order.
        /// </summary>
        protected override void ApplySortCore(PropertyDescriptor prop,
           ListSortDirection direction)
        {
            List<T> items = new List<T>();
            // Sized from Count at the moment of the call, so CopyTo fills every slot with the
            // current items.
            T[] array = new T[Count];

            ((BindingList<T>)this).CopyTo(array, 0);

            // Copies the snapshot into a List, because List.Sort accepts an IComparer<T>.
            foreach (T item in array)
            {
                items.Add(item);
            }

            // Both settings must be in place before Sort runs, because Compare reads them on every
            // call.
            m_Sorter.PropertyToSortOn = prop;
            m_Sorter.Direction = direction;
            items.Sort(m_Sorter);
            // Clearing first keeps the items from being duplicated when they are added back. Clear
            // raises a Reset notification and each Add raises an ItemAdded notification, so bound
            // controls refresh.
            Clear();
            foreach (T item in items)
            {
                ((BindingList<T>)this).Add(item);
            }
        }

        /// <summary>
        /// Public wrapper that lets code call the same sort directly, without going through
        /// IBindingList.
        /// </summary>
        public void Sort(PropertyDescriptor prop, ListSortDirection direction)
        {
            this.ApplySortCore(prop, direction);
        }
        #endregion
    }

    /// <summary>
    /// Orders two items by the value of one PropertyDescriptor. The descriptor and the direction
    /// are set through properties rather than passed to the constructor.
    /// </summary>
    public class SorterEx<T> : System.Collections.Generic.IComparer<T>
    {
        #region Private Methods
        /// <summary>
        /// The default constructor of CaseInsensitiveComparer uses the current thread culture, so
        /// the order of accented or special letters follows that culture.
        /// </summary>
        System.Collections.CaseInsensitiveComparer ObjectCompare;
        private ListSortDirection m_Direction;
        private PropertyDescriptor m_PropertyToSortOn;

        public SorterEx()
        {
            ObjectCompare = new System.Collections.CaseInsensitiveComparer();
        }
        #endregion

        #region Public Methods
        public ListSortDirection Direction
        {
            get
            {
                return m_Direction;
            }
            set
            {
                m_Direction = value;
            }
        }

        public PropertyDescriptor PropertyToSortOn
        {
            get
            {
                return m_PropertyToSortOn;
            }
            set
            {
                m_PropertyToSortOn = value;
            }
        }

        /// <summary>
        /// PropertyToSortOn must be set before this runs. Values pass through Convert.ToString, so
        /// numbers compare as text: for sev_level values 10 and 9, "10" sorts before "9" in
        /// ascending order. A null value becomes an empty string and sorts first in ascending
        /// order.
        /// </summary>
        public int Compare(T itemX, T itemY)
        {
            int result;
            string xval;
            string yval;

            xval = Convert.ToString(m_PropertyToSortOn.GetValue(itemX));
            yval = Convert.ToString(m_PropertyToSortOn.GetValue(itemY));
            result = ObjectCompare.Compare(xval, yval);

            // Descending order just flips the sign: a raw result of -1 (x before y) becomes 1.
            if (m_Direction == ListSortDirection.Ascending)
            {
                return result;
            }
            else
            {
                return -result;
            }
        }
        #endregion
    }


    public class Drug2DrugDurModel
    {
        #region Private Methods
        #endregion

        #region Public Methods
        /// <summary>
        /// Sortable rows for the drug-to-drug grid.
        /// </summary>
        public MySortableBindingList<Drug2DrugDUR> DurDrugInteractions { get; set; }
        #endregion
    }

    /// <summary>
    /// A problem-interaction row. Two rows are equal when med_name, dxid, icd9_code and sev_level
    /// all match. The selection flag, descriptions, nav_code and the gcn list play no part in
    /// equality.
    /// </summary>
    public class Drug2Problem : IEquatable<Drug2Problem>
    {
        #region Private Methods
        private bool _dur_select;
        private int _dxid;
        private string _dxid_description;
        private string _icd9_code;
        private string _icd9_desc;
        private string _warning_detail;
        private int _sev_level;
        private string _sev_desc;
        /// <summary>
        /// Holds several sequence numbers for one row. It is not part of Equals or GetHashCode, so
        /// equal rows may carry different lists.
        /// </summary>
        private List<int> _gcn_seqno;
        private string _med_name;
        private int _nav_code;

        #endregion

        #region Public Methods
        public bool dur_select
        {
            get
            {
                return _dur_select;
            }
            set
            {
                _dur_select = value;
            }
        }

        public List<int> gcn_seqnoLst
        {
            get { return _gcn_seqno; }
            set { _gcn_seqno = value; }
        }

        public string med_name
        {
            get { return _med_name; }
            set { _med_name = value; }
        }

        public int dxid
        {
            get { return _dxid; }
            set { _dxid = value; }
        }

        public string dxid_description
        {
            get
            {
                return _dxid_description;
            }
            set
            {
                _dxid_description = value;
            }
        }

        public string icd9_code
        {
            get { return _icd9_code; }
            set { _icd9_code = value; }
        }

        public string icd9_desc
        {
            get
            {
                return _icd9_desc;

            }
            set
            {
                _icd9_desc = value;
            }
        }

        public int sev_level
        {
            get { return _sev_level; }
            set { _sev_level = value; }
        }

        public string warning_detail
        {
            get { return _warning_detail; }
            set { _warning_detail = value; }
        }

        public int nav_code
        {
            get { return _nav_code; }
            set { _nav_code = value; }
        }

        public string sev_desc
        {
            get
            {
                return _sev_desc;
            }
            set
            {
                _sev_desc = value;
            }
        }
        
        /// <summary>
        /// Comparison returns true if medication name, dxid,
        /// icd9 code and severity level match
        /// </summary>
        /// <param name="other"></param>
        /// <returns></returns>
        public bool Equals(Drug2Problem other)
        {
            // A null argument is never equal to an existing instance.
            if ((object)other == null) return false;

            // string.Equals is ordinal and case-sensitive, so names that differ only in case are
            // different rows. Each nested check must pass; the first mismatch drops through to the
            // final false.
            if (this.med_name.Equals(other.med_name))
            {
                if (this.dxid.Equals(other.dxid))
                {
                    if (this.icd9_code.Equals(other.icd9_code))
                    {
                        if (this.sev_level.Equals(other.sev_level))
                        {
                            return true;
                        }
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// When obj is null, base.Equals returns false. An argument of any other type raises
        /// InvalidCastException instead of returning false, so comparing against a mixed-type
        /// object collection can throw.
        /// </summary>
        public override bool Equals(Object obj)
        {
            //
            // Check that the passed in object is not null.
            //
            if (obj == null)
                return base.Equals(obj);

            //
            // Check that the passed in object is the correct type.
            //
            if (!(obj is Drug2Problem))
                throw new InvalidCastException("The 'obj' argument is not a Drug2Problem object.");
            else
                return Equals(obj as Drug2Problem);
        }
        /// <summary>
        /// Casting to object avoids calling this operator recursively when checking for null.
        /// </summary>
        public static bool operator ==(Drug2Problem pblm1, Drug2Problem pblm2)
        {
            // Two null operands are equal; a single null operand is not equal to anything.
            if ((object)pblm1 == null) return (object)pblm2 == null;
            // pblm1 is known to be non-null here; the typed Equals handles a null pblm2 by
            // returning false.
            return pblm1.Equals(pblm2);
        }
        /// <summary>
        /// Defined as the negation of ==, so the null rules are the same for both operators.
        /// </summary>
        public static bool operator !=(Drug2Problem pblm1, Drug2Problem pblm2)
        {
            return !(pblm1 == pblm2);
        }

        /// <summary>
        /// The hash is built from the same fields that Equals compares, so equal items hash alike.
        /// </summary>
        public override int GetHashCode()
        {
            // Joins the four key fields with underscores. For example, "abc", 12, "def", 3 gives
            // "abc_12_def_3", then that string's hash is returned. A null med_name or icd9_code
            // joins as an empty string.
            string hashStr = this._med_name + "_" + this._dxid.ToString() + "_" + this._icd9_code + "_" + this._sev_level.ToString();
            return hashStr.GetHashCode();
        }
        #endregion

    }

    /// <summary>
    /// A drug-to-drug row with no equality override, so two instances are equal only if they are
    /// the same object.
    /// </summary>
    public class Drug2DrugDUR
    {
        #region Private Methods
        private int _di_code;
        private string _di_desc;
        private int _sev_level;
        private bool _dur_select;
        private string _sev_desc;
        #endregion

        #region Public Methods
        public int di_code
        {
            get
            {
                return _di_code;
            }
            set
            {
                _di_code = value;
            }
        }

        public string di_desc
        {
            get
            {
                return _di_desc;
            }
            set
            {
                _di_desc = value;
            }
        }

        public int sev_level
        {
            get
            {
                return _sev_level;
            }
            set
            {
                _sev_level = value;
            }
        }

        public string sev_desc
        {
            get
            {
                return _sev_desc;
            }
            set
            {
                _sev_desc = value;
            }
        }

        public bool dur_select
        {
            get
            {
                return _dur_select;
            }
            set
            {
                _dur_select = value;
            }
        }
        #endregion
    }

    /// <summary>
    /// Direct and related problem interactions are kept in separate sortable lists.
    /// </summary>
    public class Drug2ProblemDurModel
    {
        #region Private Methods
        #endregion

        #region Public Methods
        public MySortableBindingList<Drug2Problem> DurProblemDirectInteractions { get; set; }

        public MySortableBindingList<Drug2Problem> DurProblemRelatedInteractions { get; set; }
        #endregion
    }

    /// <summary>
    /// Plain IList properties, not MySortableBindingList, so these lists have no built-in column
    /// sorting.
    /// </summary>
    public class Drug2AllergyModel
    {
        #region Private Methods
        #endregion

        #region Public Methods

        public IList<Drug2AllergyDUR> Lvl1AllergyInteractions { get; set; }

        public IList<Drug2AllergyDUR> Lvl2AllergyInteractions { get; set; }
        #endregion
    }

    /// <summary>
    /// A pediatric precaution row. pedi_code is an int, the same type as the pedi_code argument
    /// that SavePedSuppressRec turns into a string when saving.
    /// </summary>
    public class PedDURModel
    {
        #region Private Methods
        private bool _pedi_select;
        private string _pedi_desc;
        private string _pedi_level;
        private int _pedi_minage;
        private int _pedi_maxage;
        private string _pedi_cmnt;
        private int _pedi_code;


        #endregion

        #region Public Methods
        public bool pedi_select
        {
            get
            {
                return _pedi_select;
            }
            set
            {
                _pedi_select = value;
            }
        }

        public string pedi_desc
        {
            get
            {
                return _pedi_desc;
            }
            set
            {
                _pedi_desc = value;
            }
        }

        public string pedi_level
        {
            get
            {
                return _pedi_level;
            }
            set
            {
                _pedi_level = value;
            }
        }

        public int pedi_minage
        {
            get
            {
                return _pedi_minage;
            }
            set
            {
                _pedi_minage = value;
            }
        }

        public int pedi_maxage
        {
            get
            {
                return _pedi_maxage;
            }
            set
            {
                _pedi_maxage = value;
            }
        }

        public string pedi_cmnt
        {
            get
            {
                return _pedi_cmnt;
            }
            set
            {
                _pedi_cmnt = value;
            }
        }

        public int pedi_code
        {
            get
            {
                return _pedi_code;
            }
            set
            {
                _pedi_code = value;
            }
        }

        #endregion
    }

    /// <summary>
    /// A geriatric precaution row. geri_code is an int, the same type as the geri_code argument
    /// that SaveGerSuppressRec turns into a string when saving.
    /// </summary>
    public class GerDURModel
    {

        #region Private Methods
        private bool _geri_select;
        private string _geri_desc;
        private string _geri_rnl;
        private string _geri_hep;
        private string _geri_card;
        private string _geri_pulm;
        private string _geri_neur;
        private string _geri_end;
        private string _geri_cmnt;
        private string _geri_level;
        private int _geri_code;


        #endregion

        #region Public Methods
        public bool geri_select
        {
            get
            {
                return _geri_select;
            }
            set
            {
                _geri_select = value;
            }
        }

        public string geri_desc
        {
            get
            {
                return _geri_desc;
            }
            set
            {
                _geri_desc = value;
            }
        }

        public string geri_rnl
        {
            get
            {
                return _geri_rnl;
            }
            set
            {
                _geri_rnl = value;
            }
        }

        public string geri_hep
        {
            get
            {
                return _geri_hep;
            }
            set
            {
                _geri_hep = value;
            }
        }

        public string geri_card
        {
            get
            {
                return _geri_card;
            }
            set
            {
                _geri_card = value;
            }
        }

        public string geri_pulm
        {
            get
            {
                return _geri_pulm;
            }
            set
            {
                _geri_pulm = value;
            }
        }

        public string geri_neur
        {
            get
            {
                return _geri_neur;
            }
            set
            {
                _geri_neur = value;
            }
        }

        public string geri_end
        {
            get
            {
                return _geri_end;
            }
            set
            {
                _geri_end = value;
            }
        }

        public string geri_cmnt
        {
            get
            {
                return _geri_cmnt;
            }
            set
            {
                _geri_cmnt = value;
            }
        }

        public string geri_level
        {
            get
            {
                return _geri_level;
            }
            set
            {
                _geri_level = value;
            }
        }

        public int geri_code
        {
            get
            {
                return _geri_code;
            }
            set
            {
                _geri_code = value;
            }
        }

        #endregion
    }

    /// <summary>
    /// Model for Pediatric Precautions Lvl 1 and Level 2 DUR 
    /// Suppress grid displays
    /// </summary>
    public class PedDurModelCollection
    {
        #region Private Methods

        #endregion

        #region Public Methods
        /// <summary>
        /// The class holds three separate level lists, each sortable on its own.
        /// </summary>
        public MySortableBindingList<PedDURModel> PedDurLvl1Precautions { get; set; }

        public MySortableBindingList<PedDURModel> PedDurLvl2Precautions { get; set; }

        public MySortableBindingList<PedDURModel> PedDurLvl3Precautions { get; set; }
        #endregion
        
    }
    /// <summary>
    /// Model for Geriatric Level 1 and Level 2 DUR 
    /// Suppress grid displays
    /// </summary>
    public class GerDurModelCollection
    {
        #region Private Methods

        #endregion

        #region Public Methods
        /// <summary>
        /// Two level lists, each sortable on its own.
        /// </summary>
        public MySortableBindingList<GerDURModel> GerDurLvl1Precautions { get; set; }

        public MySortableBindingList<GerDURModel> GerDurLvl2Precautions { get; set; }
        #endregion
    }

    /// <summary>
    /// Main Model for Suppress DUR
    /// </summary>
    public class MainModel
    {
        #region Private Methods

        #endregion

        #region Public Methods
        /// <summary>
        /// GetDUREnumType finds its enum value by exact key lookup, so any label sent there from
        /// this list must match one of its five keys, or the indexer throws KeyNotFoundException.
        /// </summary>
        public IList<string> DurTypes { get; set; }
        #endregion
    }
    
    /// <summary>
    /// An allergy-interaction row. Two rows are equal when allergy_id and allergy_type match; the
    /// hicl list, description, intolerance flag and selection flag are ignored.
    /// </summary>
    public class Drug2AllergyDUR : IEquatable<Drug2AllergyDUR>
    {
        #region Private Methods
        /// <summary>
        /// Holds several sequence numbers for one row and is not part of equality. Its int elements
        /// have the same type as the single hicl_seqno that SaveDrug2AllergySuppressRec accepts.
        /// </summary>
        private List<int> _hicl_seqnoLst;
        private string _allergy_id;
        private string _allergy_desc;
        private int _allergy_type;
        private bool _intolerance_ind;
        private bool _dur_select;
        #endregion

        #region Public Methods
        public List<int> hicl_seqnoLst
        {
            get
            {
                return _hicl_seqnoLst;
            }
            set
            {
                _hicl_seqnoLst = value;
            }
        }

        public string allergy_id
        {
            get
            {
                return _allergy_id;
            }
            set
            {
                _allergy_id = value;
            }
        }

        public string allergy_desc
        {
            get
            {
                return _allergy_desc;
            }
            set
            {
                _allergy_desc = value;
            }
        }

        public int allergy_type
        {
            get
            {
                return _allergy_type;
            }
            set
            {
                _allergy_type = value;
            }
        }

        public bool dur_select
        {
            get
            {
                return _dur_select;
            }
            set
            {
                _dur_select = value;
            }
        }

        public bool intolerance_ind
        {
            get
            {
                return _intolerance_ind;
            }
            set
            {
                _intolerance_ind = value;
            }
        }

        public bool Equals(Drug2AllergyDUR other)
        {
            // A null argument is never equal to an existing instance.
            if ((object)other == null) return false;

            // Ordinal, case-sensitive comparison of the id, followed by an exact match on the
            // integer type.
            if (this.allergy_id.Equals(other.allergy_id))
            {
                if (this.allergy_type.Equals(other.allergy_type))
                {
                    return true;
                }
                
            }
            return false;
        }

        /// <summary>
        /// Same pattern as Drug2Problem: a null argument gives false through base.Equals, and any
        /// other type throws InvalidCastException.
        /// </summary>
        public override bool Equals(Object obj)
        {
            //
            // Check that the passed in object is not null.
            //
            if (obj == null)
                return base.Equals(obj);

            //
            // Check that the passed in object is the correct type.
            //
            if (!(obj is Drug2AllergyDUR))
                throw new InvalidCastException("The 'obj' argument is not a Drug2Problem object.");
            else
                return Equals(obj as Drug2AllergyDUR);
        }

        /// <summary>
        /// Two null operands are equal; a single null operand is not equal to anything.
        /// </summary>
        public static bool operator ==(Drug2AllergyDUR pblm1, Drug2AllergyDUR pblm2)
        {
            // Casting to object avoids calling this operator recursively during the null check.
            if ((object)pblm1 == null) return (object)pblm2 == null;
            return pblm1.Equals(pblm2);
        }
        /// <summary>
        /// Defined as the negation of ==.
        /// </summary>
        public static bool operator !=(Drug2AllergyDUR pblm1, Drug2AllergyDUR pblm2)
        {
            return !(pblm1 == pblm2);
        }

        /// <summary>
        /// Uses the same two fields as Equals. For example, id "abc" with type 2 becomes "abc_2",
        /// and that string's hash is returned.
        /// </summary>
        public override int GetHashCode()
        {
            string hashStr = this._allergy_id.ToString() + "_" + this._allergy_type.ToString();
            return hashStr.GetHashCode();
        }
        #endregion
    }
}
