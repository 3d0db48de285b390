/*
 * Backs an enrollment-request inbox view. The model fetches requests through an enrollment request
 * manager, filters them by the statuses the presenter selects and by what the current user may
 * see, and hands one reusable sortable binding list to the presenter. Each refresh refills that
 * same list, reapplies any active sort, and recounts unread items from the unfiltered results. A
 * nested per-session cache holds the user's groups, an all-messages access flag and routing rule
 * ids, and it decides which fetch is used. The nested list raises events around each sort, so the
 * model can save the presenter's selection and reselect the same requests by RequestId afterward.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Managers;
using GalraNo.NextMD.Managers.Serialization;
using GalraNo.NextMD.Managers.EMR;
using GalraNo.Core.ExceptionHandling;
using GalraNo.NextMD.Core;
using System.ComponentModel;
using System.Reflection;
using GalraNo.NextMD.Core.Comparer;

namespace GalraNo.NextMD.Models
{
    /// <summary>
    /// Each instance keeps one presenter, one manager and one bound list for its whole life.
    /// RefreshItems is the single place that repopulates the list; sorting, filtering and index
    /// lookups all work on it afterward.
    /// </summary>
    public class EnrollmentRequestsInbox : DataModelBase
    {
        private IInboxPresenter m_Presenter;
        private IEnrollmentRequestManager m_Manager;
        /// <summary>
        /// Created on the first RefreshItems and then reused, so the presenter stays bound to the
        /// same instance and later refreshes only replace its contents.
        /// </summary>
        private SortableBindingList<IEnrollmentRequest> _source = null;
        /// <summary>
        /// Holds the last full fetch before any text filter. FilterAll restores the list from it
        /// and the unread count is taken from it, so filtering never changes that count.
        /// </summary>
        private IEnumerable<IEnrollmentRequest> _sourceResults = null;
        private InboxType _inboxType;
        private int m_UnreadItemsCount;
        /// <summary>
        /// Holds the selection captured when a sort begins, until the sort-end handler has
        /// reselected those requests and cleared it.
        /// </summary>
        private IEnrollmentRequest[] _selIdx;
        private string m_NXEnterpriseId = string.Empty;
        private string m_NXPracticeId = string.Empty;
        // cache "IsReviewed" property 
        static private PropertyDescriptor m_ReviewedDescriptor = null;

        /// <remarks>
        /// constructor
        /// </remarks>
        public EnrollmentRequestsInbox(IInboxPresenter presenter, ref NextMDSessionGlobals session) : base(ref session)
        {
            m_Presenter = presenter;
            m_Manager = new EnrollmentRequestManager(session);
            // The enterprise and practice ids are read once here and passed to every fetch, so a
            // model built for one practice keeps querying that practice.
            m_NXEnterpriseId = session.CurrentEnterprise.Id;
            m_NXPracticeId = session.CurrentPractice.Id;

            // Archived inboxes ask the manager for deleted requests; every other inbox type asks
            // for the active ones.
            if (m_Presenter.InboxType != InboxType.enArchived)
                m_Manager.FetchRequests(m_NXEnterpriseId, m_NXPracticeId);
            else
                m_Manager.FetchDeletedRequests(m_NXEnterpriseId, m_NXPracticeId);

            var securityManager = new SecurityManager(session);
            
            // Must run after the manager and ids are set, since it fetches through them; it also
            // creates the list and assigns it to the presenter.
            RefreshItems();
            m_Presenter.OnItemOpened += new OpenSelected(m_Presenter_OnItemOpened);
            RefreshUnreadItems();
        }
        private void m_Presenter_OnItemOpened(IEnrollmentRequest item)
        {
            // The cast requires the opened item to be the concrete EnrollmentRequest type; any
            // other IEnrollmentRequest implementation raises InvalidCastException.
            m_Manager.MarkItemAsRead((EnrollmentRequest)item);
        }

        /// <remarks>
        /// deletes seleted item from Enrollment Request collection
        /// </remarks>

        public void DeleteSelectedItems()
        {
            // Refreshing right after deletion makes the list and the unread count reflect what the
            // manager now returns.
            m_Manager.DeleteRequests(m_Presenter.SelectedItems);
            RefreshItems();
        }

        /// <remarks>
        /// Refresh enrollment requests item
        /// </remarks>
        public void RefreshItems()
        {
            PropertyDescriptor activeSortProp = null;
            ListSortDirection activeSortDirection = ListSortDirection.Ascending;
            bool newSource = false;

            // On the first call this creates the list and hooks its sort events. Later calls keep
            // the instance and read its current sort, so it can be reapplied to the new data.
            if (_source == null)
            {
                newSource = true;
                _source = new SortableBindingList<IEnrollmentRequest>();
                _source.OnSortingBegins += new SortableBindingList<IEnrollmentRequest>.EventNotiification(_source_OnSortingBegins);
                _source.OnSortingEnds += new SortableBindingList<IEnrollmentRequest>.EventNotiification(_source_OnSortingEnds);
            }
            else
            {
                // extract current sorting 
                activeSortProp = _source.SortProperty;
                activeSortDirection = _source.SortDirection;
            }

            // Each entry is one status filter passed to the manager; several statuses are merged
            // into one entry with bitwise OR. For example, a non-outbox inbox that includes only
            // new and pending items yields two entries: PostponedRequest, and
            // New|Pending|ToBeProcessed.
            List<EnrollmentRequestStatuses> statusList = new List<EnrollmentRequestStatuses>();
            if (m_Presenter.InboxType != InboxType.enOutbox) statusList.Add(EnrollmentRequestStatuses.PostponedRequest);
            if (m_Presenter.IncludeAcceptedItems) statusList.Add(EnrollmentRequestStatuses.AcceptedAndProcessed);
            if (m_Presenter.IncludeRejectedItems) statusList.Add(EnrollmentRequestStatuses.RejectedByUser
                                                                             | EnrollmentRequestStatuses.RejectedBySystem);
            if (m_Presenter.IncludeNewAndPendingItems) statusList.Add(EnrollmentRequestStatuses.New | EnrollmentRequestStatuses.Pending
                                                                                 | EnrollmentRequestStatuses.ToBeProcessed);
            bool incDeleted = m_Presenter.IncludeDeletedItems;
            // Starts empty, so when no status applies or a fetch throws, the list is cleared
            // rather than left holding old data.
            IEnumerable<IEnrollmentRequest> sourceResults = new List<IEnrollmentRequest>();

            try
            {
                // With no status selected (an outbox with every include flag off), no fetch is
                // made and the result stays empty.
                if (statusList.Count > 0)
                {
                    UserSettings userSett = UserSettings.GetInstance();

					// Users in the enrollment routing group get every request for the practice;
					// others get only requests tied to their user id, groups and routing rules.
					if (userSett.m_LoadAllMessagesFlag)
                    {
						if (m_Presenter.InboxType == InboxType.enArchived)
							sourceResults = m_Manager.FetchDeletedRequests(m_NXEnterpriseId, m_NXPracticeId, statusList.ToArray());
						else
							sourceResults = m_Manager.FetchRequests(m_NXEnterpriseId, m_NXPracticeId, statusList.ToArray(), incDeleted);                        
					}
					else
                    {
						// For the archived inbox the user query asks for items processed by the
						// target; for the others it asks for items passed on to the target.
						if (m_Presenter.InboxType == InboxType.enArchived)
							sourceResults = m_Manager.FetchUserRequests(m_NXEnterpriseId, m_NXPracticeId, Session.CurrentUserId,
                                                                userSett.m_RelatedSecGroups, userSett.m_RelatedUsrGroups, 
                                                                userSett.m_RelatedApptRoutRules, statusList.ToArray(), 
                                                                isPassedOnTarget: false, isProcessedByTarget: true);
						else
							sourceResults = m_Manager.FetchUserRequests(m_NXEnterpriseId, m_NXPracticeId, Session.CurrentUserId,
                                                                userSett.m_RelatedSecGroups, userSett.m_RelatedUsrGroups, 
                                                                userSett.m_RelatedApptRoutRules, statusList.ToArray(), 
															    isPassedOnTarget: true, isProcessedByTarget: false);
					}
                }
            }
            catch (Exception ex)
            {
                // ignore all exceptions on Refresh
                // always, otherwise exception would repeat endlessly
                bool savedShow = ExceptionHandler.ShowGUI;
                // The previous ShowGUI value is restored after handling, so only this one report
                // runs without the GUI.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
                ExceptionHandler.ShowGUI = savedShow;
            }

            _sourceResults = sourceResults;
            // Assigning Data clears and refills the bound list, re-sorts it if a sort is active,
            // and raises a Reset notification.
            _source.Data = sourceResults.ToArray();

            // re-set sorting if there was one before. 
            if (activeSortProp != null) _source.ApplySort(activeSortProp, activeSortDirection);

            // Only a newly created list is given to the presenter; later refreshes update that
            // same instance in place.
            if (newSource)
                m_Presenter.Requests = _source;

            // Recounts after _sourceResults has been replaced, so UnreadItemsCount matches the
            // latest fetch.
            RefreshUnreadItems();
        }

        /// <remarks>
        /// Filter inbox items
        /// </remarks>
        public void FilterAll(string filterValue, bool refreshFlag = true)
        {
            //refreshing the data source if retrieve is pressed.
            if (refreshFlag)
                _source.Data = _sourceResults;
 
            //filtering the source on basis of filter value.
            if( !string.IsNullOrEmpty(filterValue) && _source != null)
                _source.FilterAll(filterValue);

        }

        #region Sorting
        /// <remarks>
        /// Gets called before sorting
        /// </remarks>

        private void _source_OnSortingBegins()
        {
            var selItems = m_Presenter.SelectedItems;
            // Copied into an array so the end handler works from the items that were selected
            // before the reorder.
            _selIdx = selItems.ToArray();
        }

        /// <remarks>
        /// Gets called after Sorting
        /// </remarks>

        private void _source_OnSortingEnds()
        {
            if (_selIdx.Length > 0)
            {
                int idxCnt = _selIdx.Length;
                if (idxCnt > 0)
                {
                    // Each saved request is located again by RequestId in the reordered list; a
                    // request that is not found yields index -1 in the array passed to
                    // SetSelection.
                    int[] newIndexes = new int[idxCnt];
                    for (int j = 0; j < idxCnt; j++)
                        newIndexes[j] = _source.Find("RequestId", _selIdx[j].RequestId);

                    m_Presenter.SetSelection(newIndexes);
                }
            }

            // Cleared so that a later sort starts from a fresh capture.
            _selIdx = null;
        }

        /// <remarks>
        /// Gets called when Sorting needs to be applied
        /// </remarks>
        public void SortItems(PropertyDescriptor prop, ListSortDirection sortDir)
        {
            // Read before sorting, because the sort reorders the list and changes the indices
            // behind the selection.
            var selItems = m_Presenter.SelectedItems;

            // sor the list
            _source.ApplySort(prop, sortDir);

            // restore selection
            if (selItems != null)
            {
                int selItemsCount = selItems.Count();
                if (selItemsCount > 0)
                {
                    // Maps the selection by RequestId rather than by position: an item at index 0
                    // that sorts to index 4 is reselected at 4.
                    int[] newIndexes = new int[selItemsCount];
                    int i = 0;
                    foreach (var itm in selItems)
                        newIndexes[i++] = _source.Find("RequestId", itm.RequestId);

                    m_Presenter.SetSelection(newIndexes);
                }
            }
        }

        #endregion

        /// <remarks>
        /// returns total unread items
        /// </remarks>
        #region Unread status
        public int UnreadItemsCount
        {
            get { return m_UnreadItemsCount; }
        }

        private void RefreshUnreadItems()
        {
            // Counts items whose IsReviewed is false across the whole last fetch; five results
            // with two unreviewed give 2.
            m_UnreadItemsCount =
                            _sourceResults.Where(x => x.IsReviewed == false).Count();
        }
        #endregion

        public InboxType InboxType
        {
            set { _inboxType = value; }
        }

        #region  Aux

        // cached PropertyDescriptor to "IsReviewed" properrty
        public PropertyDescriptor ReviewedDescriptor
        {
            get
            {
                if (m_ReviewedDescriptor == null)
                {
                    // Looked up on IInboxItem and kept in a static field shared by all inbox
                    // models. The indexer returns null if that type has no IsReviewed property,
                    // and the lookup is then repeated on the next get.
                    m_ReviewedDescriptor = TypeDescriptor.GetProperties(typeof(IInboxItem))["IsReviewed"];
                }

                return m_ReviewedDescriptor;
            }
        }

        /// <remarks>
        /// Find the index of an item in the collection.
        /// </remarks>

        public int ItemIndex(string keyName, string keyValue)
        {
            // Returns -1 when keyName names no property of IEnrollmentRequest or no item's value
            // equals keyValue; otherwise returns the first matching index.
            return _source.Find(keyName, keyValue);
        }
        #endregion

        /// <remarks>
        /// Singleton class handling caching of user/security settings
        /// </remarks>

        private class UserSettings
        {
            /// <summary>
            /// One cached instance for the process. GetInstance rebuilds it whenever the session's
            /// user, EMR practice or EMR enterprise differs from the values stored with it.
            /// </summary>
            static UserSettings m_Instance = null;
            private string m_CurrentUserId = string.Empty;
            private string m_CurrentEmrPracticeId = string.Empty;
            private string m_CurrentEmrEnterpriseId = string.Empty;

            /// <summary>
            /// True when the user belongs to the enrollment request routing group; RefreshItems
            /// then fetches all requests instead of user-scoped ones.
            /// </summary>
            internal bool m_LoadAllMessagesFlag = false;
            internal string[] m_RelatedUsrGroups = null;
            internal string[] m_RelatedSecGroups = null;
            /// <summary>
            /// Stays null when m_LoadAllMessagesFlag is true or when no routing rule matched the
            /// user's groups.
            /// </summary>
            internal string[] m_RelatedApptRoutRules = null;

            private UserSettings()
            { }

            public static UserSettings GetInstance()
            {
                // Reads the global session rather than a model's session, so the cache key follows
                // whatever NextMDSessionGlobals.Instance currently holds.
                var session = NextMDSessionGlobals.Instance;
                if (m_Instance != null)
                {
                    // Any change of user, EMR practice or EMR enterprise discards the cached
                    // groups and rules.
                    if (m_Instance.m_CurrentUserId != session.CurrentUserId ||
                        m_Instance.m_CurrentEmrPracticeId != session.CurrentPracticeEmrId ||
                        m_Instance.m_CurrentEmrEnterpriseId != session.CurrentEnterprise.EMRId)
                    {
                        m_Instance = null;
                    }
                }

                if (m_Instance == null)
                {
                    m_Instance = new UserSettings();
                    m_Instance.m_CurrentUserId = session.CurrentUserId;
                    m_Instance.m_CurrentEmrPracticeId = session.CurrentPracticeEmrId;
                    m_Instance.m_CurrentEmrEnterpriseId = session.CurrentEnterprise.EMRId;

                    // get this user's group user/seq list 
                    // and cache these settings 
                    var securityManager = new SecurityManager(session);
                    // The two group arrays are filled through ref parameters and are needed by
                    // both calls that follow, so this call must come first.
                    securityManager.GetGroupsForUser(session.CurrentUserId, session.CurrentEnterprise.EMRId, session.CurrentPracticeEmrId,
                                                     ref m_Instance.m_RelatedUsrGroups, ref m_Instance.m_RelatedSecGroups);
                    // if user has access (based on security config) to all user/clinical messages
                    m_Instance.m_LoadAllMessagesFlag = securityManager.IsEnrollRequestsRoutGrpMember(session.CurrentPractice.Id, session.CurrentUserId,
                                                     m_Instance.m_RelatedUsrGroups, m_Instance.m_RelatedSecGroups);

                    // if user doesn't have access to all messages 
                    // - get only routing rules that this specific user has access to (defined by user groups )
					if (m_Instance.m_LoadAllMessagesFlag == false)
                    {
						var ruleManager = new RoutingRuleManager(session);
						var rules = ruleManager.FetchApptRoutRulesByMembers(session.CurrentPractice.Id, session.CurrentUserId,
                                                                            m_Instance.m_RelatedUsrGroups, m_Instance.m_RelatedSecGroups);
						if (rules != null && rules.Length > 0)
                        {
							// Only the rule ids are kept; they are passed to FetchUserRequests as
							// the user's routing rules.
							m_Instance.m_RelatedApptRoutRules = (from x in rules select x.Id).ToArray();
                        }
                    }
                }

                return m_Instance;
            }
        }

        /// <summary>
        /// A BindingList that adds sorting, property lookup and substring filtering. Data replaces
        /// all items at once, and sort begin and end events bracket each sort.
        /// </summary>
        public class SortableBindingList<T> : BindingList<T> where T : class
        {
            #region Event Handling
            public delegate void EventNotiification();
            public event EventNotiification OnSortingBegins;
            public event EventNotiification OnSortingEnds;

            #endregion 

            #region ctor
            public SortableBindingList()
            { }

            /// <summary>
            /// Uses the base constructor, which wraps the given list instead of copying it.
            /// </summary>
            public SortableBindingList(IList<T> list)
                : base(list)
            { }

            /// <summary>
            /// Copies items one by one into the list's own storage; a null sequence gives an empty
            /// list.
            /// </summary>
            public SortableBindingList(IEnumerable<T> list)
            {
                if (list != null)
                    foreach (T itm in list)
                        this.Add(itm);
            }
            #endregion ctor

            #region Prop
            public IEnumerable<T> Data
            {
                set
                {
                    // Clears, refills, re-sorts if a sort is active, then sends a final Reset so
                    // bound controls reread the whole list.
                    this.Clear();
                    if (value != null)
                    {
                        foreach (T itm in value)
                            this.Add(itm);
                    }

                    // Keeps the last sort after new data arrives, so replacing the contents does
                    // not leave rows unsorted while a sort is active.
                    if (this.IsSortedCore)
                        this.ApplySort(_sortProperty, _sortDirection);

                    OnListChanged(new ListChangedEventArgs(ListChangedType.Reset, -1));
                }
            }


            private bool _isSorted;
            private ListSortDirection _sortDirection = ListSortDirection.Ascending;
            private PropertyDescriptor _sortProperty;
           

            /// <summary>
            /// The public setters only store values; no sorting happens until ApplySort runs. The
            /// model reads both before a refresh so it can reapply them.
            /// </summary>
            public PropertyDescriptor SortProperty
            {
                set { _sortProperty = value; }
                get { return _sortProperty; }
            }
            public ListSortDirection SortDirection
            {
                set { _sortDirection = value; }
                get { return _sortDirection; }
            }
            #endregion prop

            #region BindingList<T> +

            protected override bool SupportsSortingCore
            { get { return true; } }
            protected override bool IsSortedCore
            { get { return _isSorted; } }
            protected override ListSortDirection SortDirectionCore
            { get { return _sortDirection; } }
            protected override PropertyDescriptor SortPropertyCore
            { get { return _sortProperty; } }

            #region sort

            /// <remarks>
            /// Get called when removing sorting
            /// </remarks>
            protected override void RemoveSortCore()
            {
                // Only resets the sort state; items stay in their current order.
                _sortDirection = ListSortDirection.Ascending;
                _sortProperty = null;
                _isSorted = false;
            }

            /// <remarks>
            /// Get's called when trying to sort
            /// </remarks>
            protected override void ApplySortCore(PropertyDescriptor prop, ListSortDirection direction)
            {
                _sortProperty = prop;
                _sortDirection = direction;

                // Raised before the reorder, so subscribers can record the selection while indices
                // are still valid.
                if (OnSortingBegins != null) OnSortingBegins();

                TypeConverter tconv = TypeDescriptor.GetConverter(prop.PropertyType);

                // A property whose Description or Category is "DateValue" is compared as a date
                // parsed from its string form.
                bool convertStrToDate = ((prop.Description == "DateValue") || (prop.Category == "DateValue"));

                // Sorts Items in place; if the underlying list is not a List<T>, the method
                // returns here without reordering.
                List<T> items = this.Items as List<T>;
                if (items == null) return;

                items.Sort(delegate(T lhs, T rhs)
                {
                    if (prop != null)
                    {
                        object lhsValue = lhs == null ? null : prop.GetValue(lhs);
                        object rhsValue = rhs == null ? null : prop.GetValue(rhs);

                        // Null values are placed before non-null ones, and this result is not
                        // inverted for descending order.
                        if (lhsValue == null)
                        {
                            return (rhsValue == null) ? 0 : -1;
                        }
                        else if (rhsValue == null)
                        {
                            return 1;
                        }
                        else
                        {

                            // Values are compared as text produced by the type converter, so
                            // numbers outside the date path sort lexically: "10" comes before "9".
                            string str1 = tconv.ConvertToString(lhsValue),
                                   str2 = tconv.ConvertToString(rhsValue);

                            // If the column is a date type then convert it for sort
                            if (convertStrToDate)
                            {
                                DateTime dt1, dt2;

                                // Both strings must parse as dates; if either one fails, the pair
                                // is compared by raw values in OnComparison.
                                if (DateTime.TryParse(str1, out dt1) && DateTime.TryParse(str2, out dt2))
                                {
                                    int lresult = DateTime.Compare(dt1, dt2);

                                    if (_sortDirection == ListSortDirection.Descending)
                                        lresult = -lresult;

                                    return lresult;
                                }
                                else
                                {
                                    return OnComparison(lhs, rhs);
                                }
                            }
                            else
                            {
                                // string.Compare uses the current culture; descending order is
                                // produced by negating the result.
                                int lresult = string.Compare(str1, str2);

                                if (_sortDirection == ListSortDirection.Descending)
                                    lresult = -lresult;

                                return lresult;
                            }
                        }
                    }
                    else
                    {
                        return 0;
                    }
                }
                );

                // Marked sorted only after a completed sort, so Data re-sorts on later refreshes.
                // The Reset redraws bound controls before subscribers restore the selection.
                _isSorted = true;
                OnListChanged(new ListChangedEventArgs(ListChangedType.Reset, -1));

                if (OnSortingEnds != null) OnSortingEnds();
            }


            /// <remarks>
            /// Calling internal Sorting 
            /// </remarks>
            public void ApplySort(PropertyDescriptor prop, ListSortDirection sortDir)
            {
                // Public entry point that the model calls directly instead of going through
                // IBindingList.
                ApplySortCore(prop, sortDir);
            }

            /// <remarks>
            /// Compare two items
            /// </remarks>
            private int Compare(T lhs, T rhs)
            {
                int result = OnComparison(lhs, rhs);

                // invert if descending
                if (_sortDirection == ListSortDirection.Descending)
                    result = -result;

                return result;
            }

            /// <remarks>
            /// item comparison
            /// </remarks>
            private int OnComparison(T lhs, T rhs)
            {
                // Compares raw property values: nulls first, then IComparable, then equality, then
                // string form. For ints 9 and 10 this puts 9 first, unlike the text comparison.
                object lhsValue = lhs == null ? null : _sortProperty.GetValue(lhs);
                object rhsValue = rhs == null ? null : _sortProperty.GetValue(rhs);

                if (lhsValue == null)
                {
                    return (rhsValue == null) ? 0 : -1;
                }

                if (rhsValue == null)
                {
                    return 1;
                }

                if (lhsValue is IComparable)
                {
                    return ((IComparable)lhsValue).CompareTo(rhsValue);
                }

                if (lhsValue.Equals(rhsValue))
                {
                    return 0;
                }

                return lhsValue.ToString().CompareTo(rhsValue.ToString());

            }
            #endregion sort

            #region Search
            protected override bool SupportsSearchingCore
            { get { return true; } }

            protected override int FindCore(PropertyDescriptor prop, object key)
            {
                // Reads values through reflection on T. The first item whose value Equals the key
                // wins, and a null key always gives -1.
                PropertyInfo propInfo = typeof(T).GetProperty(prop.Name);

                if (key != null)
                    for (int i = 0; i < this.Count; i++)
                    {
                        T item = this.Items[i];
                        if (propInfo.GetValue(item, null).Equals(key))
                            return i;
                    }
                return -1;
            }

            public int Find(string property, object key)
            {

                // Get the property info for the specified property.
                PropertyDescriptorCollection props = TypeDescriptor.GetProperties(typeof(T));
                // The lookup ignores case; an unknown property name returns -1 instead of
                // throwing.
                PropertyDescriptor prop = props.Find(property, true);

                if (prop == null) return -1;

                return FindCore(prop, key);

            }

            #endregion

            #region searching with filter
            /// <remarks>
            /// list of visible properties
            /// </remarks>
            private List<PropertyDescriptor> _visibleProps = null;

            private List<PropertyDescriptor> VisibleProps
            {
                get
                {
                    // Built once per list from the properties marked browsable; filtering searches
                    // only these.
                    if (_visibleProps == null)
                    {
                        var props = TypeDescriptor.GetProperties(typeof(T));


                        _visibleProps = new List<PropertyDescriptor>();
                        foreach (PropertyDescriptor prop in props)
                        {
                            if (prop.IsBrowsable)
                            {
                                _visibleProps.Add(prop);
                            }
                        }
                    }

                    return _visibleProps;

                }
            }

            /// <remarks> 
            /// Filter inbox elements
            /// </remarks>
            public void FilterAll(string key)
            {
                List<T> lstFiltered = new List<T>();

                // A null key leaves the list unchanged; any other key rebuilds it from the
                // matching items.
                if (key != null)
                {
                    for (int i = 0; i < this.Count; i++)
                    {
                        T item = this.Items[i];
                        foreach (PropertyDescriptor prop in this.VisibleProps)
                        {
                            var v = prop.GetValue(item);
                            var s = v == null ? string.Empty : v.ToString();

                            // Ordinal, case-sensitive substring match on each property's string
                            // form: "Sm" matches "Smith" but not "smith". An item is added once,
                            // at its first matching property.
                            if (s.Contains(key))
                            {
                                lstFiltered.Add(item);
                                break;
                            }
                        }
                    }
                    // Replacing Data with the matches drops the other items from the list; the
                    // model's FilterAll restores them from _sourceResults before filtering again.
                    this.Data = lstFiltered;
                }
            }
            #endregion searching with filter
            #endregion BindingList<T> +
        }

	}
}
